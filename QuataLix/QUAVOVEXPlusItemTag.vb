' Holds the display title and the subtype value shared by all QUAVOVEXPlus tags. Each subclass's
' factory sets QUAVOVEXPlusTagType, and the subclass can write that value into its page XML.
Imports ElteNex.Enums

''' <summary>
''' Base for QUAVOVEXPlus tags. It fixes TagType, while QUAVOVEXPlusTagType tells the subtypes
''' apart. Subclasses supply QUAVOVEXPageXML.
''' </summary>
Public MustInherit Class QUAVOVEXPlusItemTag
	Inherits QUAVOVEXSuperBoxItemTag
#Region " Class variables "
	Private _DisplayTitle As String
	''' <summary>
	''' Holds the enum's zero value until a factory such as the manufacturer tag's CreateItemTag
	''' assigns it.
	''' </summary>
	Private _QUAVOVEXPlusTagType As modEnum.QUAVOVEXPlusTagTypes
#End Region

#Region " Properties "
	''' <summary>
	''' Subclasses inherit this value unless they override it again.
	''' </summary>
	Public Overrides ReadOnly Property TagType() As QUAVOVEXSuperBoxItemTag.TagTypes
		Get
			Return QUAVOVEXSuperBoxItemTag.TagTypes.QUAVOVEXPlus
		End Get
	End Property

	Public Overrides Property DisplayTitle() As String
		Get
			Return _DisplayTitle
		End Get
		Set(ByVal value As String)
			_DisplayTitle = value
		End Set
	End Property
	Public Property QUAVOVEXPlusTagType() As modEnum.QUAVOVEXPlusTagTypes
		Get
			Return _QUAVOVEXPlusTagType
		End Get
		Set(ByVal value As modEnum.QUAVOVEXPlusTagTypes)
			_QUAVOVEXPlusTagType = value
		End Set
	End Property
#End Region
End Class
