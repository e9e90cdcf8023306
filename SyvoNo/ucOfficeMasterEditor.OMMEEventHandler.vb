Partial Public Class ucOfficeMasterEditor

End Class
