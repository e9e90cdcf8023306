' Holds a manufacturer's identity, address and contact details as an object within a
' specification. Text fields are stored HTML-encoded: setters encode, getters decode, and the
' read-only *Encoded properties expose the stored form with only quote entities turned back into
' quote characters. Each setter calls OnPropertyChanged with the previous stored value, and only
' when the new value differs. Identity rests on ManufacturerID alone, which Equals, GetHashCode
' and EntityKey derive from, and which Keywords uses to find link records in the parent spec's
' cache.
Imports QUAVOVEXLogging
Imports System.Web

Public Class Manufacturer
    Inherits QUAVOVEXSpecObject

    ''' <summary>
    ''' Sole identity value: Equals, GetHashCode, EntityKey and the Keywords filter all use it.
    ''' </summary>
    Private m_objManufacturerID As Guid
    Private m_strQUAVOVEXPlusID As String
    ''' <summary>
    ''' Nullable, so "no value" stays distinct from 0.
    ''' </summary>
    Private m_intRPSID As Integer?
    ''' <summary>
    ''' This field and the address, postcode, telephone, fax, URL and email fields below it hold
    ''' HTML-encoded text, because their property setters encode before storing.
    ''' </summary>
    Private m_strManufacturerName As String
    Private m_strAddressLine01 As String
    Private m_strAddressLine02 As String
    Private m_strAddressLine03 As String
    Private m_strAddressLine04 As String
    Private m_strAddressLine05 As String
    Private m_strAddressLine06 As String
    Private m_strPostCode As String
    Private m_strTelephone As String
    Private m_strFax As String
    Private m_strUrl As String
    Private m_strEmail As String
    ''' <summary>
    ''' Kept as a plain Integer and converted to and from ManufacturerTypes by the ManufacturerType
    ''' property; the default 0 maps to Normal, so a new object starts as Normal.
    ''' </summary>
    Private m_intManufacturerType As Integer


    ''' <summary>
    ''' No explicit values, so Normal is 0 and UserEntered is 1; the stored integer depends on this
    ''' numbering.
    ''' </summary>
    Public Enum ManufacturerTypes
        Normal
        UserEntered
    End Enum

