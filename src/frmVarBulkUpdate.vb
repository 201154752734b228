''' <summary>
''' Lets the user build a list of add or remove actions, each pairing a variant variable with one of
''' its criteria values, before confirming them as a batch. The caller must fill LibraryVariables,
''' LibraryVariablesExlFileObjectsList and ListOfValues before the form loads. Choosing a variable
''' in cmbCriteria refills cmbCriteriaValue from that variable's list of values. Each accepted
''' action is stored in FormVariantActions and shown in lstActions under the same string key, so the
''' two stay in step when an action is removed. The chosen action and list positions persist in
''' My.Settings across sessions.
''' </summary>
Public Class frmVarBulkUpdate

    ''' <summary>
    ''' Variables keyed by variable ID. Used to look up the list of values and the multi-select flag
    ''' for the selected variable.
    ''' </summary>
    Public LibraryVariables As Dictionary(Of Integer, AuthorIT.API.Dto.Variable)
    Public LibraryVariablesList As Dictionary(Of Integer, String)
    ''' <summary>
    ''' Pairs bound to cmbCriteria; each key is the variable ID read back as SelectedValue.
    ''' </summary>
    Public LibraryVariablesExlFileObjectsList As Dictionary(Of Integer, String)
    ''' <summary>
    ''' Shared buffer that is cleared and refilled on each variable selection, so it must be
    ''' non-null before the form loads.
    ''' </summary>
    Public ListOfValues As List(Of String)
    ''' <summary>
    ''' Actions keyed by the ActionCount string that is also the Name of the matching lstActions
    ''' row.
    ''' </summary>
    Public FormVariantActions As Dictionary(Of String, VariantAction)
    ''' <summary>
    ''' Next action key. It only grows, so keys are never reused after a removal and Dictionary.Add
    ''' never meets a duplicate: add two actions ("1", "2"), remove "1", and the next one gets "3".
    ''' </summary>
    Private ActionCount As Integer


    Private Sub frmVarBulkUpdate_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormVariantActions = New Dictionary(Of String, VariantAction)
        With lstActions
            .Columns.Add("Action", 60)
            .Columns.Add("Variant", 180)
            .Columns.Add("Critieria Value", 295)
        End With
        ActionCount = 1


        rdoRemoveVars.Checked = True
        With cmbCriteria
            Dim myBindingSource As New BindingSource
            myBindingSource.DataSource = LibraryVariablesExlFileObjectsList
            ' Binding the list may raise SelectedIndexChanged, which fills cmbCriteriaValue for
            ' the first variable.
            .DataSource = myBindingSource
            .ValueMember = "Key"
            .DisplayMember = "Value"
        End With

        If My.Settings.DefAction = "ADD" Then
            rdoAddVars.Checked = True
        Else
            rdoRemoveVars.Checked = True
        End If
        SetFormElements()
        ' A saved index that no longer fits the current list is skipped, as the assignment would throw.
        If My.Settings.DefVariableToAssignIndex < cmbCriteria.Items.Count Then cmbCriteria.SelectedIndex = My.Settings.DefVariableToAssignIndex
        If My.Settings.DefVariableValueToAssignIndex < cmbCriteriaValue.Items.Count Then
            cmbCriteriaValue.SelectedIndex = My.Settings.DefVariableValueToAssignIndex
        End If

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If ValidateForm() = True Then
            ProgressForm.btnClose.Enabled = False
            ProgressForm.Show()
            ProgressForm.Focus()

            If rdoAddVars.Checked Then
                My.Settings.DefAction = "ADD"
            Else
                My.Settings.DefAction = "REMOVE"
            End If
            My.Settings.DefVariableToAssignIndex = cmbCriteria.SelectedIndex
            My.Settings.DefVariableValueToAssignIndex = cmbCriteriaValue.SelectedIndex
            My.Settings.Save()
        Else
            ' Setting DialogResult to None leaves the form open when validation fails.
            Me.DialogResult = Windows.Forms.DialogResult.None
        End If
    End Sub

    Private Function ValidateForm() As Boolean
        Return True
    End Function


    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Hide()

    End Sub

    Private Sub SetFormElements()

    End Sub

    Private Sub btnAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbout.Click
        Dim about As New frmAbout()
        about.ShowDialog()
        about.Dispose()

    End Sub

    Private Sub rdoRemoveVars_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoRemoveVars.CheckedChanged
        SetFormElements()
    End Sub

    Private Sub rdoAddVars_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoAddVars.CheckedChanged
        SetFormElements()
    End Sub

    Private Sub cmbCriteria_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCriteria.SelectedIndexChanged
        ' Through the BindingSource the item is a key-value pair from the bound dictionary, so its
        ' key is the variable ID.
        Dim VariableID As Integer = cmbCriteria.SelectedItem.key
        If LibraryVariables.ContainsKey(VariableID) Then
            Dim currVariable As AuthorIT.API.Dto.Variable = LibraryVariables.Item(VariableID)

            ListOfValues.Clear()
            For i As Integer = 0 To currVariable.ListOfValues.Count - 1
                ' Values are trimmed so that stray spaces are not carried into the criteria list
                ' or into saved actions.
                ListOfValues.Add(Trim(currVariable.ListOfValues(i)))
            Next
            With cmbCriteriaValue
                Dim myBindingSource As New BindingSource
                myBindingSource.DataSource = ListOfValues
                .DataSource = myBindingSource
            End With
        Else
            MsgBox("variable not in LibraryVariables list")
        End If
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Help.LaunchHelp(CommonSysVars.HELP_URL & "aitextrapi-variables", "")
    End Sub


    Private Sub RichTextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub


    Private Sub btnAddAction_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddAction.Click
        Dim Action As VariantAction
        Dim VariantID As Integer
        Dim CriteriaValue As String
        Dim DisplAction As String

        ' SelectedValue yields the Key member, which is the variable ID.
        VariantID = cmbCriteria.SelectedValue

        If rdoAddVars.Checked = True Then
            DisplAction = "Add"
            CriteriaValue = cmbCriteriaValue.Text
        Else
            DisplAction = "Remove"
            CriteriaValue = cmbCriteriaValue.Text
        End If

        ' Nothing is stored or shown unless the rules in ValidActionAddition pass.
        If ValidActionAddition(VariantID, CriteriaValue, DisplAction) Then
            Action = New VariantAction
            Action.Action = DisplAction
            Action.VariantVariableID = VariantID
            Action.VariantVariable = cmbCriteria.Text
            Action.VariantCriteria = CriteriaValue

            FormVariantActions.Add(ActionCount.ToString, Action)

            Dim oListItem As ListViewItem
            ' The ListView overload used here sets the item's Name to the key, which
            ' btnRemoveAction_Click relies on to find the row.
            oListItem = lstActions.Items.Add(ActionCount.ToString, DisplAction, 1)
            oListItem.SubItems.Add(cmbCriteria.Text)
            oListItem.SubItems.Add(CriteriaValue)
            ActionCount += 1
        End If
    End Sub


    'This function validates that a selected var and its corresponding criteria are not already actions 
    Private Function ValidActionAddition(ByRef VariantVariableID As Integer, ByRef CriteriaValue As String, ByRef Action As String) As Boolean
        Dim ValidAction As Boolean = True
        Dim ActionCounter As Integer
        Dim Found As Boolean = False

        'verify criteria is not already an action
        For Each ActionCounter In FormVariantActions.Keys
            If FormVariantActions(ActionCounter).VariantVariableID = VariantVariableID _
                AndAlso FormVariantActions(ActionCounter).VariantCriteria = CriteriaValue Then
                Found = True
            End If
        Next

        If Found Then
            MsgBox("You have already this critieria for this variant variable.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Application.Info.Title)
            ValidAction = False
            Return ValidAction
        End If

        'remove actions are always allowed
        If Action = "Remove" Then
            ValidAction = True
            Return ValidAction
        End If

        'if the Var is Multiselect, it can have more than one criteria

        If LibraryVariables(VariantVariableID).IsMultiSelect Then
            ValidAction = True
            Return ValidAction
        End If

        'at this point we are dealing with single select variables.
        'check if you already have a variable in the action list that is marked to add
        '(given that you can have multiple removes)
        Found = False
        For Each ActionCounter In FormVariantActions.Keys
            If (FormVariantActions(ActionCounter).VariantVariableID = VariantVariableID And _
                    FormVariantActions(ActionCounter).Action = "Add") Then
                Found = True
            End If
        Next

        If Found Then
            MsgBox("You selected a single select variant variable. There is already a single select variant variable in the list.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Application.Info.Title)
            ValidAction = False
        End If
        Return ValidAction
    End Function

    Private Sub btnRemoveAction_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRemoveAction.Click
        If lstActions.SelectedItems.Count > 0 Then
            Dim strKey As String
            ' Only the first selected row is removed, and the same key then drops the action from
            ' the dictionary.
            strKey = lstActions.SelectedItems.Item(0).Name
            lstActions.Items.RemoveByKey(strKey)
            FormVariantActions.Remove(strKey)
        End If
    End Sub

End Class
