Namespace QUAVOVEXOnlineService
Partial Public Class LinkInfo

End Class
End Namespace
