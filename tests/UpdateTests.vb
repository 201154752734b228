''' <summary>
''' Runs the bulk variant criteria update entry through PluginHost, each test on a fresh library
''' copy. Fill turns a string of add and remove actions into entries in the update dialog and clicks
''' Go. The tests check which objects change, the variant rules that block an update, the
''' pipe-delimited assignment strings, restored choices and refused runs.
''' </summary>
Public Class UpdateTests

    Private Const ENTRY = "Bulk Variant Criteria Update..."

    ''' <summary>Adds each "Action:Variable:Value" of actions in the update dialog, then clicks Go.</summary>
    Private Shared Function Fill(actions As String) As Action(Of Form)
        Return Sub(f)
                   Dim dialog = CType(f, frmVarBulkUpdate)
                   ' "Remove:Audience:Expert" splits into action, variable and value. The radio
                   ' buttons are set before each add, because the dialog records the mode with
                   ' each entry.
                   For Each action In actions.Split(";"c).Select(Function(a) a.Split(":"c))
                       dialog.rdoAddVars.Checked = (action(0) = "Add")
                       dialog.rdoRemoveVars.Checked = (action(0) = "Remove")
                       PluginHost.AddAction(dialog, action(1), action(2))
                   Next
                   dialog.btnOK.PerformClick()
               End Sub
    End Function

    <Fact>
    Public Sub BulkUpdate_RemovesThenAddsCriteriaOnEditableVariants_AndRestoresChoices()
        Dim host As New PluginHost
        Dim before = host.Library
        ' Of these objects, only 104, a variant under 103, is changed. The others are logged as
        ' not updatable and compared with the snapshot taken before the run.
        host.Run(ENTRY, {101, 103, 104, 107}, Fill("Remove:Audience:Expert;Add:Platform:Mac"), {"Yes"})

        Assert.Equal("103", host.Obj(104).@variantParent)
        ' Expert is removed and Mac is added, which leaves 104 under 103 with only Platform.
        Assert.Equal("2=Mac", PluginHost.Criteria(host.Obj(104)))
        For Each unchanged In {101, 103, 107}
            Assert.Equal(before.<objects>.<object>.Single(Function(o) o.@id = CStr(unchanged)).ToString, host.Obj(unchanged).ToString)
        Next
        Assert.Contains("Object cannot be updated - not processing.", host.Log)
        Assert.Equal(1, host.Refreshed)
        Assert.StartsWith("The log is in", host.Messages.Last)

        Dim shown As String = Nothing
        ' The "Yes" answers the warning shown before the dialog opens. The dialog then shows add
        ' mode with the Platform and Mac from the last entry.
        host.Run(ENTRY, {104}, Sub(f)
                                   Dim dialog = CType(f, frmVarBulkUpdate)
                                   shown = String.Join("|", dialog.rdoAddVars.Checked, dialog.cmbCriteria.Text, dialog.cmbCriteriaValue.Text)
                                   dialog.btnCancel.PerformClick()
                               End Sub, {"Yes"})
        Assert.Equal("True|Platform|Mac", shown)
    End Sub

    <Fact>
    Public Sub AssignmentStrings_KeepThePipeFormat()
        Dim plugin As New aitextrap_variants(New AitApplicationProxy)
        ' Spaces and the non-breaking space are trimmed, so a single value stays bare until a
        ' second one turns the list into "|A|B|".
        Assert.Equal("A", plugin.AddToAssignmentString("", " A" & Chr(160)))
        Assert.Equal("|A|B|", plugin.AddToAssignmentString("A", "B"))
        ' "a" is treated as already present in "|A|", so the string is unchanged.
        Assert.Equal("|A|", plugin.AddToAssignmentString("|A|", "a"))
        Assert.Equal("|B|", plugin.RemoveFromAssignmentString("|A|B|", "A"))
        ' Removal matches whole entries, so "Windows Server" survives and removing the last entry
        ' gives an empty string.
        Assert.Equal("|Windows Server|", plugin.RemoveFromAssignmentString("|Windows|Windows Server|", "Windows"))
        Assert.Equal("", plugin.RemoveFromAssignmentString("|Linux|", "Linux"))
    End Sub

    ''' <summary>The primary 103 is given the criterion 1=Beginner first, so that it has one to lose.</summary>
    <Theory>
    <InlineData(104, "Remove:Audience:Expert", "0", "", "No criteria - will be converted to normal object.")>
    <InlineData(104, "Remove:Audience:Expert;Add:Platform:Windows;Add:Platform:Linux", "103", "1=Expert", "Not updating object as doing so would break variant rules.")>
    <InlineData(103, "Remove:Audience:Beginner", "-1", "", "Removing existing variant criteria from primary object...")>
    Public Sub UpdateRules(id As Integer, actions As String, parent As String, criteriaAfter As String, logged As String)
        Dim host As New PluginHost
        Dim library = host.Library
        library.<objects>.<object>.Single(Function(o) o.@id = "103").Add(<criteria><criterion variable="1">Beginner</criterion></criteria>)
        library.Save(host.LibraryPath)
        aitextraspi_variants.My.MySettings.Default.DebugLevel = "3"

        host.Run(ENTRY, {id}, Fill(actions), {"Yes"})
        Assert.Equal(parent, host.Obj(id).@variantParent)
        Assert.Equal(criteriaAfter, PluginHost.Criteria(host.Obj(id)))
        Assert.Contains(logged, host.Log)
    End Sub

    ''' <summary>The choices were saved in a library that has the Platform variable; this one has not.</summary>
    <Fact>
    Public Sub SavedChoicesOutsideTheLists_AreSkipped()
        Dim host As New PluginHost
        Dim library = host.Library
        library.<variables>.<variable>.Where(Function(v) v.@name = "Platform").Remove()
        library.Save(host.LibraryPath)
        ' The saved indexes may no longer match the shortened variable list, and the run must
        ' still apply the removal.
        aitextraspi_variants.My.MySettings.Default.DefVariableToAssignIndex = 1
        aitextraspi_variants.My.MySettings.Default.DefVariableValueToAssignIndex = 2

        host.Run(ENTRY, {104}, Fill("Remove:Audience:Expert"), {"Yes"})
        Assert.Equal("0", host.Obj(104).@variantParent)
    End Sub

    <Theory>
    <InlineData("writer", "OK", "ERROR: This plug-in can only be run by users who are a member of the (admin) Author-it User Group.")>
    <InlineData("admin", "No", "You cannot use this plug-in without accepting the previous warning.")>
    Public Sub RefusedRun_ChangesNothing(user As String, answer As String, message As String)
        Dim host As New PluginHost
        Dim before = IO.File.ReadAllText(host.LibraryPath)
        ' The user name doubles as the password. "writer" is rejected for group membership, and
        ' "admin" answering "No" declines the warning.
        host.Run(ENTRY, {104}, Sub(f) Assert.Fail("The dialog opened."), {answer}, user, user)
        Assert.Equal(message, host.Messages.Last)
        Assert.Equal(before, IO.File.ReadAllText(host.LibraryPath))
    End Sub

    <Fact>
    Public Sub Dialog_ChecksActions()
        Dim host As New PluginHost
        Dim listed As String = Nothing
        host.Run(ENTRY, {104}, Sub(f)
                                   Dim dialog = CType(f, frmVarBulkUpdate)
                                   dialog.rdoAddVars.Checked = True
                                   ' Messages(0) is the warning answered "Yes". Expert is then
                                   ' refused because Audience takes a single value, while Platform
                                   ' accepts both Windows and Mac.
                                   PluginHost.AddAction(dialog, "Audience", "Beginner")
                                   PluginHost.AddAction(dialog, "Audience", "Expert")
                                   PluginHost.AddAction(dialog, "Platform", "Windows")
                                   PluginHost.AddAction(dialog, "Platform", "Mac")
                                   dialog.rdoRemoveVars.Checked = True
                                   PluginHost.AddAction(dialog, "Audience", "Expert")
                                   ' The repeated removal of Expert is refused, and removing index
                                   ' 1 drops Windows.
                                   PluginHost.AddAction(dialog, "Audience", "Expert")
                                   dialog.lstActions.Items(1).Selected = True
                                   dialog.btnRemoveAction.PerformClick()
                                   ' SubItems(2) holds the value of each entry.
                                   listed = String.Join(";", dialog.lstActions.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & ":" & i.SubItems(2).Text))
                                   dialog.btnCancel.PerformClick()
                               End Sub, {"Yes"})
        Assert.Equal("Add:Beginner;Add:Mac;Remove:Expert", listed)
        Assert.StartsWith("You selected a single select variant variable.", host.Messages(1))
        Assert.StartsWith("You have already this critieria for this variant variable.", host.Messages(2))
        ' Cancelling after the warning still writes a log, recording that no objects were updated.
        Assert.Contains("No objects updated.", host.Log)
    End Sub

End Class
