Module Logs
    Public strLogFileName As String
    ''' <summary>
    ''' Lines of a higher level than this are not written.
    ''' </summary>
    Public DEBUG_LEVEL As Integer = 1

    ''' <summary>
    ''' Writes the line to the log file and to the progress window when one is open.
    ''' </summary>
    Public Sub WriteLogDebug(intLevel As Integer, strText As String)

        If intLevel > DEBUG_LEVEL Then Exit Sub

        IO.File.AppendAllText(strLogFileName, Format(Now, "yyyy-MM-dd HH:mm:ss") & " " & strText & vbCrLf)

        If ProgressForm IsNot Nothing AndAlso Not ProgressForm.IsDisposed Then
            ProgressForm.lstLog.Items.Add(strText)
            ProgressForm.lstLog.TopIndex = ProgressForm.lstLog.Items.Count - 1
            ProgressForm.lstLog.Refresh()
        End If

    End Sub

    Public Sub ShowFinishDialog(strText As String)
        MsgBox(Trim(strText & " The log is in " & strLogFileName), vbInformation + vbOKOnly, APP_NAME)
    End Sub

End Module
