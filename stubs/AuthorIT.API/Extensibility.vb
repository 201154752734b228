' Stand-in for the host program's plug-in interface: the host constructs each IPlugin class with
' an AitApplicationProxy, shows what the plug-in registers on it and calls the OnClick handlers.
Namespace Extensibility

    Public Interface IPlugin
    End Interface

    Public Enum TargetForm
        MainForm
    End Enum

    Public Enum LibraryRefreshType
        Reload
    End Enum

    Public Class AuthoritEventArgs
        Inherits EventArgs
        Public Username As String
        Public Password As String
        Public SelectedObjectIDs As List(Of Integer)
        ''' <summary>The library file that the host has open.</summary>
        Public LibraryPath As String
    End Class

    Public Class ToolbarAddArgs
        Public PluginName As String
        Public TargetForm As TargetForm
        Public TargetGroupName As String
        Public TargetButtonName As String
        Public IconImage As Drawing.Image
        Public Tooltip As String
        Public OnClick As EventHandler(Of AuthoritEventArgs)
    End Class

    Public Class ContextMenuAddArgs
        Public PluginName As String
        Public SelectedObjectsMin As Integer
        Public SelectedObjectsSameType As Boolean = True
        Public IconImage As Drawing.Image
        Public OnClick As EventHandler(Of AuthoritEventArgs)
    End Class

    Public Class LibraryRefreshArgs
        Public Type As LibraryRefreshType
    End Class

    Public Class AitApplicationProxy
        Public ReadOnly ToolbarButtons As New List(Of ToolbarAddArgs)
        Public ReadOnly ContextMenuItems As New List(Of ContextMenuAddArgs)
        Public Event LibraryRefreshRequested(args As LibraryRefreshArgs)

        Public Sub AddPluginToToolbar(args As ToolbarAddArgs)
            ToolbarButtons.Add(args)
        End Sub

        Public Sub AddPluginToObjectContextMenu(args As ContextMenuAddArgs)
            ContextMenuItems.Add(args)
        End Sub

        Public Sub RefreshLibrary(args As LibraryRefreshArgs)
            RaiseEvent LibraryRefreshRequested(args)
        End Sub
    End Class

End Namespace
