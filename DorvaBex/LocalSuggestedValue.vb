' Stores a keyword's suggested values as serialized XML, together with an integer type code from
' LocalSuggestedValueTypes. CreateSuggestedValue turns an XElement into the compact string kept in
' SuggestedValue. SuggestedValuesXML parses that string back into an XElement when it is read.
' EntityKey is derived from the keyword ID alone.
Imports System.Web
Imports System.Xml.Linq

Public Class LocalSuggestedValue
    Inherits QUAVOVEXSpecObject


#Region " Properties "
    ''' <summary>
    ''' svPlain and FromQUAVOVEXPlus are aliases for QUAVOVEXPlus, so all three convert to 1.
    ''' </summary>
    Public Enum LocalSuggestedValueTypes
        User = 0
        QUAVOVEXPlus = 1
        ' Other parts' names.
        svPlain = QUAVOVEXPlus : FromQUAVOVEXPlus = QUAVOVEXPlus
    End Enum

    Private m_objKeywordID As Guid
    Private m_strSuggestedValue As String
    Private m_intType As Nullable(Of Integer)

    Public Property KeywordID() As Guid
        Get
            Return m_objKeywordID
        End Get
        Set(Value As Guid)
            If Not Value = m_objKeywordID Then
                Dim strOldValue As Guid = m_objKeywordID
                m_objKeywordID = Value
                Me.OnPropertyChanged("KeywordID", strOldValue)
            End If
        End Set
    End Property

    Public Property Type() As Nullable(Of Integer)
        Get
            Return m_intType
        End Get
        Set(Value As Nullable(Of Integer))
            If Not m_intType.Equals(Value) Then
                Dim strOldValue As Nullable(Of Integer) = m_intType
                m_intType = Value
                Me.OnPropertyChanged("Type", strOldValue)
            End If
        End Set
    End Property

    Public Property SuggestedValue() As String
        Get
            Return m_strSuggestedValue
        End Get
        Set(Value As String)
            If Not Value = m_strSuggestedValue Then
                Dim strOldValue As String = m_strSuggestedValue
                m_strSuggestedValue = Value
                Me.OnPropertyChanged("SuggestedValue", strOldValue)
            End If
        End Set
    End Property

#End Region

#Region " Constructors "


#End Region

#Region " Methods "


#End Region

#Region " Accessors "

    <System.Diagnostics.DebuggerBrowsable(DebuggerBrowsableState.Never)> Public ReadOnly Property SuggestedValuesXML As XElement
        Get
            Dim objXSuggestedValues As XElement = Nothing
            Try
                ' Null or empty text returns Nothing. Any parse exception is caught and also
                ' yields Nothing, so callers cannot tell empty text from malformed XML.
                If Not String.IsNullOrEmpty(Me.m_strSuggestedValue) Then objXSuggestedValues = XElement.Parse(Me.m_strSuggestedValue, LoadOptions.PreserveWhitespace)
            Catch ex As Exception

            End Try
            Return objXSuggestedValues
        End Get
    End Property

    ''' <summary>
    ''' suggestedValues must not be Nothing. It is saved without indentation, and the enum is stored
    ''' as its integer, so QUAVOVEXPlus becomes 1.
    ''' </summary>
    Public Shared Function CreateSuggestedValue(ByVal objParentSpec As Specification, ByVal keywordID As Guid, type As LocalSuggestedValueTypes, suggestedValues As XElement) As LocalSuggestedValue
        Return New LocalSuggestedValue With {.KeywordID = keywordID,
                                            .Type = CInt(type),
                                            .SuggestedValue = suggestedValues.ToString(SaveOptions.DisableFormatting),
                                            .ParentSpec = objParentSpec
                                        }
    End Function

#End Region

#Region " Overrides "

    Protected Friend Overrides ReadOnly Property EntityKey As Integer
        Get
            ' Only the type name and keyword ID form the key, so two suggested values for the same
            ' keyword share a key whatever their Type.
            Return (Me.GetType().Name & "|" & (m_objKeywordID.ToString)).GetHashCode
        End Get
    End Property

#End Region

End Class
