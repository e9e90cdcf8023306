Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing

Partial Public MustInherit Class WordExporter

    ''' <summary>
    ''' Adds the document settings part, telling Word which version's layout rules the document
    ''' follows, so it does not open in compatibility mode.
    ''' </summary>
    Protected Sub CreateSettingsPart(version As WordVersions.Version)

        Dim settingsPart As DocumentSettingsPart = _wordProcessingDocument.MainDocumentPart.AddNewPart(Of DocumentSettingsPart)()

        settingsPart.Settings = New Settings(New Compatibility(New CompatibilitySetting() With {
            .Name = CompatSettingNameValues.CompatibilityMode,
            .Uri = "http://schemas.microsoft.com/office/word",
            .Val = CInt(version).ToString()
        }))

    End Sub

End Class