#Region "Propreties"
    Public Property ManufacturerID As Guid
        Get
            Return m_objManufacturerID
        End Get
        Set(value As Guid)
            ' Guids compare by value, so assigning the same GUID again raises no change
            ' notification.
            If Not value = m_objManufacturerID Then
                Dim objOldValue = m_objManufacturerID
                m_objManufacturerID = value
                OnPropertyChanged("ManufacturerID", objOldValue)
            End If
        End Set
    End Property
    Public Property QUAVOVEXPlusID As String
        Get
            Return m_strQUAVOVEXPlusID
        End Get
        Set(value As String)
            If Not value = m_strQUAVOVEXPlusID Then
                Dim objOldValue = m_strQUAVOVEXPlusID
                m_strQUAVOVEXPlusID = value
                OnPropertyChanged("QUAVOVEXPlusID", objOldValue)
            End If
        End Set
    End Property
    Public Property RPSID As Integer?
        Get
            Return m_intRPSID
        End Get
        Set(value As Integer?)
            ' Nullable Equals treats two Nothing values as equal and Nothing against 5 as
            ' different, so only a real change notifies.
            If Not m_intRPSID.Equals(value) Then
                Dim objOldValue = m_intRPSID
                m_intRPSID = value
                OnPropertyChanged("RPSID", objOldValue)
            End If
        End Set
    End Property
    Public Property ManufacturerName As String
        Get
            ' Decodes on the way out; for example, a stored "A &amp; B" reads back as "A & B".
            Return HttpUtility.HtmlDecode(m_strManufacturerName)
        End Get
        Set(value As String)
            ' VB string comparison treats Nothing and "" as equal, so setting "" on a never-set
            ' name raises no notification.
            If Not value = m_strManufacturerName Then
                Dim objOldValue = m_strManufacturerName
                ' Encodes before storing; for example, "O'Neil & Co" is kept as "O&#39;Neil &amp;
                ' Co". The old value passed to OnPropertyChanged is the previous encoded form.
                m_strManufacturerName = HttpUtility.HtmlEncode(value)
                OnPropertyChanged("ManufacturerName", objOldValue)
            End If
        End Set
    End Property
    ''' <summary>
    ''' AddressLine01 to AddressLine06, PostCode, Telephone, Fax, Url and Email repeat the
    ''' ManufacturerName pattern: compare, encode on set, notify with the old stored value, decode
    ''' on get.
    ''' </summary>
    Public Property AddressLine01 As String
        Get
            Return HttpUtility.HtmlDecode(m_strAddressLine01)
        End Get
        Set(value As String)
            If Not value = m_strAddressLine01 Then
                Dim objOldValue = m_strAddressLine01
                m_strAddressLine01 = HttpUtility.HtmlEncode(value)
                OnPropertyChanged("AddressLine01", objOldValue)
            End If
        End Set
    End Property
    Public Property AddressLine02 As String
        Get
            Return HttpUtility.HtmlDecode(m_strAddressLine02)
        End Get
        Set(value As String)
            If Not value = m_strAddressLine02 Then
                Dim objOldValue = m_strAddressLine02
                m_strAddressLine02 = HttpUtility.HtmlEncode(value)
                OnPropertyChanged("AddressLine02", objOldValue)
            End If
        End Set
    End Property
    Public Property AddressLine03 As String
        Get
            Return HttpUtility.HtmlDecode(m_strAddressLine03)
        End Get
        Set(value As String)
            If Not value = m_strAddressLine03 Then
                Dim objOldValue = m_strAddressLine03
                m_strAddressLine03 = HttpUtility.HtmlEncode(value)
                OnPropertyChanged("AddressLine03", objOldValue)
            End If
        End Set
    End Property
    Public Property AddressLine04 As String
        Get
            Return HttpUtility.HtmlDecode(m_strAddressLine04)
        End Get
        Set(value As String)
            If Not value = m_strAddressLine04 Then
                Dim objOldValue = m_strAddressLine04
                m_strAddressLine04 = HttpUtility.HtmlEncode(value)
                OnPropertyChanged("AddressLine04", objOldValue)
            End If
        End Set
    End Property
    Public Property AddressLine05 As String
        Get
            Return HttpUtility.HtmlDecode(m_strAddressLine05)
        End Get
        Set(value As String)
            If Not value = m_strAddressLine05 Then
                Dim objOldValue = m_strAddressLine05
                m_strAddressLine05 = HttpUtility.HtmlEncode(value)
                OnPropertyChanged("AddressLine05", objOldValue)
            End If
        End Set
    End Property
    Public Property AddressLine06 As String
        Get
            Return HttpUtility.HtmlDecode(m_strAddressLine06)
        End Get
        Set(value As String)
            If Not value = m_strAddressLine06 Then
                Dim objOldValue = m_strAddressLine06
                m_strAddressLine06 = HttpUtility.HtmlEncode(value)
                OnPropertyChanged("AddressLine06", objOldValue)
            End If
        End Set
    End Property
    Public Property PostCode As String
        Get
            Return HttpUtility.HtmlDecode(m_strPostCode)
        End Get
        Set(value As String)
            If Not value = m_strPostCode Then
                Dim objOldValue = m_strPostCode
                m_strPostCode = HttpUtility.HtmlEncode(value)
                OnPropertyChanged("PostCode", objOldValue)
            End If
        End Set
    End Property
    Public Property Telephone As String
        Get
            Return HttpUtility.HtmlDecode(m_strTelephone)
        End Get
        Set(value As String)
            If Not value = m_strTelephone Then
                Dim objOldValue = m_strTelephone
                m_strTelephone = HttpUtility.HtmlEncode(value)
                OnPropertyChanged("Telephone", objOldValue)
            End If
        End Set
    End Property
    Public Property Fax As String
        Get
            Return HttpUtility.HtmlDecode(m_strFax)
        End Get
        Set(value As String)
            If Not value = m_strFax Then
                Dim objOldValue = m_strFax
                m_strFax = HttpUtility.HtmlEncode(value)
                OnPropertyChanged("Fax", objOldValue)
            End If
        End Set
    End Property
    Public Property Url As String
        Get
            Return HttpUtility.HtmlDecode(m_strUrl)
        End Get
        Set(value As String)
            If Not value = m_strUrl Then
                Dim objOldValue = m_strUrl
                m_strUrl = HttpUtility.HtmlEncode(value)
                OnPropertyChanged("Url", objOldValue)
            End If
        End Set
    End Property
    Public Property Email As String
        Get
            Return HttpUtility.HtmlDecode(m_strEmail)
        End Get
        Set(value As String)
            If Not value = m_strEmail Then
                Dim objOldValue = m_strEmail
                m_strEmail = HttpUtility.HtmlEncode(value)
                OnPropertyChanged("Email", objOldValue)
            End If
        End Set
    End Property

    Public Property ManufacturerType As ManufacturerTypes
        Get
            ' Turns the stored integer into text and parses it back as the enum, so "0" gives
            ' Normal and "1" gives UserEntered. A number with no named member, such as 5, still
            ' parses to an unnamed enum value rather than throwing.
            Return CType([Enum].Parse(GetType(ManufacturerTypes), CStr(Me.m_intManufacturerType)), ManufacturerTypes)
        End Get
        Set(value As ManufacturerTypes)
            ' The enum is compared with the stored integer by its underlying value, so setting the
            ' current type returns early without notifying.
            If value = m_intManufacturerType Then Return

            ' The old value is reported as the raw Integer, not as a ManufacturerTypes value.
            Dim objOldValue As Integer = m_intManufacturerType

            Me.m_intManufacturerType = Convert.ToInt32(value)

            OnPropertyChanged("ManufacturerType", objOldValue)
        End Set
    End Property

    ''' <summary>
    ''' Returns the stored encoded name with only &amp;quot; and &amp;#39; turned back into quotes;
    ''' other entities such as &amp;amp; stay encoded.
    ''' </summary>
    Public ReadOnly Property ManufacturerNameEncoded As String
        Get
            Return RemoveQuotes(m_strManufacturerName)
        End Get
    End Property

    ''' <summary>
    ''' This property and the other *Encoded properties below apply the same RemoveQuotes step to
    ''' their own stored fields.
    ''' </summary>
    Public ReadOnly Property AddressLine01Encoded As String
        Get
            Return RemoveQuotes(m_strAddressLine01)
        End Get
    End Property

    Public ReadOnly Property AddressLine02Encoded As String
        Get
            Return RemoveQuotes(m_strAddressLine02)
        End Get
    End Property

    Public ReadOnly Property AddressLine03Encoded As String
        Get
            Return RemoveQuotes(m_strAddressLine03)
        End Get
    End Property

    Public ReadOnly Property AddressLine04Encoded As String
        Get
            Return RemoveQuotes(m_strAddressLine04)
        End Get
    End Property

    Public ReadOnly Property AddressLine05Encoded As String
        Get
            Return RemoveQuotes(m_strAddressLine05)
        End Get
    End Property

    Public ReadOnly Property AddressLine06Encoded As String
        Get
            Return RemoveQuotes(m_strAddressLine06)
        End Get
    End Property

    Public ReadOnly Property PostCodeEncoded As String
        Get
            Return RemoveQuotes(m_strPostCode)
        End Get
    End Property

    Public ReadOnly Property TelephoneEncoded As String
        Get
            Return RemoveQuotes(m_strTelephone)
        End Get
    End Property

    Public ReadOnly Property FaxEncoded As String
        Get
            Return RemoveQuotes(m_strFax)
        End Get
    End Property

    Public ReadOnly Property UrlEncoded As String
        Get
            Return RemoveQuotes(m_strUrl)
        End Get
    End Property

    Public ReadOnly Property EmailEncoded As String
        Get
            Return RemoveQuotes(m_strEmail)
        End Get
    End Property

    Private Function RemoveQuotes(strProperty As String) As String
        ' For example, "Say &quot;hi&quot; &amp; O&#39;Neil" becomes "Say "hi" &amp; O'Neil".
        ' Replace is called directly on the argument, so the field must hold a string and not
        ' Nothing.
        Return strProperty.Replace("&quot;", """").Replace("&#39;", "'")
    End Function

#End Region

    ''' <summary>
    ''' Sets the IDs through their property setters, so each assignment goes through the
    ''' change-notification path. ParentSpec is assigned last, and the name, address and type fields
    ''' are left at their defaults.
    ''' </summary>
    Public Shared Function CreateManufacturer(objParentSpec As Specification, manufacturerID As Guid, quavovexPlusID As String) As Manufacturer
        Dim objManufacturer As New Manufacturer()

        objManufacturer.ManufacturerID = manufacturerID
        objManufacturer.QUAVOVEXPlusID = quavovexPlusID
        ' Keywords reads through ParentSpec.CacheAccessor, so a manufacturer built here needs a
        ' real specification.
        objManufacturer.ParentSpec = objParentSpec

        Return objManufacturer
    End Function


    Public Overridable Function Keywords() As ManufacturerLinkInfo()
        ' Scans every ManufacturerLinkInfo in the parent spec's cache and keeps those whose
        ' ManufacturerID matches this one; it returns an empty array when none match.
        Return ParentSpec.CacheAccessor.Read(Of ManufacturerLinkInfo)().Where(Function(l) l.ManufacturerID = Me.ManufacturerID).ToArray()
    End Function

    Public Overrides Function Equals(obj As Object) As Boolean
        If obj Is Nothing Then
            Return False
        End If

        ' An object of any other runtime type, subclasses included, falls back to the base class's
        ' equality instead of an ID comparison.
        If Not obj.GetType() Is Me.GetType() Then
            Return MyBase.Equals(obj)
        End If

        Dim c As Manufacturer = DirectCast(obj, Manufacturer)

        ' Within the same type, two manufacturers are equal exactly when their ManufacturerIDs
        ' match, whatever their names or addresses.
        Return Equals(ManufacturerID, c.ManufacturerID)
    End Function
    Public Overrides Function GetHashCode() As Integer
        ' Hashes only the ID, which matches Equals, so equal manufacturers share a hash code.
        Return ManufacturerID.GetHashCode()
    End Function

    Protected Friend Overrides ReadOnly Property EntityKey() As Integer
        Get
            ' Hash of the runtime type name, a pipe and the GUID text, as in
            ' "Manufacturer|<guid>", so the same GUID under another type yields a different key.
            Return (Me.GetType().Name & "|" & Me.ManufacturerID.ToString()).GetHashCode()
        End Get
    End Property

    Overrides Function ToString() As String
        ' Returns the decoded name, so display text shows "&" rather than "&amp;".
        Return ManufacturerName
    End Function
End Class
