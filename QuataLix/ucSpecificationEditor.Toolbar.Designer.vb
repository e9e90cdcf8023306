Partial Class ucSpecificationEditor
End Class
