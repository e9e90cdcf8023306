''' <summary>
''' Provides resources that cannot be consumed directly in the designer
''' </summary>
Public MustInherit Class ResourceProvider

#Region "Public Method(s)"

	''' <summary>
	''' Gets the html version of the quavovex guidance comment editor
	''' </summary>
	''' <returns></returns>
	Public Shared Function GetGuidanceCommentEditorHTML() As String

           Return My.Resources.GuidanceCommentEditor

       End Function

       ''' <summary>
       ''' Gets the html to xml transform for guidance comments
       ''' </summary>
       ''' <returns></returns>
       Public Shared Function GetGuidanceCommentHTMLtoXMLTransform() As String

           Return My.Resources.GuidanceCommentHTMLtoXMLTransform

       End Function

       ''' <summary>
       ''' Gets an instance of the user practice/project comment edit transform
       ''' </summary>
       ''' <returns></returns>
       Public Shared Function GetGuidanceCommentEditTransform() As String

           Return My.Resources.UserGuidanceCommentEditTransform

       End Function

       ''' <summary>
       ''' Gets an instance of the user practice/project comment view transform
       ''' </summary>
       ''' <returns></returns>
       Public Shared Function GetGuidanceCommentViewTransform() As String

           Return My.Resources.UserGuidanceCommentViewTransform

       End Function

#End Region

   End Class
