Public Module RevisionUtils

    ''' <summary>
    ''' A size in bytes as people read it: 512 bytes, 1.5 KB, 2.25 MB, 1 GB.
    ''' </summary>
    Public Function GetReadableFileSize(lngBytes As Long) As String
        Dim arrUnits() As String = {"bytes", "KB", "MB", "GB", "TB"}
        Dim dblSize As Double = lngBytes
        Dim intUnit As Integer = 0
        While dblSize >= 1024 AndAlso intUnit < arrUnits.Length - 1
            dblSize /= 1024
            intUnit += 1
        End While
        Return String.Format("{0:0.##} {1}", dblSize, arrUnits(intUnit))
    End Function

End Module
