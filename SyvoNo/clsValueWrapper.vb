Imports ElteNex

''' <summary>
''' Used as a wrapper class for office values to track the values add / edited / deleted status. 
''' </summary>
''' <remarks></remarks>
Public Class clsValueWrapper
#Region "enums"
    ''' <summary>
    ''' Change state of one office value, kept with it so edits can be sorted into add, edit and
    ''' delete work.
    ''' </summary>
    Public Enum Status
        Unchanged
        Added
        Edited
        Deleted
    End Enum
#End Region

#Region "Properties"
    ''' <summary>
    ''' An ID used for tracking in a Dictionary class.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ID As Guid

    ''' <summary>
    ''' The Add / Edit / Delete / Unchanged status of the value
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ValueStatus As Status

    ''' <summary>
    ''' The Office Value object itself
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ValueObject As QUAVOVEXOnlineService.clsOfficeValue
#End Region

#Region "New"
    ''' <summary>
    ''' Every wrapper gets a new Guid, so two wrappers of the same value still have different IDs.
    ''' The status starts as Unchanged.
    ''' </summary>
    Public Sub New()
        Me.ID = Guid.NewGuid
        Me.ValueStatus = Status.Unchanged
    End Sub

    Public Sub New(ByVal objValue As QUAVOVEXOnlineService.clsOfficeValue)
        ' Calling the default constructor first means ID and the Unchanged status are set before
        ' the value is attached.
        Me.New()
        Me.ValueObject = objValue
    End Sub

    Public Sub New(ByVal enmStatus As Status, ByVal objValue As QUAVOVEXOnlineService.clsOfficeValue)
        Me.New()
        Me.ValueStatus = enmStatus
        Me.ValueObject = objValue
    End Sub
#End Region

#Region "toString"
    ''' <summary>
    ''' Shows the inner text of the value's XML. A parse failure is logged as a warning and gives
    ''' "". With no value object this falls back to the type name.
    ''' </summary>
    Public Overrides Function toString() As String
        Dim retVal As String

        If Not Me.ValueObject Is Nothing Then
            Try
                retVal = Xml.Linq.XElement.Parse(Me.ValueObject._ValueXML).Value
            Catch ex As Exception
                QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Warning, ex.Message)
                retVal = ""
            End Try
        Else
            retVal = MyBase.ToString()
        End If

        Return retVal
    End Function
#End Region

End Class
