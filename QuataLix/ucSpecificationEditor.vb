Partial Public Class ucSpecificationEditor
End Class
