' A dialog that collects variant criteria, each a pairing of a library variable with one of its
' values, and on confirmation saves the user's default choices and returns OK. Before the form
' loads, the caller must assign LibraryVariables, LibraryVariablesExlFileObjectsList,
' FormParaStyles, ReleaseStates and ListOfValues, because Load binds combo boxes to them and the
' criteria handler refills ListOfValues. Each added criterion goes into FormVariantActions and
' lstActions under the same string key taken from ActionCount, so removing a list item by its name
' also removes the matching dictionary entry. SetFormElements decides which topic-insertion
' controls are enabled; it runs on load and whenever the topic ID or the embed/insert choice
' changes.
Imports AuthorIT.API
Imports System.Windows.Forms
Public Class frmVarBulkCreate
    ''' <summary>
    ''' Keyed by variable ID; cmbCriteria_SelectedIndexChanged looks up the selected key here to get
    ''' that variable's list of values.
    ''' </summary>
    Public LibraryVariables As Dictionary(Of Integer, AuthorIT.API.Dto.Variable)
    Public LibraryVariablesList As Dictionary(Of Integer, String)
    ''' <summary>
    ''' Feeds cmbCriteria; its keys become the variant variable IDs stored in actions, and a key
    ''' missing from LibraryVariables gives a message instead of values.
    ''' </summary>
    Public LibraryVariablesExlFileObjectsList As Dictionary(Of Integer, String)
    ''' <summary>
    ''' Reused buffer bound to cmbCriteriaValue, cleared and refilled on each variable selection.
    ''' </summary>
    Public ListOfValues As List(Of String)
    ''' <summary>
    ''' Next action key; it starts at 1 and only grows, so keys stay unique after removals: add two
    ''' actions ("1", "2"), remove "1", and the next one gets "3".
    ''' </summary>
    Dim ActionCount As Integer

    'Added for Save Multiple Actions and Conditions Form
    Public FormVariantActions As Dictionary(Of String, VariantAction)
    Public FormParaStyles As Dictionary(Of Integer, String)
    Public FormCharStyles As Dictionary(Of Integer, String)
    Public ReleaseStates As Dictionary(Of Integer, String)
    Private Sub frmVarBulkCreate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Added for Save Multiple Actions and Conditions Form
        FormVariantActions = New Dictionary(Of String, VariantAction)
        With Me.lstActions
            .Columns.Add("Variant", 180)
            .Columns.Add("Critieria Value", 358)
        End With
        ActionCount = 1

        With Me.cmbCriteria
            ' A BindingSource over a Dictionary exposes KeyValuePair items, so ValueMember "Key"
            ' is the ID and DisplayMember "Value" is the text; binding can raise
            ' SelectedIndexChanged here, which needs LibraryVariables and ListOfValues already
            ' set.
            .DataSource = New BindingSource(LibraryVariablesExlFileObjectsList, Nothing)
            .ValueMember = "Key"
            .DisplayMember = "Value"
        End With

        With Me.cmbStyleForPara
            .DataSource = New BindingSource(FormParaStyles, Nothing)
            .ValueMember = "Key"
            .DisplayMember = "Value"
        End With

        With Me.cmbReleaseStates
            .DataSource = New BindingSource(ReleaseStates, Nothing)
            .ValueMember = "Key"
            .DisplayMember = "Value"
        End With

        Call SetFormElements()

        ' Setting this index raises SelectedIndexChanged, which rebinds cmbCriteriaValue to that
        ' variable's values, so the value index must be restored after it. A stored index that no
        ' longer fits the current list is skipped, as the assignment would throw.
        If My.Settings.DefVariableToAssignIndex < cmbCriteria.Items.Count Then cmbCriteria.SelectedIndex = My.Settings.DefVariableToAssignIndex
        ' A stored -1 passes this guard and simply leaves no value selected.
        If My.Settings.DefVariableValueToAssignIndex < cmbCriteriaValue.Items.Count Then cmbCriteriaValue.SelectedIndex = My.Settings.DefVariableValueToAssignIndex

        txtInsertTopicID.Text = My.Settings.DefInsertTopicID
        ' Setting Checked raises CheckedChanged, which reruns SetFormElements with the restored
        ' choice.
        If My.Settings.DefTopicEmbed = True Then
            rdoTopicEmbed.Checked = True
            rdoTopicInsert.Checked = False
        Else
            rdoTopicEmbed.Checked = False
            rdoTopicInsert.Checked = True
        End If

        If My.Settings.DefStyleForParaIndex < cmbStyleForPara.Items.Count Then cmbStyleForPara.SelectedIndex = My.Settings.DefStyleForParaIndex
        If My.Settings.DefReleaseStatesIndex < cmbReleaseStates.Items.Count Then cmbReleaseStates.SelectedIndex = My.Settings.DefReleaseStatesIndex

    End Sub
    ''' <summary>
    ''' Saving only after validation lets the next load restore these selections; setting
    ''' DialogResult ends the dialog, while ProgressForm stays open with its Close button disabled.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        'Validate
        If ValidateForm() Then
            ProgressForm.btnClose.Enabled = False
            ProgressForm.Show()
            ProgressForm.Focus()
            With My.Settings
                ' SelectedIndex is -1 when nothing is chosen, and that value is saved unchanged.
                .DefVariableToAssignIndex = cmbCriteria.SelectedIndex
                .DefVariableValueToAssignIndex = cmbCriteriaValue.SelectedIndex

                .DefInsertTopicID = txtInsertTopicID.Text

                If rdoTopicEmbed.Checked = True Then
                    .DefTopicEmbed = True
                Else
                    .DefTopicEmbed = False
                End If

                .DefStyleForParaIndex = cmbStyleForPara.SelectedIndex
                .DefReleaseStatesIndex = cmbReleaseStates.SelectedIndex

                .Save()

            End With
            Me.DialogResult = System.Windows.Forms.DialogResult.OK

        End If

    End Sub
    ''' <summary>
    ''' Needs at least one criterion in the list, then asks for confirmation; any answer other than
    ''' No counts as consent.
    ''' </summary>
    Private Function ValidateForm() As Boolean
        Dim blReturn As Boolean = False

        If lstActions.Items.Count < 1 Then
            MsgBox("You must specify at least one Variant Criteria.", MsgBoxStyle.Exclamation, sysvars.APP_NAME)
        ElseIf MsgBox("Create variants for all selected objects? This action cannot be undone.", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, sysvars.APP_NAME) <> MsgBoxResult.No Then
            blReturn = True
        End If

        Return blReturn

    End Function
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Hides rather than closes, so this instance keeps its state.
        Me.Hide()
    End Sub
    ''' <summary>
    ''' Without a topic ID, all four controls are disabled; with one, both radio buttons are enabled
    ''' and the paragraph style only applies when embedding.
    ''' </summary>
    Private Sub SetFormElements()
        If txtInsertTopicID.Text = "" Then
            rdoTopicEmbed.Enabled = False
            rdoTopicInsert.Enabled = False
            lblStyleForPara.Enabled = False
            cmbStyleForPara.Enabled = False
        Else
            rdoTopicEmbed.Enabled = True
            rdoTopicInsert.Enabled = True
            If rdoTopicEmbed.Checked Then
                lblStyleForPara.Enabled = True
                cmbStyleForPara.Enabled = True
            Else
                lblStyleForPara.Enabled = False
                cmbStyleForPara.Enabled = False
            End If
        End If
    End Sub
    Private Sub btnAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbout.Click
        Dim about As frmAbout = New frmAbout
        about.ShowDialog()
        about.Dispose()
    End Sub
    Private Sub rdoRemoveVars_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        SetFormElements()


    End Sub
    Private Sub rdoAddVars_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        SetFormElements()


    End Sub
    Private Sub cmbCriteria_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCriteria.SelectedIndexChanged
        ' SelectedItem is a KeyValuePair, read late-bound; VB name lookup is case-insensitive, so
        ' .key resolves to Key.
        Dim intKey As Integer = cmbCriteria.SelectedItem.key
        Dim currVariable As AuthorIT.API.Dto.Variable
        If Me.LibraryVariables.ContainsKey(intKey) Then
            currVariable = Me.LibraryVariables(intKey)

            ' The previous variable's values are dropped before copying the new ones.
            Me.ListOfValues.Clear()

            For i As Integer = 0 To currVariable.ListOfValues.Count - 1
                Me.ListOfValues.Add(currVariable.ListOfValues(i))
            Next

            ' A new BindingSource is needed for the combo to show the refilled list.
            Me.cmbCriteriaValue.DataSource = New BindingSource(Me.ListOfValues, Nothing)

        Else
            ' On an unknown key, cmbCriteriaValue keeps its earlier values.
            MsgBox("variable not in LibraryVariables list")
        End If


    End Sub
    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Help.LaunchHelp(CommonSysVars.HELP_URL & "aitextrapi-variants", "")

    End Sub
    Private Sub btnAddAction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddAction.Click
        Dim lsvItem As System.Windows.Forms.ListViewItem
        Dim intVarID As Integer
        Dim strAction As String
        Dim strCriteriaValue As String

        Dim CurrVariantAction As VariantAction

        ' SelectedValue is the dictionary key and is converted implicitly to Integer.
        intVarID = Me.cmbCriteria.SelectedValue
        strAction = "Add"
        ' The value comes from the combo's text, not from SelectedValue.
        strCriteriaValue = Me.cmbCriteriaValue.Text

        If Me.ValidActionAddition(intVarID, strCriteriaValue, strAction) = True Then

            'for debugging
            WriteLogDebug(3, "Adding Action: " & strAction & "; Variant Variable: " & Me.cmbCriteria.Text & " (" & Me.cmbCriteria.SelectedValue & "); " & strCriteriaValue & " (" & Me.cmbCriteriaValue.SelectedValue & ")")

            CurrVariantAction = New VariantAction
            CurrVariantAction.Action = strAction
            CurrVariantAction.VariantVariableID = intVarID
            CurrVariantAction.VariantVariable = Me.cmbCriteria.Text
            CurrVariantAction.VariantCriteria = strCriteriaValue
            ' Same key as the list item below, so both can be removed together.
            Me.FormVariantActions.Add(ActionCount.ToString, CurrVariantAction)

            'add to actions lstActions
            lsvItem = Me.lstActions.Items.Add(ActionCount.ToString, Me.cmbCriteria.Text, 1)
            lsvItem.SubItems.Add(strCriteriaValue)

            ActionCount = ActionCount + 1
        End If

    End Sub
    ''' <summary>
    ''' Applies two checks in order, showing a message and returning False on the first that fails;
    ''' the ByRef arguments are only read.
    ''' </summary>
    Private Function ValidActionAddition(ByRef VariantVariableID As Integer, ByRef CriteriaValue As String, ByRef Action As String) As Boolean
        Dim blValid As Boolean = True
        Dim actionItemId As Integer
        Dim blDupe As Boolean = False

        'First check that criteria value is not already set (as any action)
        For Each actionItemId In Me.FormVariantActions.Keys
            If FormVariantActions(actionItemId).VariantVariableID = VariantVariableID AndAlso FormVariantActions(actionItemId).VariantCriteria = CriteriaValue Then
                blDupe = True
            End If
        Next

        ' Example: with variable 5 / value "A" already listed, adding 5 / "A" again stops here,
        ' whatever its action.
        If blDupe = True Then
            MsgBox("You have already this critieria value for this variant.", MsgBoxStyle.Exclamation, sysvars.APP_NAME)
            blValid = False
            Return blValid
        End If

        'Then check that only 1 action is "Add" at a time (duplicate)
        If Action = "Remove" Then
            blValid = True
            Return blValid
        Else
            blDupe = False
            For Each actionItemId In Me.FormVariantActions.Keys
                ' Example: with 5 / "A" listed as Add, adding 5 / "B" fails, so each variable gets
                ' at most one added value.
                If FormVariantActions(actionItemId).VariantVariableID = VariantVariableID And FormVariantActions(actionItemId).Action = "Add" Then
                    blDupe = True
                End If
            Next
        End If

        If blDupe = True Then
            MsgBox("You already have a criteria value selected for this variant. Selecting multiple criteria values is not supported (even for multi-select variants).", MsgBoxStyle.Exclamation, sysvars.APP_NAME)
            blValid = False
        End If

        Return blValid

    End Function

    Private Sub btnRemoveAction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveAction.Click

        ' Only the first selected item is removed.
        If Me.lstActions.SelectedItems.Count > 0 Then

            Dim varName As String = Me.lstActions.SelectedItems(0).Name
            Me.lstActions.Items.RemoveByKey(varName)

            'Remove action from formActions dictionary
            Me.FormVariantActions.Remove(varName)

        End If

    End Sub

    Private Sub txtInsertTopicID_TextChanged(sender As Object, e As EventArgs) Handles txtInsertTopicID.TextChanged
        ' Typing or clearing a topic ID switches the dependent controls on or off.
        SetFormElements()
    End Sub

    Private Sub rdoTopicEmbed_CheckedChanged(sender As Object, e As EventArgs) Handles rdoTopicEmbed.CheckedChanged
        SetFormElements()
    End Sub

    Private Sub rdoTopicInsert_CheckedChanged(sender As Object, e As EventArgs) Handles rdoTopicInsert.CheckedChanged
        ' Switching between embed and insert changes whether the paragraph style can be chosen.
        SetFormElements()
    End Sub
End Class
