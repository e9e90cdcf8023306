Public Class HTMLCompare

    ''' <summary>
    ''' Removes P tags, non-breaking space markers, the "&amp;quavovex" marker and then every
    ''' remaining capital P, so the result is only fit for comparison. On failure, the input comes
    ''' back with an error marker appended.
    ''' </summary>
    Shared Function HtmlCompareText(ByVal sText As String) As String
        Try
            Return sText.Replace("<P>", "").Replace("</P>", "").Replace("&nbsp", "").Replace("&quavovex", "").Replace("P", "")
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
            Return sText & " *** COMPLIANCE ENGINE ERRROR *** Please save the cell to avoid errors "
        End Try

    End Function

    Shared Function HtmlCompareFix(ByVal sText As String) As String
        Try
            Return sText.Replace("&nbsp", "").Replace("&quavovex", "").Replace("P", "")
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
            Return sText & " *** COMPLIANCE ENGINE ERRROR *** Please save the cell to avoid errors "
        End Try

    End Function

End Class
