Namespace UI

    ''' <summary>
    ''' The service level a navigator node's content needs (LocalNodeTag.ServiceLevel): None when the content is the
    ''' user's own and needs no technical-content service.
    ''' </summary>
    Public Enum enumDocumentContentsServiceLevel
        None = 0
    End Enum

End Namespace
