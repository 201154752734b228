''' <summary>
''' Extracts the inner XML of the first node of a parsed topic document, returning True with the
''' text in the ByRef output, or False after showing an error message.
''' </summary>
Module Topics

    Public Function GetTopicXML(strInputTopicText As String, ByRef strOutputTopicText As String) As Boolean

        Try

            ' Cleared first so the output stays empty when parsing fails.
            strOutputTopicText = ""

            WriteLogDebug(3, "Inside Topics.GetTopicXML()")
            WriteLogDebug(4, "Input XML: " & strInputTopicText)

            Dim objXDoc As New Xml.XmlDocument
            Dim objNSM As New System.Xml.XmlNamespaceManager(objXDoc.NameTable)

            LoadXMLstring(strInputTopicText, objXDoc, objNSM)

            strOutputTopicText = objXDoc.FirstChild.InnerXml

            WriteLogDebug(4, "Input XML: " & strOutputTopicText)

            GetTopicXML = True

        Catch ex As Exception
            MsgBox("Plugin error: " & ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, APP_NAME)
            GetTopicXML = False
        End Try


    End Function

End Module
