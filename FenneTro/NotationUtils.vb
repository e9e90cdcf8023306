''' <summary>
''' A notation as the user reads it, the same as DorvaBex's FormatedNotation: underscores become
''' hyphens and the last one a slash, so "H_10_A" reads "H-10/A".
''' </summary>
Public Module NotationUtils

    Public Function GetUINotation(ByVal strNotation As String) As String
        If String.IsNullOrEmpty(strNotation) Then Return strNotation
        Dim str As String = strNotation.Replace("_", "-")
        Dim place As Integer = str.LastIndexOf("-")
        If place >= 0 Then str = str.Remove(place, 1).Insert(place, "/")
        Return str
    End Function

End Module
