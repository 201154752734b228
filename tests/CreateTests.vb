''' <summary>
''' Runs the bulk variant create entry through PluginHost. Each test uses a fresh copy of the sample
''' library, fills the create dialog once it opens, and answers message boxes from a queued list. It
''' then reads the saved library XML, the log file and the captured messages. Fill builds the dialog
''' callback, and Variants finds the variants made under a primary. A second run in the same test
''' reads back the choices that the first run saved.
''' </summary>
Public Class CreateTests

    ''' <summary>
    ''' Matches variantParent as text, so primary 101 finds every object whose variantParent is
    ''' "101". host.Library reloads the file, so each call sees what the last run saved.
    ''' </summary>
    Private Shared Function Variants(host As PluginHost, primary As Integer) As List(Of XElement)
        Return host.Library.<objects>.<object>.Where(Function(o) o.@variantParent = CStr(primary)).ToList()
    End Function

    ''' <summary>Fills the create dialog with one criterion and a topic to insert, then clicks Go.</summary>
    Private Shared Function Fill(topic As String, embed As Boolean, style As String, Optional state As String = "(none)") As Action(Of Form)
        ' PluginHost invokes this on the dialog's thread once the dialog is visible, so setting
        ' controls and clicking buttons acts as a user would.
        Return Sub(f)
                   Dim dialog = CType(f, frmVarBulkCreate)
                   PluginHost.AddAction(dialog, "Audience", "Beginner")
                   dialog.txtInsertTopicID.Text = topic
                   dialog.rdoTopicEmbed.Checked = embed
                   dialog.rdoTopicInsert.Checked = Not embed
                   ' FindStringExact gives -1 when nothing matches, as for the empty style some
                   ' tests pass, which leaves the combo box with no selection.
                   dialog.cmbStyleForPara.SelectedIndex = dialog.cmbStyleForPara.FindStringExact(style)
                   dialog.cmbReleaseStates.SelectedIndex = dialog.cmbReleaseStates.FindStringExact(state)
                   dialog.btnOK.PerformClick()
               End Sub
    End Function

    <Fact>
    Public Sub BulkCreate_MakesVariantsWithCriteriaTopicAndState_AndRestoresChoices()
        Dim host As New PluginHost
        ' Objects are handled in the order given. The single "Yes" answers the confirmation before
        ' creating, and every later box is answered "OK".
        host.Run("Bulk Create", {101, 103, 104, 106}, Fill("102", True, "Note", "Reviewed"), {"Yes"})

        Dim made = Variants(host, 101).Single()
        ' Once it has a variant, 101 is marked as a primary with -1.
        Assert.Equal("-1", host.Obj(101).@variantParent)
        Assert.Equal("1=Beginner", PluginHost.Criteria(made))
        ' "Reviewed" is saved as release state 2.
        Assert.Equal("2", made.@releaseState)
        ' Embed mode with the Note style puts the topic reference in a new paragraph of id 3,
        ' ahead of the paragraphs copied from 101.
        Assert.Equal("<Text><p id=""3""><tref id=""102"" /></p><p id=""1"">Run the installer.</p><p id=""1"">Restart when asked.</p></Text>",
                     made.<Text>.Single().ToString(SaveOptions.DisableFormatting))
        ' 104's primary 103 has just got a Beginner variant, so 104 is skipped; 106 is a publishing profile.
        Assert.Equal({"1=Expert", "2=|Windows|Linux|", "1=Beginner"}, Variants(host, 103).Select(AddressOf PluginHost.Criteria))
        Assert.Contains("WARNING: Variant already exists for this criteria for Object code 104", host.Log)
        Assert.Contains("Cannot create variant for Publishing Profile Object: 106", host.Log)
        Assert.Equal(9, host.Library.<objects>.<object>.Count)
        ' Only one refresh of the library is asked for per run, not one per object.
        Assert.Equal(1, host.Refreshed)
        Assert.StartsWith("Bulk Variant Create is finished.", host.Messages.Last)
        ' PluginHost copies the progress window's lines after the run, and created variants are
        ' listed with a four-space indent.
        Assert.Contains("    New Variant Object: " & made.@id, host.ProgressLines)

        ' The second run checks that the topic, mode, style and release state from the first run
        ' are shown again when the dialog opens.
        Dim shown As String = Nothing
        host.Run("Bulk Create", {101}, Sub(f)
                                            Dim dialog = CType(f, frmVarBulkCreate)
                                            shown = String.Join("|", dialog.txtInsertTopicID.Text, dialog.rdoTopicEmbed.Checked, dialog.cmbStyleForPara.Text, dialog.cmbReleaseStates.Text)
                                            ' Cancel ends the run without creating anything, so no
                                            ' answers are queued.
                                            dialog.btnCancel.PerformClick()
                                        End Sub)
        Assert.Equal("102|True|Note|Reviewed", shown)
    End Sub

    ''' <summary>
    ''' Insert mode copies the topic's own text as a leading paragraph. Embed mode with "(none)"
    ''' puts the reference inside the variant's first paragraph instead of adding one.
    ''' </summary>
    <Theory>
    <InlineData(False, "", "<Text><p id=""3"">Unplug the device first.</p><p id=""1"">Run the installer.</p><p id=""1"">Restart when asked.</p></Text>")>
    <InlineData(True, "(none)", "<Text><p id=""1""><tref id=""102"" />Run the installer.</p><p id=""1"">Restart when asked.</p></Text>")>
    Public Sub InsertModes_PutTheTopicBeforeTheVariantsText(embed As Boolean, style As String, expected As String)
        Dim host As New PluginHost
        host.Run("Bulk Create", {101}, Fill("102", embed, style), {"Yes"})
        Assert.Equal(expected, Variants(host, 101).Single().<Text>.Single().ToString(SaveOptions.DisableFormatting))
    End Sub

    ''' <summary>The release state was saved in a library that has three; this one has one.</summary>
    <Fact>
    Public Sub SavedChoicesOutsideTheLists_AreSkipped()
        Dim host As New PluginHost
        Dim library = host.Library
        ' Only the release state with id 1 is kept, so the saved index 3 points past the list.
        library.<releaseStates>.<state>.Where(Function(s) s.@id <> "1").Remove()
        library.Save(host.LibraryPath)
        aitextraspi_variants.My.MySettings.Default.DefReleaseStatesIndex = 3

        ' An empty topic code means nothing is inserted, and the run must still create the
        ' variant.
        host.Run("Bulk Create", {101}, Fill("", False, ""), {"Yes"})
        Assert.Equal("1=Beginner", PluginHost.Criteria(Variants(host, 101).Single()))
    End Sub

    <Theory>
    <InlineData("999")>
    <InlineData("106")>
    <InlineData("abc")>
    Public Sub InvalidTopicCode_CreatesNothing(topic As String)
        Dim host As New PluginHost
        host.Run("Bulk Create", {101}, Fill(topic, False, ""), {"Yes"})
        Assert.Empty(Variants(host, 101))
        Assert.Contains("ERROR: Could not get topic to insert", host.Log)
    End Sub

    <Fact>
    Public Sub Trial_StopsAfterTheLimit()
        Dim host As New PluginHost
        ' The limit is five, so 107, the sixth object, is never reached. 106 is rejected as a
        ' publishing profile but still counts toward the five processed.
        host.Run("Bulk Create", {101, 102, 105, 106, 103, 107}, Fill("", False, ""), {"Yes"})
        Assert.Contains("ERROR: Trial Limit of 5 topics exceeded", host.Log)
        Assert.Contains("5 objects processed.", host.Log)
        Assert.DoesNotContain("Creating Variant for Object: 107", host.Log)
    End Sub

    <Theory>
    <InlineData("", "wrong", "Cannot connect: ")>
    <InlineData("NOT-ISSUED", "admin", "ERROR: Invalid Licence")>
    Public Sub RefusedRun_ChangesNothing(key As String, password As String, message As String)
        Dim host As New PluginHost
        Dim before = IO.File.ReadAllText(host.LibraryPath)
        aitextraspi_variants.My.MySettings.Default.Key = key
        ' If the dialog opens, the test fails through the exception PluginHost catches and
        ' rethrows after the run.
        host.Run("Bulk Create", {101}, Sub(f) Assert.Fail("The dialog opened."), password:=password)
        Assert.StartsWith(message, host.Messages.Single())
        Assert.Equal(before, IO.File.ReadAllText(host.LibraryPath))
    End Sub

    <Fact>
    Public Sub Dialog_ChecksCriteriaAndAsksBeforeGoing()
        Dim host As New PluginHost
        Dim listed As String = Nothing
        Dim openAfterRefusal As New List(Of Boolean)
        ' A refused Go would close the dialog only once its message loop runs again, so each check
        ' and the step after it wait for a later timer tick.
        Dim later = Sub(thenDo As Action)
                        ' The 300 ms interval lets the host's 100 ms timer answer the message box
                        ' first.
                        Dim timer As New Timer With {.Interval = 300}
                        AddHandler timer.Tick, Sub()
                                                   ' Disposing on the first tick makes each timer fire
                                                   ' once.
                                                   timer.Dispose()
                                                   thenDo()
                                               End Sub
                        timer.Start()
                    End Sub
        host.Run("Bulk Create", {101}, Sub(f)
                                            Dim dialog = CType(f, frmVarBulkCreate)
                                            ' Records the criteria variable names, the number of
                                            ' paragraph styles and the default release state
                                            ' before anything is changed.
                                            listed = String.Join("|", dialog.LibraryVariablesExlFileObjectsList.Values) & ";" & dialog.cmbStyleForPara.Items.Count & ";" & dialog.cmbReleaseStates.Text
                                            ' Go with no criteria gives message 0, answered "OK".
                                            dialog.btnOK.PerformClick()
                                            later(Sub()
                                                      openAfterRefusal.Add(dialog.Visible)
                                                      If Not dialog.Visible Then Return
                                                      PluginHost.AddAction(dialog, "Audience", "Beginner")
                                                      ' Adding the same value again gives message 1.
                                                      ' Expert then gives message 2, because Audience
                                                      ' already has a value.
                                                      PluginHost.AddAction(dialog, "Audience", "Beginner")
                                                      PluginHost.AddAction(dialog, "Audience", "Expert")
                                                      PluginHost.AddAction(dialog, "Platform", "Mac")
                                                      ' Only one Audience entry was kept, so index 1 is
                                                      ' the Platform entry.
                                                      dialog.lstActions.Items(1).Selected = True
                                                      dialog.btnRemoveAction.PerformClick()
                                                      ' This Go asks for confirmation as message 3,
                                                      ' answered "No", and the dialog stays open. The next
                                                      ' Go is confirmed with "Yes" as message 4.
                                                      dialog.btnOK.PerformClick()
                                                      later(Sub()
                                                                openAfterRefusal.Add(dialog.Visible)
                                                                If dialog.Visible Then dialog.btnOK.PerformClick()
                                                            End Sub)
                                                  End Sub)
                                        End Sub, {"OK", "OK", "OK", "No", "Yes"})
        Assert.Equal("Audience|Platform;4;(none)", listed)
        Assert.Equal({True, True}, openAfterRefusal)
        Assert.Equal(6, host.Messages.Count)
        Assert.StartsWith("You must specify at least one Variant Criteria.", host.Messages(0))
        Assert.StartsWith("You have already this critieria value", host.Messages(1))
        Assert.StartsWith("You already have a criteria value selected", host.Messages(2))
        Assert.StartsWith("Create variants for all selected objects?", host.Messages(3))
        Assert.StartsWith("Bulk Variant Create is finished.", host.Messages(5))
        ' Only the first Audience value was kept, and Platform was removed again.
        Assert.Equal("1=Beginner", PluginHost.Criteria(Variants(host, 101).Single()))
    End Sub

End Class
