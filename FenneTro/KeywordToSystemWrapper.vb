''' <summary>
''' Links a keyword to a system and carries the system's title and notation, an office master ID and
''' a service-level flag.
''' </summary>
Public Class KeywordToSystemWrapper

    Public Property KeywordID As Guid
    Public Property QUAVOVEXSystemID As Guid
    Public Property QUAVOVEXSystemTitle As String
    Public Property QUAVOVEXSystemNotation As String
    Public Property OfficeMasterID As Guid
    Public Property HasServiceLevel As Boolean


    ''' <summary>
    ''' This overload sets OfficeMasterID to Guid.Empty, so a missing office master shows up as the
    ''' empty Guid rather than as a separate unset state.
    ''' </summary>
    Public Sub New(objKeywordID As Guid, objSystemID As Guid, strSystemTitle As String, strSystemNotation As String, blnHasServiceLevel As Boolean)
        KeywordID = objKeywordID
        QUAVOVEXSystemID = objSystemID
        QUAVOVEXSystemTitle = strSystemTitle
        QUAVOVEXSystemNotation = strSystemNotation
        OfficeMasterID = Guid.Empty
        HasServiceLevel = blnHasServiceLevel
    End Sub

    Public Sub New(objKeywordID As Guid, objSystemID As Guid, strSystemTitle As String, strSystemNotation As String, objOfficeMasterID As Guid, blnHasServiceLevel As Boolean)
        KeywordID = objKeywordID
        QUAVOVEXSystemID = objSystemID
        QUAVOVEXSystemTitle = strSystemTitle
        QUAVOVEXSystemNotation = strSystemNotation
        OfficeMasterID = objOfficeMasterID
        HasServiceLevel = blnHasServiceLevel
    End Sub

End Class
