' Checks publish XML against an XSD held in the project resources and collects readable messages
' in Errors instead of throwing. Validate serializes the element, loads the schema through
' GetQUAVOVEXPublishSchema and passes both to ValidateQUAVOVEXPublishXml, which sends schema
' errors through the event handler into Errors. Errors is never cleared, so messages build up
' across calls.
Imports System.Xml.Schema

Friend Class PublishValidator

    Friend Property Errors As List(Of String)

    Public Sub New()
        Errors = New List(Of String)
    End Sub

    Private Sub xmlSettingsValidationEventHandler(ByVal sender As Object, ByVal e As System.Xml.Schema.ValidationEventArgs)
        ' Only events of Error severity are recorded, and warnings are dropped, so warnings never
        ' make validation fail.
        If e.Severity <> XmlSeverityType.Warning AndAlso e.Severity = XmlSeverityType.Error Then
            Errors.Add(e.Message)
        End If
    End Sub

    Friend Function Validate(objXmlToValidate As XElement) As Boolean
        If Not objXmlToValidate Is Nothing Then
            If Not ValidateQUAVOVEXPublishXml(objXmlToValidate.ToString(), GetQUAVOVEXPublishSchema()) Then
                Return False
            End If
        Else
            Errors.Add("Publish xml is null")
            Return False
        End If
        Return True
    End Function

    Friend Function ValidateQUAVOVEXPublishXml(ByVal strXML As String, ByVal objQUAVOVEXPageSchema As System.Xml.XmlReader) As Boolean
        ' An empty string counts as valid without the schema being consulted.
        If String.IsNullOrEmpty(strXML) Then
            Return True
        End If
        If objQUAVOVEXPageSchema Is Nothing Then
            Errors.Add("QUAVOVEX Publish Schema could not be found")
            Return False
        End If

        Dim objXmlSchema As New System.Xml.Schema.XmlSchemaSet
        Dim objXDocument As New XDocument
        Dim objXElement As XElement = XElement.Parse(strXML)
        objXDocument.Add(objXElement)
        ' The empty namespace argument makes the set use the target namespace declared inside the
        ' schema itself.
        objXmlSchema.Add("", objQUAVOVEXPageSchema)
        ' Counting from here means messages left in Errors by earlier calls do not fail this call;
        ' only new ones do.
        Dim intErrorCountBefore As Integer = Errors.Count
        Try
            ' Schema violations go to the handler and do not throw; they are detected
            ' afterwards by comparing the number of entries in Errors.
            objXDocument.Validate(objXmlSchema, AddressOf xmlSettingsValidationEventHandler)
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
            Errors.Add("The comment body XML is not valid QUAVOVEX Publish XML")
            Return False
        End Try
        If Errors.Count > intErrorCountBefore Then
            Return False
        End If
        Return True
    End Function

    Friend Function GetQUAVOVEXPublishSchema() As System.Xml.XmlReader
        Return XElement.Parse(My.Resources.QUAVOVEXPublish).CreateReader
    End Function

End Class
