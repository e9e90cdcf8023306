' Turns a QUAVOVEXPlus manufacturer XmlElement into a tag. CreateItemTag reads CompanyName,
' FolderName and RIS without checks. Contact, website, address, postcode, telephone and fax are
' read only when present. GetBusinessObject later copies the stored values into a Manufacturer,
' and QUAVOVEXPageXML writes a Man element from the ID, the subtype and the title. The tag keeps
' no reference to the source element, so later edits to that XML are not reflected.
Imports System.Xml
Imports System.Xml.Linq
Imports ElteNex.Enums
Imports DorvaBex

''' <summary>
''' Manufacturer tag built from a QUAVOVEXPlus XML element. It can produce page XML or a
''' Manufacturer business object.
''' </summary>
Public Class QUAVOVEXPlusManufacturerItemTag
	Inherits QUAVOVEXPlusItemTag

#Region " Class variables "
	''' <summary>
	''' Filled from the FolderName node. It is written twice into the page XML and is also passed to
	''' the business object.
	''' </summary>
	Private _QUAVOVEXPlusID As String
	''' <summary>
	''' Nullable, but CreateItemTag always assigns it from the RIS node.
	''' </summary>
	Private _RISCode As Integer?
	Private _ManufacturerName As String
	Private _AddressLine01 As String
	Private _AddressLine02 As String
	Private _AddressLine03 As String
	Private _AddressLine04 As String
	Private _AddressLine05 As String
	Private _AddressLine06 As String
	Private _PostCode As String
	Private _Telephone As String
	Private _Fax As String
	Private _Url As String
	Private _Email As String

#End Region

#Region " Properties "
	Public Property QUAVOVEXPlusID() As String
		Get
			Return _QUAVOVEXPlusID
		End Get
		Set(ByVal value As String)
			_QUAVOVEXPlusID = value
		End Set
	End Property
	Public Property RISCode() As Integer?
		Get
			Return _RISCode
		End Get
		Set(ByVal value As Integer?)
			_RISCode = value
		End Set
	End Property
	Public Property ManufacturerName() As String
		Get
			Return _ManufacturerName
		End Get
		Set(ByVal value As String)
			_ManufacturerName = value
		End Set
	End Property
	Public Property AddressLine01() As String
		Get
			Return _AddressLine01
		End Get
		Set(ByVal value As String)
			_AddressLine01 = value
		End Set
	End Property
	Public Property AddressLine02() As String
		Get
			Return _AddressLine02
		End Get
		Set(ByVal value As String)
			_AddressLine02 = value
		End Set
	End Property
	Public Property AddressLine03() As String
		Get
			Return _AddressLine03
		End Get
		Set(ByVal value As String)
			_AddressLine03 = value
		End Set
	End Property
	Public Property AddressLine04() As String
		Get
			Return _AddressLine04
		End Get
		Set(ByVal value As String)
			_AddressLine04 = value
		End Set
	End Property
	Public Property AddressLine05() As String
		Get
			Return _AddressLine05
		End Get
		Set(ByVal value As String)
			_AddressLine05 = value
		End Set
	End Property
	Public Property AddressLine06() As String
		Get
			Return _AddressLine06
		End Get
		Set(ByVal value As String)
			_AddressLine06 = value
		End Set
	End Property
	Public Property PostCode() As String
		Get
			Return _PostCode
		End Get
		Set(ByVal value As String)
			_PostCode = value
		End Set
	End Property
	Public Property Telephone() As String
		Get
			Return _Telephone
		End Get
		Set(ByVal value As String)
			_Telephone = value
		End Set
	End Property
	Public Property Fax() As String
		Get
			Return _Fax
		End Get
		Set(ByVal value As String)
			_Fax = value
		End Set
	End Property
	Public Property Url() As String
		Get
			Return _Url
		End Get
		Set(ByVal value As String)
			_Url = value
		End Set
	End Property
	Public Property Email() As String
		Get
			Return _Email
		End Get
		Set(ByVal value As String)
			_Email = value
		End Set
	End Property
#End Region

#Region " Methods "

	''' <summary>
	''' Creates a manufacturer business object.
	''' </summary>
	''' <returns>Manufacturer business object with some settings
	'''  from nbsplus manufacturer file.</returns>
	Public Function GetBusinessObject() As Manufacturer
		' RISCode is copied into RPSID. DisplayTitle and the subtype are not copied, and optional
		' fields left unset stay Nothing in the result.
		Dim objOut As New Manufacturer With {.AddressLine01 = Me.AddressLine01, _
		  .AddressLine02 = Me.AddressLine02, _
		  .AddressLine03 = Me.AddressLine03, _
		  .AddressLine04 = Me.AddressLine04, _
		  .AddressLine05 = Me.AddressLine05, _
		  .AddressLine06 = Me.AddressLine06, _
		  .Email = Me.Email, _
		  .Fax = Me.Fax, _
		  .ManufacturerName = Me.ManufacturerName, _
		  .QUAVOVEXPlusID = Me.QUAVOVEXPlusID, _
		  .PostCode = Me.PostCode, _
		  .RPSID = Me.RISCode, _
		  .Telephone = Me.Telephone, _
		  .Url = Me.Url}
		Return objOut
	End Function

	''' <summary>
	''' Create an Xml representing the item tag typed as a page fragment.
	''' </summary>
	Public Overrides ReadOnly Property QUAVOVEXPageXML As XElement
		Get
			' QUAVOVEXPlusID is written twice, as id and quavovexPlusID. type is the enum's
			' numeric value.
			Return _
			 <Txt>
				 <Man id=<%= QUAVOVEXPlusID %> type=<%= Convert.ToInt32(QUAVOVEXPlusTagType) %> quavovexPlusID=<%= QUAVOVEXPlusID %>>
					 <Txt><%= DisplayTitle %></Txt>
				 </Man>
			 </Txt>
		End Get
	End Property
#End Region

#Region " Create item tag methods "

	''' <summary>
	''' Create and populate a QUAVOVEXPlusManufacturerItemTag based on a nbsplusderived Xml element.
	''' </summary>
	''' <param name="objXml">QUAVOVEXPlus derived Xml element</param>
	''' <returns>QUAVOVEXPlusManufacturerItemTag</returns>
	Public Shared Function CreateItemTag(ByVal objXml As Xml.XmlElement) _
	As QUAVOVEXPlusManufacturerItemTag
		Dim retVal As New QUAVOVEXPlusManufacturerItemTag()
		With retVal
			' Fixes the subtype, so the page XML type attribute is the numeric value of
			' Manufacturer.
			.QUAVOVEXPlusTagType = modEnum.QUAVOVEXPlusTagTypes.Manufacturer
			' CompanyName is required: if the node is absent, SelectSingleNode returns Nothing and
			' InnerText throws NullReferenceException.
			.DisplayTitle = objXml.SelectSingleNode("CompanyName").InnerText
			' The manufacturer name always equals the display title at creation.
			.ManufacturerName = .DisplayTitle
			.QUAVOVEXPlusID = objXml.SelectSingleNode("FolderName").InnerText
			' CInt converts the text, so "123" gives 123. Non-numeric text throws
			' InvalidCastException, and a missing RIS node throws NullReferenceException.
			.RISCode = CInt(objXml.SelectSingleNode("RIS").InnerText)
			' Each optional node is checked before it is read. Absent nodes leave the property as
			' Nothing.
			If objXml.SelectSingleNode("AddressInfo/contactemailaddress") IsNot Nothing Then
				.Email = objXml.SelectSingleNode("AddressInfo/contactemailaddress").InnerText
			End If
			If objXml.SelectSingleNode("AddressInfo/website") IsNot Nothing Then
				.Url = objXml.SelectSingleNode("AddressInfo/website").InnerText
			End If
			' Address
			If objXml.SelectNodes("AddressInfo/postaladdress/addressline").Count > 0 Then
				' Bound 5 gives six slots, indices 0 to 5, one for each address property.
				Dim arrAddress(5) As String
				Dim i As Integer = 0
				Dim line As XmlElement
				' Lines fill the slots in document order. A seventh addressline node would index
				' past the array and throw IndexOutOfRangeException.
				For Each line In objXml.SelectNodes("AddressInfo/postaladdress/addressline")
					arrAddress(i) = line.InnerText
					i += 1
				Next
				' Unfilled slots are Nothing. For example, three address lines set AddressLine01
				' to 03 and leave 04 to 06 as Nothing.
				.AddressLine01 = arrAddress(0)
				.AddressLine02 = arrAddress(1)
				.AddressLine03 = arrAddress(2)
				.AddressLine04 = arrAddress(3)
				.AddressLine05 = arrAddress(4)
				.AddressLine06 = arrAddress(5)
			End If
			' Postcode, telephone and fax are read from inside postaladdress, not directly under
			' AddressInfo.
			If objXml.SelectSingleNode("AddressInfo/postaladdress/postcode") IsNot Nothing Then
				.PostCode = objXml.SelectSingleNode("AddressInfo/postaladdress/postcode").InnerText
			End If
			If objXml.SelectSingleNode("AddressInfo/postaladdress/telephonenumber") IsNot Nothing Then
				.Telephone = objXml.SelectSingleNode("AddressInfo/postaladdress/telephonenumber").InnerText
			End If
			If objXml.SelectSingleNode("AddressInfo/postaladdress/faxnumber") IsNot Nothing Then
				.Fax = objXml.SelectSingleNode("AddressInfo/postaladdress/faxnumber").InnerText
			End If
		End With
		Return retVal
	End Function

#End Region

End Class
