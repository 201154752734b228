' Adds Author-it plug-in commands that create variants of the selected objects in bulk and, on
' some machines, rewrite the variant criteria of selected variant objects. Each command runs the
' same setup: it builds a library context, logs in, opens the log file, checks plug-in information
' and the licence, then loads the library's variant variables into a dialog. After the user
' confirms, it walks the selected objects and re-authenticates after each one. The Finally block
' logs out on every exit from the Try. Criteria values are kept as pipe-delimited strings that
' AddToAssignmentString and RemoveFromAssignmentString edit, and the style cache carries over from
' one create run to the next.
Imports AuthorIT.API
Imports AuthorIT.Extensibility
Imports AuthorIT.API.Services
Imports AuthorIT.API.Dto
Imports System.Text.RegularExpressions

Public Class aitextrap_variants
    Implements AuthorIT.Extensibility.IPlugin

    ''' <summary>
    ''' Set once in the constructor, where it registers the toolbar and menu entries, and used again
    ''' by RefreshUI to reload the library view after each run.
    ''' </summary>
    Private _proxy As AitApplicationProxy

#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42015 ' Function doesn't return a value on all code paths. Are you missing a 'Return' statement?
    ''' <summary>
    ''' Replaced at the start of each command run by the run's own Authentication service, so Login
    ''' and the Finally block's Logout act on the same instance.
    ''' </summary>
    Public _GLOBAL_AuthenticationService As Authentication

    ''' <summary>
    ''' Rebuilt on each run from the settings key and the licence folder; its IsTrial flag decides
    ''' whether the per-object loops stop at TRIAL_LIMIT.
    ''' </summary>
    Public ApplicationLicence As Licence
    ''' <summary>
    ''' Most objects a trial licence may handle in one run, counted by the loop counters that each
    ''' command keeps.
    ''' </summary>
    Public TRIAL_LIMIT = 5

    ''' <summary>
    ''' Reset to an empty dictionary at the start of each run and then replaced by the dialog's own
    ''' dictionary once the user presses OK; each entry carries the action text, the variable ID and
    ''' the criteria value.
    ''' </summary>
    Private VariantActions As Dictionary(Of String, VariantAction)

    ''' <summary>
    ''' Both style dictionaries live as long as the plug-in instance, so styles read on the first
    ''' create run are handed to every later dialog.
    ''' </summary>
    Public ParaStyles As Dictionary(Of Integer, String)
    Public CharStyles As Dictionary(Of Integer, String)

    ''' <summary>
    ''' Runs once when the plug-in loads, registering the commands against the proxy and creating
    ''' the empty style caches that the first create run fills.
    ''' </summary>
    Public Sub New(Proxy As AitApplicationProxy)
        _proxy = Proxy

        General.UpgradeSettings()

        Logs.strLogFileName = "aitextra.log"

        Dim strUserDomain As String
        strUserDomain = UCase(Environment.UserDomainName)

        ' The same name is used on the toolbar and on the context menu, and both entries call
        ' BulkVariantCreate.
        Const strPluginName = "Bulk Variant Create..."

        Dim ToolbarArgs As ToolbarAddArgs = New ToolbarAddArgs
        ToolbarArgs.PluginName = strPluginName
        ToolbarArgs.TargetForm = TargetForm.MainForm
        ToolbarArgs.TargetGroupName = "Variants"
        ToolbarArgs.TargetButtonName = "Bulk Create"
        ToolbarArgs.IconImage = My.Resources.bulk_variant_create_32x32
        ToolbarArgs.Tooltip = "Bulk create variants for selected objects"
        ToolbarArgs.OnClick = AddressOf BulkVariantCreate
        _proxy.AddPluginToToolbar(ToolbarArgs)

        Dim MenuArgs As ContextMenuAddArgs = New ContextMenuAddArgs
        MenuArgs.PluginName = strPluginName
        ' The context menu entry applies only when at least one object is selected.
        MenuArgs.SelectedObjectsMin = 1
        MenuArgs.OnClick = AddressOf BulkVariantCreate
        MenuArgs.IconImage = My.Resources.bulk_variant_create_16x16
        _proxy.AddPluginToObjectContextMenu(MenuArgs)

        ' The update command is registered only when the upper-cased user domain equals one of two
        ' fixed names, so elsewhere only the create command appears; upper-casing makes the match
        ' ignore case.
        If strUserDomain = "DEVPC001" Or strUserDomain = "DEVPC001XP" Then

            Dim MenuArgs2 As ContextMenuAddArgs = New ContextMenuAddArgs
            MenuArgs2.PluginName = "Bulk Variant Criteria Update..."
            MenuArgs2.SelectedObjectsMin = 1
            ' Lets selections of mixed object types start the update command.
            MenuArgs2.SelectedObjectsSameType = False
            MenuArgs2.OnClick = AddressOf BulkVariantUpdate
            _proxy.AddPluginToObjectContextMenu(MenuArgs2)

        End If

        ' Created empty so that the Count check in the first create run loads the styles.
        ParaStyles = New Dictionary(Of Integer, String)
        CharStyles = New Dictionary(Of Integer, String)

    End Sub

    ''' <summary>
    ''' Bulk create: sets up and validates the session, fills the dialog with variables, styles and
    ''' release states, then creates one variant per selected object. All objects share the same
    ''' criteria, and each new topic variant can get a topic inserted and a release state.
    ''' </summary>
    Private Sub BulkVariantCreate(sender As Object, e As AuthoritEventArgs)

        Dim LibraryAlias As String = CommonSysVars.LIBRARY_ALIAS
        Dim Aitlibraries As New AuthorIT.API.Configuration.LibraryConfigurationList(CommonAuthorITProcs.CreateLibraryConfig(LibraryAlias, e))
        Dim AitContext As New AuthorIT.API.ApplicationContext(Aitlibraries)

        _GLOBAL_AuthenticationService = AitContext.GetServiceInstance(Of Authentication)()

        Dim MyAitAuthentication As AuthoritAuthentication
        Dim login As LoginResponse

        Dim dialogForm As New frmVarBulkCreate

        VariantActions = New Dictionary(Of String, VariantAction)

        Dim MyBriefObjects As IList(Of ObjectBrief)

        Dim TheseReleaseStates As List(Of Dto.ReleaseState)
        Dim ReleaseStateID As Integer

        Dim VariantCriteria As List(Of VariableAssignment)

        Dim ThisVariantAssignment As VariantAction

        Dim PrimaryObjectID As Integer
        Dim OKtoCreateVariant As Boolean
        Dim ThisVariable_Assignment As VariableAssignment

        ' Every exit inside this Try, including each Exit Sub, still runs the Finally logout; an
        ' exception anywhere shows its message and ends the run.
        Try

            ' The log level from settings is applied only when it is not empty; otherwise the
            ' current level is kept.
            If My.Settings.DebugLevel <> "" Then Logs.DEBUG_LEVEL = My.Settings.DebugLevel

            login = _GLOBAL_AuthenticationService.Login(LibraryAlias, e.Username, e.Password)
            ' Any nonzero Result counts as a failed login; the run stops before any form is shown.
            If login.Result <> 0 Then
                MsgBox("Cannot connect: " & login.ToString, vbExclamation + vbOKOnly, "Plugin Error")
                Exit Sub
            End If

            ' Created only after a successful login; the object loop uses it to refresh the
            ' session after each object.
            MyAitAuthentication = New AuthoritAuthentication

            Dim library = AitContext.GetServiceInstance(Of Library)()
            Dim objectService = AitContext.GetServiceInstance(Of ObjectCommon)()
            Dim topicService = AitContext.GetServiceInstance(Of Services.Topic)()
            Dim variableService = AitContext.GetServiceInstance(Of Services.Variable)()
            Dim releaseStateService = AitContext.GetServiceInstance(Of Services.ReleaseState)()
            Dim styleService = AitContext.GetServiceInstance(Of Style)()

            Dim ThisReleaseState As Dto.ReleaseState

            ' A new progress form is made for each run. The stop paths that follow its Show call
            ' enable its Close button.
            ProgressForm = New frmProgress

            HelpForm = New frmHelp

            'Start the log file
            If Not General.SetLogFile("aitextrapi_variants.log", e) Then
                MsgBox("Could not create log file.", vbExclamation + vbOKOnly, "Plugin Error")
                Exit Sub
            End If

            ' Shown only once the log file is ready.
            ProgressForm.Show()

            'Log key plug-in information
            If Not General.LogPluginInformation() Then
                MsgBox("ERROR: Plug-in checks failed. ", vbExclamation + vbOKOnly, APP_NAME)
                ProgressForm.btnClose.Enabled = True
                Exit Sub
            End If

            ' The licence is checked against the folder the library context reports; an invalid
            ' licence stops the run before any object is read.
            ApplicationLicence = New Licence(My.Settings.Key, CommonAuthorITProcs.GetLicenceFolder(AitContext))
            If Not General.CheckLicence(AitContext, ApplicationLicence) Then

                'Log key plug-in information
                Logs.WriteLogDebug(1, "ERROR: Invalid Licence")

                MsgBox("ERROR: Invalid Licence", vbExclamation + vbOKOnly, APP_NAME)

                ProgressForm.btnClose.Enabled = True
                Exit Sub
            End If

            Logs.WriteLogDebug(1, "Starting Bulk Variant Create...")
            Logs.WriteLogDebug(1, "Library Name: " & library.GetInformation.Name)
            Logs.WriteLogDebug(1, "Library Path: " & library.GetInformation.Path)

            ' Briefs are fetched once before the dialog, so the loop works on these snapshots of
            ' each object's type and variant parent.
            MyBriefObjects = objectService.GetObjectBriefs(e.SelectedObjectIDs)

            'Get library variables
            dialogForm.LibraryVariables = New Dictionary(Of Integer, Dto.Variable)
            dialogForm.LibraryVariablesList = New Dictionary(Of Integer, String)
            dialogForm.LibraryVariablesExlFileObjectsList = New Dictionary(Of Integer, String)
            dialogForm.ListOfValues = New List(Of String)

            ' Fills the three dialog dictionaries with the library's variant variables so the user
            ' can pick variables and values.
            VariablesAndVariants.GetLibraryVariantVariables(variableService, dialogForm.LibraryVariables, dialogForm.LibraryVariablesList, dialogForm.LibraryVariablesExlFileObjectsList)

            'Get library styles
            ' Styles are cached in instance fields for the life of the plug-in. The "(none)" entry
            ' at key 0 is added first, so the cache is never re-read after the first run.
            If ParaStyles.Count <= 0 Then
                Logs.WriteLogDebug(3, "Adding Style: (none) (0)")
                ParaStyles.Add(0, "(none)")
                Styles.GetStyles(styleService, ParaStyles, CharStyles, False)
            Else
                Logs.WriteLogDebug(1, "INFORMATION: Using cached styles. If you have added or removed styles since last running the plug-in, please close and re-open Author-it.")
            End If
            dialogForm.FormParaStyles = ParaStyles
            dialogForm.FormCharStyles = CharStyles

            'Get release states
            TheseReleaseStates = releaseStateService.GetAll()
            ' A "(none)" entry at key 0 goes in ahead of the library's states. Choosing it leaves
            ' ReleaseStateID at 0, so the state change after creation is skipped.
            dialogForm.ReleaseStates = New Dictionary(Of Integer, String)
            Logs.WriteLogDebug(3, "Adding State: (none) (0)")
            dialogForm.ReleaseStates.Add(0, "(none)")
            For Each ThisReleaseState In TheseReleaseStates
                Logs.WriteLogDebug(3, "Adding State: " & ThisReleaseState.Name & " (" & CStr(ThisReleaseState.ReleaseStateId) & ")")
                dialogForm.ReleaseStates.Add(ThisReleaseState.ReleaseStateId, ThisReleaseState.Name)
            Next

            'Reset object counter
            Dim intItemsProcessed As Integer = 0

            ' Cancelling only logs; the library refresh and finish dialog still run.
            If dialogForm.ShowDialog() = vbOK Then

                'Get object to insert into newly-created topic variants (if any)
                Dim InsertTopic As Dto.Topic = Nothing
                Dim InsertTopicXML As String = ""
                ' GetTopic returns True with InsertTopic left as Nothing when the ID box is empty.
                ' When it returns False for a bad ID, no variants are created at all, but the run
                ' still finishes normally.
                If Not GetTopic(objectService, topicService, dialogForm.txtInsertTopicID.Text, Nothing, InsertTopic, InsertTopicXML) Then
                    Logs.WriteLogDebug(1, "ERROR: Could not get topic to insert at beginning on new variants.")
                Else

                    Logs.WriteLogDebug(1, "Creating variants for selected objects using the following settings...")

                    'Get Variant actions
                    VariantActions = dialogForm.FormVariantActions

                    ' One criteria list is built from every dialog action and shared by every
                    ' object. The action text is not consulted, so each action becomes a criterion
                    ' pairing its variable ID with its value.
                    VariantCriteria = New List(Of VariableAssignment)

                    Logs.WriteLogDebug(1, "    Performing the following Variant actions:")

                    For Each VariantActionKey As Integer In VariantActions.Keys
                        ThisVariantAssignment = VariantActions.Item(VariantActionKey)
                        Logs.WriteLogDebug(1, "        Action: " & ThisVariantAssignment.Action &
                                         "; Variant Variable: " & ThisVariantAssignment.VariantVariable & " (" & ThisVariantAssignment.VariantVariableID & ")" & "; Variant Criteria: " & ThisVariantAssignment.VariantCriteria)

                        Dim NewVariantCriteria = New VariableAssignment()
                        NewVariantCriteria.VariableId = ThisVariantAssignment.VariantVariableID
                        NewVariantCriteria.Value = ThisVariantAssignment.VariantCriteria
                        VariantCriteria.Add(NewVariantCriteria)

                    Next

                    ' When checked, the inserted topic goes in as a topic reference inside a
                    ' paragraph; otherwise the inserted topic's own XML is placed ahead of the
                    ' variant's text.
                    Dim EmbedTopic As Boolean
                    If dialogForm.rdoTopicEmbed.Checked = True Then
                        EmbedTopic = True
                    Else
                        EmbedTopic = False
                    End If
                    ' Style ID of the paragraph that wraps the reference when embedding. A value
                    ' of 0 or less makes InsertTopicIntoVariant reuse the variant's first
                    ' paragraph instead.
                    Dim ParaStyle As Integer = dialogForm.cmbStyleForPara.SelectedValue

                    'Get state to update objects to
                    ReleaseStateID = dialogForm.cmbReleaseStates.SelectedValue

                    If Not InsertTopic Is Nothing Then
                        Logs.WriteLogDebug(1, "    Inserting topic into topic variant objects:")
                        Logs.WriteLogDebug(1, "        Topic to Insert: " & InsertTopic.Description & " (" & CStr(InsertTopic.ObjectId) & ")")
                        Logs.WriteLogDebug(1, "        Embed Topic: " & CStr(EmbedTopic))
                        Logs.WriteLogDebug(1, "        Embed Topic Using Paragraph Style: " & dialogForm.cmbStyleForPara.Text & " (" & CStr(ParaStyle) & ")")
                    Else
                        Logs.WriteLogDebug(1, "    Not inserting topic into topic variant objects.")
                    End If

                    Logs.WriteLogDebug(1, "    Setting to Release State: " & dialogForm.cmbReleaseStates.Text & " (" & CStr(ReleaseStateID) & ")")

                    Logs.WriteLogDebug(3, "Variant variables:")
                    For Each ThisVariable_Assignment In VariantCriteria
                        Logs.WriteLogDebug(3, "    Variable ID: " & ThisVariable_Assignment.VariableId & "; Variable Value: " & ThisVariable_Assignment.Value)
                    Next

                    'Process selected objects
                    Logs.WriteLogDebug(1, "Processing objects...")

                    ' One brief is reused for every object. CreateVariantObject replaces it
                    ' through ByRef only on success and returns False otherwise, so a failed
                    ' creation never acts on the previous object's variant.
                    Dim NewVariant As New ObjectBrief
                    For Each ThisObject As ObjectBrief In MyBriefObjects

                        'Do not exceed the number of objects allowed under Trial conditions
                        If intItemsProcessed >= TRIAL_LIMIT And ApplicationLicence.IsTrial = True Then
                            Logs.WriteLogDebug(1, "ERROR: Trial Limit of " & TRIAL_LIMIT & " topics exceeded. Finishing.")
                            Exit For
                        End If

                        ' Type 14 is what the log calls a publishing profile. It is skipped here
                        ' but still counted against the trial limit.
                        If ThisObject.ObjectType = 14 Then
                            Logs.WriteLogDebug(1, "    Cannot create variant for Publishing Profile Object: " & CStr(ThisObject.ObjectId))
                        Else

                            Logs.WriteLogDebug(1, "    Creating Variant for Object: " & CStr(ThisObject.ObjectId))

                            ' As used here, VariantParentId is 0 for an object that is not a
                            ' variant, -1 for a primary object, and otherwise the ID of the
                            ' variant's primary.
                            PrimaryObjectID = ThisObject.VariantParentId
                            Logs.WriteLogDebug(3, "        Primary Object ID: " & CStr(PrimaryObjectID))

                            'Check primary and variant object is OK - e.g. no existing variant for these criteria
                            OKtoCreateVariant = False
                            ' A plain object skips the duplicate check. A primary is checked
                            ' against itself, and an existing variant is checked against its
                            ' primary, because the sibling variants belong to that object.
                            If PrimaryObjectID = 0 Then
                                OKtoCreateVariant = True
                            ElseIf PrimaryObjectID = -1 Then
                                If Not variableService.CheckVariantExists(ThisObject.ObjectId, VariantCriteria) Then
                                    OKtoCreateVariant = True
                                Else
                                    Logs.WriteLogDebug(1, "WARNING: Variant already exists for this criteria for Object code " & CStr(ThisObject.ObjectId) & ". Variant not created.")
                                End If
                            Else
                                If Not variableService.CheckVariantExists(PrimaryObjectID, VariantCriteria) Then
                                    OKtoCreateVariant = True
                                Else
                                    Logs.WriteLogDebug(1, "WARNING: Variant already exists for this criteria for Object code " & CStr(ThisObject.ObjectId) & ". Variant not created.")
                                End If

                            End If

                            Logs.WriteLogDebug(2, "    OK to Create Variant? " & CStr(OKtoCreateVariant))
                            If OKtoCreateVariant = True Then

                                'Create the variant object
                                If CreateVariantObject(variableService, ThisObject, VariantCriteria, NewVariant) Then
                                    Logs.WriteLogDebug(1, "    New Variant Object: " & CStr(NewVariant.ObjectId))
                                    ' Only objects of type 2, the type GetTopic accepts as a
                                    ' topic, get the topic inserted, and only when a topic ID was
                                    ' given.
                                    If NewVariant.ObjectType = 2 And Not InsertTopic Is Nothing Then
                                        If InsertTopicIntoVariant(topicService, NewVariant, InsertTopic, InsertTopicXML, EmbedTopic, ParaStyle) Then
                                            Logs.WriteLogDebug(3, "Inserted topic.")
                                        Else
                                            Logs.WriteLogDebug(1, "WARNING: Could not insert topic into new variant topic.")
                                        End If
                                    End If
                                    'Change variant state
                                    If ReleaseStateID > 0 Then
                                        objectService.ChangeReleaseState(NewVariant.ObjectId, ReleaseStateID)
                                    End If
                                End If
                            End If
                        End If

                        ' Counts every object that reaches the end of the loop body, including
                        ' ones skipped or failed above.
                        intItemsProcessed = intItemsProcessed + 1

                        'Does Session need to be refreshed?
                        MyAitAuthentication.ReAuthenticateIfNecessary(_GLOBAL_AuthenticationService)

                    Next
                    Logs.WriteLogDebug(1, intItemsProcessed & " objects processed.")

                End If

            Else
                Logs.WriteLogDebug(1, "No objects updated.")
            End If

            ' Reloads the library view whether or not the dialog was accepted, so new variants
            ' appear.
            RefreshUI()

            Logs.WriteLogDebug(1, "Finished.")

            Logs.ShowFinishDialog("Bulk Variant Create is finished.")

            ProgressForm.Refresh()
            ProgressForm.btnClose.Enabled = True

        Catch Exp As Exception
            MsgBox("Plugin error: " & Exp.Message, vbExclamation + vbOKOnly, APP_NAME)

        Finally
            ' Runs on every exit from the Try, including the early Exit Sub paths before any form
            ' was shown.
            _GLOBAL_AuthenticationService.Logout()

        End Try
    End Sub

    ''' <summary>
    ''' Wraps CreateVariant so that a failure on one object is logged and reported as False rather
    ''' than ending the whole run through the outer Catch.
    ''' </summary>
    Private Function CreateVariantObject(ByRef variableService As Services.Variable, ByRef ParentObject As ObjectBrief, ByRef VariantCriteriaAssignments As List(Of VariableAssignment), ByRef NewVariant As ObjectBrief) As Boolean

        'Create the variant object

        Try

            ' On success the new brief replaces the caller's NewVariant through ByRef; on failure
            ' it is left unchanged.
            NewVariant = variableService.CreateVariant(ParentObject.ObjectId, VariantCriteriaAssignments)

            Return True

        Catch ex As Exception
            Logs.WriteLogDebug(1, "ERROR: Could not create variant object. " & ex.Message)
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Bulk criteria update: after the same setup as create, plus a supervisor check and a risk
    ''' prompt, it rewrites the criteria of each selected variant. The dialog's removes are applied
    ''' before its adds, and the object is then re-associated with its primary or turned back into a
    ''' plain object.
    ''' </summary>
    Private Sub BulkVariantUpdate(sender As Object, e As AuthoritEventArgs)

        Dim LibraryAlias As String = CommonSysVars.LIBRARY_ALIAS
        Dim Aitlibraries As New AuthorIT.API.Configuration.LibraryConfigurationList(CommonAuthorITProcs.CreateLibraryConfig(LibraryAlias, e))
        Dim AitContext As New AuthorIT.API.ApplicationContext(Aitlibraries)

        _GLOBAL_AuthenticationService = AitContext.GetServiceInstance(Of Authentication)()

        Dim MyAitAuthentication As AuthoritAuthentication
        Dim login As LoginResponse

        Dim dialogForm As New frmVarBulkUpdate

        VariantActions = New Dictionary(Of String, VariantAction)

        Dim ThisVariantAssignment As VariantAction

        Dim PrimaryObjectID As Integer

        Dim ObjectsCriteria As List(Of VariableAssignment)

        Dim ObjectCriteria As Dictionary(Of Integer, String)

        Dim MyBriefObjects As IList(Of ObjectBrief)

        Try

            If My.Settings.DebugLevel <> "" Then Logs.DEBUG_LEVEL = My.Settings.DebugLevel

            login = _GLOBAL_AuthenticationService.Login(LibraryAlias, e.Username, e.Password)
            If login.Result <> 0 Then
                MsgBox("Cannot connect: " & login.ToString, vbExclamation + vbOKOnly, "Plugin Error")
                Exit Sub
            End If

            MyAitAuthentication = New AuthoritAuthentication

            Dim library = AitContext.GetServiceInstance(Of Library)()
            Dim objectService = AitContext.GetServiceInstance(Of ObjectCommon)()
            Dim variableService = AitContext.GetServiceInstance(Of Services.Variable)()
            ' Used only to look up the logged-in user for the supervisor check.
            Dim UserAccountService = AitContext.GetServiceInstance(Of Services.UserAccount)()

            ProgressForm = New frmProgress

            HelpForm = New frmHelp

            'Start the log file
            If Not General.SetLogFile("aitextrapi_variants.log", e) Then
                MsgBox("Could not create log file.", vbExclamation + vbOKOnly, "Plugin Error")
                Exit Sub
            End If

            ProgressForm.Show()

            'Log key plug-in information
            If Not General.LogPluginInformation() Then
                MsgBox("ERROR: Plug-in checks failed. ", vbExclamation + vbOKOnly, APP_NAME)
                ProgressForm.btnClose.Enabled = True
                Exit Sub
            End If

            ApplicationLicence = New Licence(My.Settings.Key, CommonAuthorITProcs.GetLicenceFolder(AitContext))
            If Not General.CheckLicence(AitContext, ApplicationLicence) Then

                'Log key plug-in information
                Logs.WriteLogDebug(1, "ERROR: Invalid Licence")

                MsgBox("ERROR: Invalid Licence", vbExclamation + vbOKOnly, APP_NAME)

                ProgressForm.btnClose.Enabled = True
                Exit Sub
            End If

            Logs.WriteLogDebug(1, "Starting Bulk Variable Update...")
            Logs.WriteLogDebug(1, "Library Name: " & library.GetInformation.Name)
            Logs.WriteLogDebug(1, "Library Path: " & library.GetInformation.Path)
            Logs.WriteLogDebug(1, "User: " & e.Username)

            'Check if user is supervisor
            Dim MyUser As Dto.UserAccount = UserAccountService.GetUserByName(e.Username)
            Logs.WriteLogDebug(1, "Is Supervisor?: " & CStr(MyUser.IsSupervisor))
            ' Users whose account is not a supervisor are stopped before any object is read.
            If MyUser.IsSupervisor = False Then
                Logs.WriteLogDebug(1, "ERROR: This plug-in can only be run by users who are a member of the (admin) Author-it User Group.")
                MsgBox("ERROR: This plug-in can only be run by users who are a member of the (admin) Author-it User Group.", vbExclamation + vbOKOnly, APP_NAME)
                ProgressForm.btnClose.Enabled = True
                Exit Sub
            End If

            'Warning - ask to continue
            If MsgBox("This plug-in uses functionality that is not included in the official Author-it API. YOU USE IT AT YOUR OWN RISK. " & _
                      "Make sure you do sufficient testing so you are satisfied that it does what you expect. Do you accept this?", vbYesNo, "WARNING") = vbNo Then
                ' Answering No to the risk prompt stops the run before any object is fetched.
                MsgBox("You cannot use this plug-in without accepting the previous warning.", vbOKOnly, APP_NAME)
                ProgressForm.btnClose.Enabled = True
                Exit Sub
            End If

            MyBriefObjects = objectService.GetObjectBriefs(e.SelectedObjectIDs)

            'Get library variables
            dialogForm.LibraryVariables = New Dictionary(Of Integer, Dto.Variable)
            dialogForm.LibraryVariablesList = New Dictionary(Of Integer, String)
            dialogForm.LibraryVariablesExlFileObjectsList = New Dictionary(Of Integer, String)
            dialogForm.ListOfValues = New List(Of String)

            ' The same variable dictionaries as in create; the keys of LibraryVariablesList are
            ' used again later to clear every variable from a primary object.
            VariablesAndVariants.GetLibraryVariantVariables(variableService, dialogForm.LibraryVariables, dialogForm.LibraryVariablesList, dialogForm.LibraryVariablesExlFileObjectsList)

            'Reset object counter
            Dim intItemsProcessed As Integer = 0

            If dialogForm.ShowDialog() = vbOK Then

                'Get Variant actions
                VariantActions = dialogForm.FormVariantActions

                Logs.WriteLogDebug(1, "Performing the following Variant actions:")
                For Each VariantActionKey As Integer In VariantActions.Keys
                    ThisVariantAssignment = VariantActions.Item(VariantActionKey)
                    Logs.WriteLogDebug(1, "    Action: " & ThisVariantAssignment.Action & "; Variant Variable: " & ThisVariantAssignment.VariantVariable & _
                                     " (" & ThisVariantAssignment.VariantVariableID & ")" & "; Variant Criteria: " & ThisVariantAssignment.VariantCriteria)
                Next

                'Process selected objects
                Logs.WriteLogDebug(1, "Processing objects...")

                Dim ThisObject As ObjectBrief

                For Each ThisObject In MyBriefObjects

                    'Do not exceed the number of objects allowed under Trial conditions
                    If intItemsProcessed >= TRIAL_LIMIT And ApplicationLicence.IsTrial = True Then
                        Logs.WriteLogDebug(1, "ERROR: Trial Limit of " & TRIAL_LIMIT & " topics exceeded. Finishing.")
                        Exit For
                    End If

                    Logs.WriteLogDebug(1, "    Checking Object: " & ThisObject.ObjectId)

                    'Get the primary ID of the object
                    PrimaryObjectID = ThisObject.VariantParentId
                    Logs.WriteLogDebug(1, "    Primary Object: " & CStr(PrimaryObjectID))

                    'Skip this object if it is not a variant object
                    If PrimaryObjectID = 0 Then
                        ' Only 0 is skipped here; primaries, which have a negative parent ID,
                        ' continue and are handled in the final branch.
                        Logs.WriteLogDebug(1, "    Object is not a variant - not processing.")
                        Continue For
                    End If

                    'Skip this object if it is not editable by user (e.g. they don't have access for it)
                    If ThisObject.Editable = False Then
                        ' Objects the user cannot edit are skipped and not counted.
                        Logs.WriteLogDebug(1, "    Object cannot be updated - not processing.")
                        Continue For
                    End If

                    'Get existing object criteria
                    ObjectsCriteria = variableService.GetVariantCriteria(ThisObject.ObjectId)

                    'Log in dictionary
                    ObjectCriteria = New Dictionary(Of Integer, String)

                    ' The criteria read from the library are copied into ObjectCriteria, keyed by
                    ' variable ID, so the actions can edit each value as a pipe-delimited string;
                    ' the list itself is rebuilt later.
                    Logs.WriteLogDebug(1, "    Object's Variant Criteria before update:")
                    For Each Variant_Assignment As VariableAssignment In ObjectsCriteria
                        Logs.WriteLogDebug(1, "        Variant Variable: " & Variant_Assignment.VariableId & "; Variant Criteria: " & Variant_Assignment.Value)
                        ' Dictionary.Add throws on a repeated variable ID, and the outer Catch
                        ' would then end the whole run.
                        ObjectCriteria.Add(Variant_Assignment.VariableId, Variant_Assignment.Value)
                    Next

                    'Perform removes then adds
                    For Each VariantActionKey As Integer In VariantActions.Keys
                        ThisVariantAssignment = VariantActions.Item(VariantActionKey)

                        ' Only actions with the text "Remove" apply. A variable left with an empty
                        ' string is dropped, so it no longer counts as a criterion.
                        If ThisVariantAssignment.Action = "Remove" Then
                            If ObjectCriteria.ContainsKey(ThisVariantAssignment.VariantVariableID) Then
                                ObjectCriteria(ThisVariantAssignment.VariantVariableID) = RemoveFromAssignmentString(ObjectCriteria(ThisVariantAssignment.VariantVariableID), ThisVariantAssignment.VariantCriteria)
                                If ObjectCriteria(ThisVariantAssignment.VariantVariableID) = "" Then
                                    ObjectCriteria.Remove(ThisVariantAssignment.VariantVariableID)
                                End If
                            End If
                        End If
                    Next

                    ' Adds run after all removes, so a value that is both removed and added ends
                    ' up present. Example: with {5:"|A|B|"}, Remove B gives "|A|" and then Add C
                    ' gives "|A|C|". A variable not yet present starts from "", giving the bare
                    ' value "C".
                    For Each VariantActionKey As Integer In VariantActions.Keys
                        ThisVariantAssignment = VariantActions.Item(VariantActionKey)

                        If ThisVariantAssignment.Action = "Add" Then
                            If ObjectCriteria.ContainsKey(ThisVariantAssignment.VariantVariableID) Then
                                ObjectCriteria(ThisVariantAssignment.VariantVariableID) = AddToAssignmentString(ObjectCriteria(ThisVariantAssignment.VariantVariableID), ThisVariantAssignment.VariantCriteria)

                            Else
                                ObjectCriteria.Add(ThisVariantAssignment.VariantVariableID, AddToAssignmentString("", ThisVariantAssignment.VariantCriteria))
                            End If
                        End If
                    Next

                    Logs.WriteLogDebug(1, "    The following actions will be performed:")
                    ' This only logs the plan; the decision below tests HasNoCriteria together
                    ' with the parent ID.
                    If ObjectCriteria.Count <= 0 Then
                        Logs.WriteLogDebug(1, "        No critieria - will be converted to normal object.")
                    Else
                        For Each ThisVariableID As Integer In ObjectCriteria.Keys
                            Logs.WriteLogDebug(1, "        Variant Variable: " & CStr(ThisVariableID) & "; Variant Criteria: " & ObjectCriteria(ThisVariableID))
                        Next

                    End If

                    'Update object criteria as required
                    Logs.WriteLogDebug(1, "    Updating object's variant criteria...")
                    ' A variant left with no criteria is turned back into a normal object. Every
                    ' other case rebuilds the criteria list first.
                    If HasNoCriteria(ObjectCriteria) = True And PrimaryObjectID > 0 Then
                        Logs.WriteLogDebug(1, "        No criteria - will be converted to normal object.")
                        ' DeleteObject is False, so only the variant association is removed and
                        ' the object is kept.
                        GoRemoveAllVariantCriteria(objectService, variableService, ThisObject.ObjectId, False)
                    Else
                        ' Refills the list read from the library in place with the final non-empty
                        ' values; the earlier state has already been logged and copied.
                        BuildFinalObjectsCriteria(ThisObject.ObjectId, ObjectCriteria, ObjectsCriteria)
                        Logs.WriteLogDebug(1, "    Is there an existing variant with these criteria:")
                        For Each Variant_Assignment As VariableAssignment In ObjectsCriteria
                            Logs.WriteLogDebug(1, "        Variant Variable: " & Variant_Assignment.VariableId & "; Variant Criteria: " & Variant_Assignment.Value)
                        Next

                        ' For a primary left with no criteria, the assignment of each library
                        ' variant variable is removed from it one at a time.
                        If PrimaryObjectID < 0 And HasNoCriteria(ObjectCriteria) = True Then
                            Logs.WriteLogDebug(3, "        Removing existing variant criteria from primary object...")
                            'Remove existing variant criteria by removing the assignment of each library variable
                            For Each ThisVariableID As Integer In dialogForm.LibraryVariablesList.Keys
                                Logs.WriteLogDebug(3, "            " & ThisVariableID)
                                variableService.RemoveAssignment(ThisVariableID, ThisObject.ObjectId)
                            Next
                        ElseIf PrimaryObjectID < 0 Then
                            Logs.WriteLogDebug(1, "    Updating criteria on Parimary Objects is not supported.")
                        ElseIf variableService.CheckVariantExists(PrimaryObjectID, ObjectsCriteria) Then
                            ' The new criteria are checked against the primary, so two siblings
                            ' never end up with the same criteria.
                            Logs.WriteLogDebug(1, "        Not updating object as doing so would break variant rules. For example, an object already has these Variant Criteria.")
                        Else
                            'Remove existing variant criteria
                            Logs.WriteLogDebug(3, "        Removing existing variant criteria...")
                            ' The old association is removed before ConvertObjectToVariant
                            ' re-links the object to the same primary with the rebuilt list.
                            variableService.RemoveVariantAssociation(ThisObject.ObjectId)

                            'Add new variant criteria
                            Logs.WriteLogDebug(3, "        Setting new variant criteria...")
                            variableService.ConvertObjectToVariant(ThisObject.ObjectId, PrimaryObjectID, ObjectsCriteria)

                        End If

                    End If

                    'Done
                    Logs.WriteLogDebug(1, "Done")

                    ' Reached only by objects not skipped above, which is why the trial count
                    ' differs from create.
                    intItemsProcessed = intItemsProcessed + 1

                    'Does Session need to be refreshed?
                    MyAitAuthentication.ReAuthenticateIfNecessary(_GLOBAL_AuthenticationService)

                Next
            Else
                Logs.WriteLogDebug(1, "No objects updated.")

            End If

            RefreshUI()

            Logs.WriteLogDebug(1, "Finished.")

            ' Called with an empty message here, unlike the create command.
            Logs.ShowFinishDialog("")

            ProgressForm.Refresh()
            ProgressForm.btnClose.Enabled = True

        Catch Exp As Exception
            MsgBox("Plugin error: " & Exp.Message, vbExclamation + vbOKOnly, APP_NAME)

        Finally
            _GLOBAL_AuthenticationService.Logout()

        End Try
    End Sub

    ''' <summary>
    ''' Checks the text typed as the topic to insert. On success it returns the topic and its text
    ''' XML through ByRef; it returns False for text that is not a number, an ID of 0 or less, an
    ''' object that is missing or not type 2, or XML that cannot be read.
    ''' </summary>
    Private Function GetTopic(ByRef objectService As ObjectCommon, ByRef topicService As Services.Topic, ByRef TopicIDText As String, ByRef TopicID As Integer, ByRef InsertTopic As Dto.Topic, ByRef InsertTopicXML As String) As Boolean

        'Returns true if the topic is OK to insert

        GetTopic = True

        Logs.WriteLogDebug(3, "Testing Topic ID: " & TopicIDText)

        ' An empty box is not an error: the result stays True, TopicID becomes -1, and InsertTopic
        ' and InsertTopicXML keep the values the caller passed.
        If TopicIDText = "" Then
            Logs.WriteLogDebug(2, "No topic ID specified. Not inserting topic into start of new topic variants.")
            GetTopic = True
            TopicID = -1

        ElseIf Not IsNumeric(TopicIDText) Then

            Logs.WriteLogDebug(1, "ERROR: Topic ID of object specified to insert at beginning of new topic variants is not a number: " & TopicIDText)
            GetTopic = False

        Else

            Dim InsertTopicObject As ObjectBrief
            ' IsNumeric accepts decimals, and CInt rounds them, so "7.6" is tested as object 8.
            Dim ThisTopicID As Integer = CInt(TopicIDText)

            ' Zero and negative IDs are rejected before the library is asked whether the object
            ' exists.
            If ThisTopicID <= 0 Then

                Logs.WriteLogDebug(1, "ERROR: Topic ID of object specified to insert at beginning of new topic variants must be greater than 0: " & ThisTopicID)
                GetTopic = False

            ElseIf objectService.CheckExists(ThisTopicID) = False Then

                Logs.WriteLogDebug(1, "ERROR: Object specified to insert at beginning of new topic variants does not exist in library: " & ThisTopicID)
                GetTopic = False

            Else
                InsertTopicObject = objectService.GetObjectBrief(ThisTopicID)
                ' Type 2 is required; the error message gives the type the object actually has.
                If InsertTopicObject.ObjectType <> 2 Then

                    Logs.WriteLogDebug(1, "ERROR: Object specified to insert at beginning of new topic variants is not a topic object. " & InsertTopicObject.ObjectId & " is a " & CStr(InsertTopicObject.ObjectType))
                    GetTopic = False
                Else
                    ' InsertTopic is set before the XML is read, so a later XML failure returns
                    ' False with InsertTopic already filled; the caller does not use it in that
                    ' case.
                    InsertTopic = topicService.Get(InsertTopicObject.ObjectId)

                    Logs.WriteLogDebug(2, "Inserting Topic into each created topic variant: " & InsertTopicObject.Description & " (" & CStr(InsertTopicObject.ObjectId) & ")")

                    ' The inserted topic's XML is read once here and reused for every new variant.
                    If Topics.GetTopicXML(topicService.GetTopicTextXml(InsertTopicObject.ObjectId), InsertTopicXML) = False Then

                        Logs.WriteLogDebug(1, "ERROR: Could not get topic XML for object specified to insert at beginning of new topic variants: " & InsertTopicObject.ObjectId & " is a " & CStr(InsertTopicObject.ObjectType))
                        GetTopic = False
                    End If

                End If

            End If
        End If

        ' Holds whichever value the branches above last assigned, starting from True.
        Return GetTopic

    End Function

    ''' <summary>
    ''' Rewrites a new topic variant's text so that it starts with the chosen topic, either as a
    ''' topic reference or as a copy of that topic's XML, and saves it. Returns False after logging
    ''' when any step throws.
    ''' </summary>
    Private Function InsertTopicIntoVariant(ByRef topicService As Services.Topic, ByRef ContainerTopicObject As ObjectBrief, ByRef TopicToInsert As Dto.Topic, ByRef TopicToInsertXML As String, ByRef EmbedTopic As Boolean, ByRef ParaStyle As Integer) As Boolean

        Dim ContainerTopicXML As String = ""
        InsertTopicIntoVariant = True

        'Get the topic XML
        Dim xmlText As String

        Try

            ' Without the container's text the save would overwrite it, so the variant is left as it is.
            If Not Topics.GetTopicXML(topicService.GetTopicTextXml(ContainerTopicObject.ObjectId), ContainerTopicXML) Then Return False

            Logs.WriteLogDebug(3, "Container Topic XML: " & ContainerTopicXML)

            If EmbedTopic = True Then
                'Build text to insert (embed into existing paragraph)
                If ParaStyle > 0 Then
                    ' Example: with ParaStyle 12 and topic 345, the text becomes <Text><p
                    ' id="12"><tref id="345" /></p> followed by the container's XML and </Text>.
                    xmlText = "<Text><p id=" & Chr(34) & CStr(ParaStyle) & Chr(34) & "><tref id=" & Chr(34) & TopicToInsert.ObjectId & Chr(34) & " /></p>" & ContainerTopicXML & "</Text>"
                Else
                    ' Group 1 takes the first paragraph's id, and group 2 takes everything after
                    ' that opening tag up to the next line break, since "." does not match
                    ' newlines here. Example: <p id="7">Hello</p> gives <Text><p id="7"><tref
                    ' id="345" />Hello</p></Text>.
                    Dim Pattern As String = "<p id=" & Chr(34) & "(.*?)" & Chr(34) & ">(.*)"
                    Dim MyMatch As Match = Regex.Match(ContainerTopicXML, Pattern)
                    xmlText = "<Text><p id=" & Chr(34) & MyMatch.Groups(1).Value & Chr(34) & "><tref id=" & Chr(34) & TopicToInsert.ObjectId & Chr(34) & " />" & MyMatch.Groups(2).Value & "</Text>"
                End If
            Else
                'Prepare text to insert (new paragraph)
                xmlText = "<Text>" & TopicToInsertXML & ContainerTopicXML & "</Text>"
            End If

            Logs.WriteLogDebug(3, "Updated XML: " & xmlText)

            'Save file
            topicService.SaveTopicTextFromXml(ContainerTopicObject.ObjectId, xmlText)

        Catch ex As Exception

            ' Any failure in reading, matching or saving lands here; the caller logs a warning and
            ' still goes on to the release-state change.
            Logs.WriteLogDebug(1, "ERROR: Could not insert topic: " & ex.Message)
            InsertTopicIntoVariant = False
        End Try

        Return InsertTopicIntoVariant

    End Function

