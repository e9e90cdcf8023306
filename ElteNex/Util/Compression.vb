Imports System.IO
Imports System.IO.Compression
Imports System.Text

Namespace Util
''' <summary>
''' Packs XML bodies (office-master clause bodies, milestone caches) into a GZip'd, Base64 string and back.
''' CompressWithEncoding records the text encoding in front of the packed body ("utf-8:..."); DecompressRepectEncoding
''' reads the body with the encoding it names, and reads a body without one as Compress wrote it.
''' </summary>
Public Class Compression

    Private Const ENCODING_SEPARATOR As Char = ":"c

    Public Shared Function Compress(text As String) As String
        Return Pack(text, Encoding.UTF8)
    End Function

    Public Shared Function Decompress(compressedText As String) As String
        Return Unpack(compressedText, Encoding.UTF8)
    End Function

    Public Shared Function CompressWithEncoding(text As String) As String
        Return Encoding.UTF8.WebName & ENCODING_SEPARATOR & Pack(text, Encoding.UTF8)
    End Function

    Public Shared Function DecompressRepectEncoding(compressedText As String) As String
        If String.IsNullOrEmpty(compressedText) Then Return compressedText
        Dim intSeparator As Integer = compressedText.IndexOf(ENCODING_SEPARATOR)
        If intSeparator < 0 Then Return Decompress(compressedText)
        Dim objEncoding As Encoding = Encoding.GetEncoding(compressedText.Substring(0, intSeparator))
        Return Unpack(compressedText.Substring(intSeparator + 1), objEncoding)
    End Function

    Private Shared Function Pack(text As String, objEncoding As Encoding) As String
        If text Is Nothing Then Return Nothing
        Using objOutput As New MemoryStream()
            Using objZip As New GZipStream(objOutput, CompressionMode.Compress)
                Dim bytText As Byte() = objEncoding.GetBytes(text)
                objZip.Write(bytText, 0, bytText.Length)
            End Using
            Return Convert.ToBase64String(objOutput.ToArray())
        End Using
    End Function

    Private Shared Function Unpack(compressedText As String, objEncoding As Encoding) As String
        If String.IsNullOrEmpty(compressedText) Then Return compressedText
        Using objInput As New MemoryStream(Convert.FromBase64String(compressedText))
            Using objZip As New GZipStream(objInput, CompressionMode.Decompress)
                Using objReader As New StreamReader(objZip, objEncoding)
                    Return objReader.ReadToEnd()
                End Using
            End Using
        End Using
    End Function

End Class
End Namespace
