''' <summary>
''' The help window: Help.LaunchHelp opens a page in it.
''' </summary>
Public Class frmHelp
End Class