#Region "Bulk Criteria Update Functions"

    ''' <summary>
    ''' True when the dictionary is empty or every value is an empty string. Example: {3:"",
    ''' 5:"|A|"} gives False at variable 5.
    ''' </summary>
    Public Function HasNoCriteria(ByRef FinalObjectCriteriaString As Dictionary(Of Integer, String)) As Boolean

        HasNoCriteria = True
        For Each ThisVariable As Integer In FinalObjectCriteriaString.Keys
            If FinalObjectCriteriaString(ThisVariable) <> "" Then
                HasNoCriteria = False
                Exit For
            End If
        Next

    End Function

    ''' <summary>
    ''' Either deletes the object or, when DeleteObject is False, removes its variant association so
    ''' it becomes a normal object. It returns False after logging if the call throws.
    ''' </summary>
    Public Function GoRemoveAllVariantCriteria(ByRef objectService As ObjectCommon, ByRef variableService As Services.Variable, ByRef ObjectID As Integer, ByRef DeleteObject As Boolean) As Boolean
        Try
            If DeleteObject = True Then
                Logs.WriteLogDebug(1, "Deleting object.")
                objectService.Delete(ObjectID)
            Else
                Logs.WriteLogDebug(1, "Removing Variant Criteria from object. OBJECT IS NO LONGER A VARIANT OBJECT.")
                variableService.RemoveVariantAssociation(ObjectID)
            End If
            Return True

        Catch ex As Exception
            Logs.WriteLogDebug(1, "ERROR: Removing all variant criteria:  " & ex.Message)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Clears the caller's list and refills it from the dictionary, skipping empty values and
    ''' stamping each entry with the variant's object ID, so the same list object carries the final
    ''' criteria.
    ''' </summary>
    Public Sub BuildFinalObjectsCriteria(ByRef VariantObjectID As Integer, ByRef FinalObjectCriteriaString As Dictionary(Of Integer, String), ByRef ObjectsCriteria As List(Of VariableAssignment))

        Dim ThisVariable As Integer
        Dim ThisObjectsCriteria As VariableAssignment

        ObjectsCriteria.Clear()

        For Each ThisVariable In FinalObjectCriteriaString.Keys
            If FinalObjectCriteriaString(ThisVariable) <> "" Then
                ThisObjectsCriteria = New VariableAssignment
                ThisObjectsCriteria.ObjectId = VariantObjectID
                ThisObjectsCriteria.VariableId = ThisVariable
                ThisObjectsCriteria.Value = FinalObjectCriteriaString(ThisVariable)
                ObjectsCriteria.Add(ThisObjectsCriteria)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Removes one variable's assignment from one object, returning False after logging if the call
    ''' throws.
    ''' </summary>
    Public Function GoRemoveVariable(ByRef variableService As Services.Variable, ByRef ThisVariableID As Integer, ByRef ObjectID As Integer) As Boolean
        Try
            Logs.WriteLogDebug(1, "Removing variant criteria: " & ThisVariableID)
            variableService.RemoveAssignment(ThisVariableID, ObjectID)
            Return True

        Catch ex As Exception
            Logs.WriteLogDebug(1, "ERROR: Removing variable: " & ex.Message)
            Return False
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Adds one value to a pipe-delimited criteria string unless it is already there. Example:
    ''' existing "A" plus "B" is wrapped as "|A|" and becomes "|A|B|".
    ''' </summary>
    Public Function AddToAssignmentString(ByRef ExistingValue As String, ByRef AddValue As String) As String

        ' Non-breaking spaces (character 160) are stripped before trimming, so values pasted with
        ' them still match.
        Dim AddValueClean As String = Trim(Replace(AddValue, Chr(160), ""))

        ' An empty or blank existing value gives the bare value with no separators.
        If Trim(ExistingValue) = "" Then
            AddToAssignmentString = AddValueClean
        Else

            'Format of AssignmentString is |value1|value2...|
            If Mid(ExistingValue, 1, 1) <> "|" Then
                AddToAssignmentString = "|" & ExistingValue & "|"
            Else
                AddToAssignmentString = ExistingValue
            End If
            ' The test ignores case, so adding "b" to "|A|B|" leaves it unchanged.
            If InStr(AddToAssignmentString, "|" & AddValueClean & "|", CompareMethod.Text) <= 0 Then
                AddToAssignmentString = AddToAssignmentString & AddValueClean & "|"
            End If
        End If

    End Function

    Public Function RemoveFromAssignmentString(ByRef ExistingValue As String, ByRef RemoveValue As String) As String

        ' The value to remove is cleaned the same way as in AddToAssignmentString. The existing
        ' string is not cleaned, and Replace matches case exactly here.
        Dim RemoveValueClean As String = Trim(Replace(RemoveValue, Chr(160), ""))

        ' Removes the value only where it stands whole, as the bare single value or between
        ' separators, then collapses the doubled separator. For example, "|A|AB|" minus A gives
        ' "||AB|" and then "|AB|".
        RemoveFromAssignmentString = If(ExistingValue = RemoveValueClean, "", Replace(ExistingValue, "|" & RemoveValueClean & "|", "||"))

        'Format of AssignmentString is |value1|value2...|
        'Clean up string by replacing || with |
        RemoveFromAssignmentString = Replace(RemoveFromAssignmentString, "||", "|")
        ' Removing the last value leaves a lone separator, which means no value.
        If RemoveFromAssignmentString = "|" Then RemoveFromAssignmentString = ""

    End Function

    ''' <summary>
    ''' Asks Author-it for a full library reload through the proxy so that objects created or
    ''' changed in the run appear in the folder list.
    ''' </summary>
    Private Sub RefreshUI()

        'Refresh UI
        Logs.WriteLogDebug(3, "Refreshing folder list...")
        Dim args As LibraryRefreshArgs = New LibraryRefreshArgs()
        args.Type = LibraryRefreshType.Reload
        _proxy.RefreshLibrary(args)

    End Sub

End Class
