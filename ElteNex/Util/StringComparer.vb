' Two string comparers for sorting, each first deleting a filler character (underscore by default)
' from both strings. StringComparer orders strings by their whole unsigned numeric value, while
' StringAlphaNumericComparer compares them character by character.
Imports QUAVOVEXLogging.Logging

Namespace Util
Public Class StringComparer
    Implements IComparer(Of String)

    Private m_strReplaceCharacter As String

    Public Sub New(Optional strReplaceCharacter As String = "_")
        m_strReplaceCharacter = strReplaceCharacter
    End Sub

    ''' <summary>
    ''' For example, 1_000 against 999 compares 1000 with 999 and returns a positive value. If
    ''' either string is not an unsigned whole number that fits in UInt64, the error is logged and
    ''' Nothing becomes 0, so the pair counts as equal.
    ''' </summary>
    Public Function Compare(x As String, y As String) As Integer Implements IComparer(Of String).Compare
        If Not String.IsNullOrEmpty(m_strReplaceCharacter) Then
            x = x.Replace(m_strReplaceCharacter, "")
            y = y.Replace(m_strReplaceCharacter, "")
        End If
        Try
            Dim ullCurrent As UInt64 = Convert.ToUInt64(x)
            Dim ullNext As UInt64 = Convert.ToUInt64(y)
            Return ullCurrent.CompareTo(ullNext)
        Catch ex As Exception
            WriteLogEntry(enumItemSeverity.Exception_Error, ex.Message)
        End Try

        Return Nothing
    End Function
End Class

Public Class StringAlphaNumericComparer
    Implements IComparer(Of String)

    Private m_strReplaceCharacter As String

    Public Sub New(Optional strReplaceCharacter As String = "_")
        m_strReplaceCharacter = strReplaceCharacter
    End Sub

    ''' <summary>
    ''' Compares the first differing character as a one-character string, and a string that runs out
    ''' first sorts earlier, so ab precedes abc. Digits are not grouped into numbers: 10 sorts
    ''' before 9 because 1 precedes 9.
    ''' </summary>
    Public Function Compare(x As String, y As String) As Integer Implements IComparer(Of String).Compare
        If Not String.IsNullOrEmpty(m_strReplaceCharacter) Then
            x = x.Replace(m_strReplaceCharacter, "")
            y = y.Replace(m_strReplaceCharacter, "")
        End If
        Using charEnumeratorX = x.GetEnumerator(), charEnumeratorY = y.GetEnumerator()
            Do
                Dim blnHasNextX = charEnumeratorX.MoveNext()
                Dim blnHasNextY = charEnumeratorY.MoveNext()

                If Not blnHasNextX AndAlso Not blnHasNextY Then
                    Return 0
                End If

                If Not blnHasNextX Then
                    Return -1
                End If

                If Not blnHasNextY Then
                    Return 1
                End If

                Dim comparison = String.Compare(charEnumeratorX.Current, charEnumeratorY.Current)

                If comparison <> 0 Then
                    Return comparison
                End If
            Loop
        End Using
    End Function
End Class
End Namespace
