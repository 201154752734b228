' Stand-in for the host program: it loads every IPlugin class in the DLLs beside it with an
' AitApplicationProxy, lists the library's objects, shows the registered toolbar buttons and
' context-menu entries and calls their handlers with the user, password, selection and library.
' Usage: ExampleHost.exe library.xml user password
Imports AuthorIT.Extensibility

Module Program

    Sub Main(args As String())
        Application.EnableVisualStyles()
        Dim proxy As New AitApplicationProxy
        For Each dll In IO.Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory, "*.dll")
            Dim types As Type()
            Try
                types = Reflection.Assembly.LoadFrom(dll).GetTypes()
            Catch ex As Exception
                Continue For
            End Try
            For Each t In types.Where(Function(x) GetType(IPlugin).IsAssignableFrom(x) AndAlso x.IsClass)
                Activator.CreateInstance(t, proxy)
            Next
        Next
        Application.Run(New MainForm(proxy, IO.Path.GetFullPath(args(0)), args(1), args(2)))
    End Sub

End Module

Public Class MainForm
    Inherits Form

    Private ReadOnly proxy As AitApplicationProxy
    Private ReadOnly LibraryPath, UserName, Password As String
    Private ReadOnly Objects As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True, .HideSelection = False}
    Private ReadOnly EntryMenu As New ContextMenuStrip

    Public Sub New(proxy As AitApplicationProxy, LibraryPath As String, UserName As String, Password As String)
        Me.proxy = proxy
        Me.LibraryPath = LibraryPath
        Me.UserName = UserName
        Me.Password = Password
        Text = "Example host - " & LibraryPath & " (" & UserName & ")"
        Size = New Drawing.Size(900, 500)
        For Each c In {"ID", "Type", "Description", "Variant parent", "Criteria", "Release state", "Editable"}
            Objects.Columns.Add(c, If(c = "Description", 260, 90))
        Next
        Objects.ContextMenuStrip = EntryMenu
        Controls.Add(Objects)

        Dim bar As New ToolStrip
        For Each g In proxy.ToolbarButtons.GroupBy(Function(b) b.TargetGroupName)
            bar.Items.Add(New ToolStripLabel(g.Key & ":"))
            For Each b In g
                Dim args = b
                Dim item = bar.Items.Add(b.TargetButtonName, b.IconImage, Sub() args.OnClick(Me, EventArgs()))
                item.ToolTipText = b.Tooltip
            Next
        Next
        Controls.Add(bar)

        For Each m In proxy.ContextMenuItems
            Dim args = m
            EntryMenu.Items.Add(m.PluginName, m.IconImage, Sub() args.OnClick(Me, EventArgs()))
        Next
        AddHandler EntryMenu.Opening, AddressOf MenuOpening
        AddHandler proxy.LibraryRefreshRequested, Sub(a) LoadObjects()
        LoadObjects()
    End Sub

    ''' <summary>An entry is offered only for a selection that meets its minimum and same-type rule.</summary>
    Private Sub MenuOpening(sender As Object, e As ComponentModel.CancelEventArgs)
        Dim types = Objects.SelectedItems.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text).Distinct.Count
        For i = 0 To proxy.ContextMenuItems.Count - 1
            Dim m = proxy.ContextMenuItems(i)
            EntryMenu.Items(i).Enabled = Objects.SelectedItems.Count >= m.SelectedObjectsMin AndAlso (types <= 1 OrElse Not m.SelectedObjectsSameType)
        Next
    End Sub

    Private Function EventArgs() As AuthoritEventArgs
        Return New AuthoritEventArgs With {.Username = UserName, .Password = Password, .LibraryPath = LibraryPath,
            .SelectedObjectIDs = Objects.SelectedItems.Cast(Of ListViewItem).Select(Function(i) CInt(i.Text)).ToList()}
    End Function

    Private Sub LoadObjects()
        Objects.Items.Clear()
        For Each o In XDocument.Load(LibraryPath).Root.<objects>.<object>
            Objects.Items.Add(New ListViewItem({o.@id, o.@type, o.@description, If(o.@variantParent, "0"),
                String.Join("; ", o.<criteria>.<criterion>.Select(Function(c) c.@variable & "=" & c.Value)),
                If(o.@releaseState, "0"), If(o.@editable, "true")}))
        Next
    End Sub

End Class
