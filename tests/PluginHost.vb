<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Loads the plug-in as the host does and runs its registered entries on a copy of the sample
''' library, answering the dialogs and message boxes that they open.
''' </summary>
Public Class PluginHost
    Public ReadOnly Proxy As New AitApplicationProxy
    Public ReadOnly LibraryPath As String
    Public Refreshed As Integer
    ''' <summary>The text of every message box shown during the last run.</summary>
    Public ReadOnly Messages As New List(Of String)
    ''' <summary>The lines that the progress window showed in the last run.</summary>
    Public ProgressLines As List(Of String)

    Public Sub New()
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), "aitextras-" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(folder)
        LibraryPath = IO.Path.Combine(folder, "library.xml")
        IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "sample-library.xml"), LibraryPath)
        aitextraspi_variants.My.MySettings.Default.Reset()
        Activator.CreateInstance(GetType(aitextrap_variants), Proxy)
        AddHandler Proxy.LibraryRefreshRequested, Sub(a) Refreshed += 1
    End Sub

    Public ReadOnly Property Library As XElement
        Get
            Return XElement.Load(LibraryPath)
        End Get
    End Property

    Public Function Obj(id As Integer) As XElement
        Return Library.<objects>.<object>.Single(Function(o) o.@id = CStr(id))
    End Function

    ''' <summary>An object's criteria as "variable=value;...".</summary>
    Public Shared Function Criteria(o As XElement) As String
        Return String.Join(";", o.<criteria>.<criterion>.Select(Function(c) c.@variable & "=" & c.Value))
    End Function

    Public ReadOnly Property Log As String
        Get
            Return IO.File.ReadAllText(IO.Path.Combine(IO.Path.GetDirectoryName(LibraryPath), "aitextrapi_variants.log"))
        End Get
    End Property

    ''' <summary>
    ''' Clicks the entry's handler. Each dialog and About box, once open, is handed to fill; message
    ''' boxes are answered in turn from answers, then with "OK".
    ''' </summary>
    Public Sub Run(entry As String, ids As Integer(), Optional fill As Action(Of Form) = Nothing, Optional answers As String() = Nothing, Optional user As String = "admin", Optional password As String = "admin")
        Dim handler = If(Proxy.ToolbarButtons.FirstOrDefault(Function(b) b.TargetButtonName = entry)?.OnClick,
                         Proxy.ContextMenuItems.Single(Function(m) m.PluginName = entry).OnClick)
        Dim pending As New Queue(Of String)(If(answers, {}))
        Dim filled As New HashSet(Of Form)
        Dim failure As Exception = Nothing
        Messages.Clear()
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible).ToList()
                                       If f.GetType.Name = "MessageBoxForm" AndAlso Not filled.Contains(f) Then
                                           filled.Add(f)
                                           Messages.Add(f.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))
                                           Dim answer = If(pending.Count > 0, pending.Dequeue(), "OK")
                                           Dim button = f.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.Text = answer)
                                           If button Is Nothing Then
                                               failure = New Exception("No button " & answer & " on: " & Messages.Last)
                                               button = f.Controls.OfType(Of Button).First()
                                           End If
                                           Click(button)
                                       ElseIf (TypeOf f Is frmVarBulkCreate OrElse TypeOf f Is frmVarBulkUpdate OrElse TypeOf f Is frmAbout) AndAlso filled.Add(f) Then
                                           Dim thisForm = f
                                           f.BeginInvoke(Sub()
                                                             Try
                                                                 fill(thisForm)
                                                             Catch ex As Exception
                                                                 failure = ex
                                                                 thisForm.Close()
                                                             End Try
                                                         End Sub)
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Try
            handler(Nothing, New AuthoritEventArgs With {.Username = user, .Password = password, .LibraryPath = LibraryPath, .SelectedObjectIDs = ids.ToList()})
        Finally
            timer.Stop()
            If General.ProgressForm IsNot Nothing Then
                ProgressLines = General.ProgressForm.lstLog.Items.Cast(Of String).ToList()
                General.ProgressForm.Dispose()
            End If
        End Try
        If failure IsNot Nothing Then Throw New Exception("The run failed.", failure)
    End Sub

    ''' <summary>Clicks after the timer's tick has returned, so that a modal window it opens runs on.</summary>
    Public Shared Sub Click(button As Button)
        button.BeginInvoke(Sub() button.PerformClick())
    End Sub

    ''' <summary>Picks the variable and value in either dialog and clicks its add button.</summary>
    Public Shared Sub AddAction(dialog As Form, variable As String, value As String)
        Dim criteria = CType(dialog.Controls.Find("cmbCriteria", True)(0), ComboBox)
        criteria.SelectedIndex = criteria.FindStringExact(variable)
        Dim values = CType(dialog.Controls.Find("cmbCriteriaValue", True)(0), ComboBox)
        values.SelectedIndex = values.FindStringExact(value)
        CType(dialog.Controls.Find("btnAddAction", True)(0), Button).PerformClick()
    End Sub

End Class
