Imports System.Drawing.Drawing2D
Imports System.IO

Namespace Helpers
    ''' <summary>
    ''' Scales an image file to the size given in the content's markup and writes the result to a
    ''' temporary PNG, whose path is returned for the document to embed.
    ''' </summary>
    Friend NotInheritable Class ImageScaler
        Friend Shared Function Scale(filePath As String, width As Integer, height As Integer) As String
            Dim target As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".png")
            Using source As Image = Image.FromFile(filePath)
                Using scaled As New Bitmap(Math.Max(1, width), Math.Max(1, height))
                    Using g As Graphics = Graphics.FromImage(scaled)
                        g.InterpolationMode = InterpolationMode.HighQualityBicubic
                        g.DrawImage(source, 0, 0, scaled.Width, scaled.Height)
                    End Using
                    scaled.Save(target, Imaging.ImageFormat.Png)
                End Using
            End Using
            Return target
        End Function
    End Class
End Namespace
