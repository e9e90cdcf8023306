' Finds fonts that cannot be laid out for PDF output, and lists installed font families for
' pickers. Fonts are gathered from the shared style and typographic managers. For each one, a
' one-line MigraDoc document using that font is built and put through the renderer's layout pass,
' and an exception there marks the font as failed. Each failure is reported once, as the font name
' plus its style.
Imports MigraDocCore.DocumentObjectModel
Imports MigraDocCore.DocumentObjectModel.Styles
Imports MigraDocCore.Rendering
Imports PdfSharpCore.Pdf
Imports System.Drawing


Public Class FontChecker

    ''' <summary>
    ''' Returns installed family names in system order, minus a fixed set of names that the Select
    ''' Case matches and drops; only the Case Else branch adds to the list.
    ''' </summary>
    Friend Shared Function ListOfValidFonts() As List(Of String)
        Dim validFonts As New List(Of String)

        For Each objFontFamily In FontFamily.Families

            Select Case objFontFamily.Name
                Case "Batang"
                Case "BatangChe"
                Case "Cambria Math"
                Case "Dotum"
                Case "DotumChe"
                Case "Gulim"
                Case "GulimChe"
                Case "Gungsuh"
                Case "GungsuhChe"
                Case "Meiryo"
                Case "Meiryo UI"
                Case "MingLiU"
                Case "MingLiU-ExtB"
                Case "MingLiU_HKSCS"
                Case "MingLiU_HKSCS-ExtB"
                Case "MS Gothic"
                Case "MS Mincho"
                Case "MS PGothic"
                Case "MS PMincho"
                Case "MS UI Gothic"
                Case "NSimSun"
                Case "PMingLiU"
                Case "PMingLiU-ExtB"
                Case "SimSun"
                Case Else
                    validFonts.Add(objFontFamily.Name)
            End Select
        Next
        Return validFonts
    End Function


    ''' <summary>
    ''' Example: a failing bold, italic font named X gives "X Bold Italic"; an italic-only one
    ''' builds " Italic", which is trimmed to give "X Italic"; a font with no style flags gives "X
    ''' Regular".
    ''' </summary>
    Friend Function checkFonts() As List(Of String)
        Dim listOfFonts As New List(Of MigraDocCore.DocumentObjectModel.Font)
        Dim listOfFailures As New List(Of String)

        listOfFonts.AddRange(StylesManager.SharedManager.GetAllFonts()) ' Styles
        listOfFonts.AddRange(TypographicManager.SharedManager.GetAllFonts)

        For Each fnt In listOfFonts
            If Not CheckFont(fnt) Then
                Dim strName As String = fnt.Name + " "
                Dim strStyle As String = ""
                If fnt.Bold Then strStyle += "Bold"
                If fnt.Italic Then strStyle += " Italic"
                If fnt.Underline = Underline.Single Then strStyle += " Underline"
                If strStyle = "" Then strStyle = "Regular" Else strStyle = strStyle.TrimStart()

                ' The same font and style can come from both managers or from several styles, so
                ' each combination is reported once.
                If Not listOfFailures.Contains(strName + strStyle) Then
                    listOfFailures.Add(strName + strStyle)
                End If
            End If

        Next
        Return listOfFailures
    End Function


    Private Function CheckFont(strFontName As String, fStyle As Drawing.FontStyle) As Boolean
        Try
            TryRender(GenerateMigDoc(strFontName, fStyle))
            Return True
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' An exception from building or laying out the test document is logged and turned into False,
    ''' so one bad font does not stop the scan of the rest.
    ''' </summary>
    Private Function CheckFont(fnt As MigraDocCore.DocumentObjectModel.Font) As Boolean
        Try
            TryRender(GenerateMigDoc(fnt))
            Return True
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
            Return False
        End Try

    End Function
    Private Function GenerateMigDoc(strFontName As String, fStyle As Drawing.FontStyle) As MigraDocCore.DocumentObjectModel.Document
        Dim fnt As New MigraDocCore.DocumentObjectModel.Font
        fnt.Name = strFontName

        ' Only exact single-flag values match; a combined value such as Bold Or Italic matches no
        ' case and leaves a regular font.
        Select Case fStyle
            Case FontStyle.Bold
                fnt.Bold = True
            Case FontStyle.Italic
                fnt.Italic = True
            Case FontStyle.Underline
                fnt.Underline = Underline.Single
        End Select
        Return GenerateMigDoc(fnt)

    End Function


    Private Function GenerateMigDoc(fnt As MigraDocCore.DocumentObjectModel.Font) As MigraDocCore.DocumentObjectModel.Document
        Dim objMigraDoc As New MigraDocCore.DocumentObjectModel.Document
        Dim title As FormattedText = objMigraDoc.AddSection().AddParagraph().AddFormattedText()
        title.Font = fnt
        title.AddText("Font test")

        Return objMigraDoc
    End Function


    ''' <summary>
    ''' PrepareDocument runs the layout pass without writing any output; an error raised during
    ''' layout is not caught here and reaches CheckFont.
    ''' </summary>
    Private Sub TryRender(objMigDoc As MigraDocCore.DocumentObjectModel.Document)
        Dim pdf As New PdfDocument
        Dim pdfRenderer As New DocumentRenderer(objMigDoc)
        pdfRenderer.PrepareDocument()
    End Sub

End Class
