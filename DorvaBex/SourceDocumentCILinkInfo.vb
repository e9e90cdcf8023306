''' <summary>
''' Links a source document to a classification item by their Guids and carries a nullable
''' modification date. Either linked object is resolved from the parent specification's cache by its
''' computed key. CreateSourceDocumentCILinkInfo takes the specification from the source document
''' and sets both IDs through the property setters, so change notifications fire. Only the ID pair
''' decides equality, hashing and EntityKey; DateModified plays no part.
''' </summary>
Public Class SourceDocumentCILinkInfo
    Inherits QUAVOVEXSpecObject


    Private m_objSourceID As Guid
    Private m_objClassificationItemID As Guid

    Private m_objDateModified As Date?

    Sub New()
        MyBase.New
    End Sub

    Public Property SourceID() As Guid
        Get
            Return m_objSourceID
        End Get
        Set(ByVal Value As Guid)
            If Value <> m_objSourceID Then
                Dim objInitVal As Guid = m_objSourceID
                m_objSourceID = Value
                MyBase.OnPropertyChanged(NameOf(SourceID), objInitVal)
            End If
        End Set
    End Property

    <DebuggerBrowsable(DebuggerBrowsableState.Never)>
    Public ReadOnly Property SourceDocumentLink() As SourceDocument
        Get
            ' Builds the cache key from SourceID, so ParentSpec must be set before this is read.
            Dim intKey As Integer = GetEntityKey(Of SourceDocument)(m_objSourceID)
            Return ParentSpec.CacheAccessor.Read(Of SourceDocument)(intKey)
        End Get
    End Property

    Public Property ClassificationItemID() As Guid
        Get
            Return m_objClassificationItemID
        End Get
        Set(ByVal Value As Guid)
            If Value <> m_objClassificationItemID Then
                Dim objInitVal As Guid = m_objClassificationItemID
                m_objClassificationItemID = Value
                MyBase.OnPropertyChanged(NameOf(ClassificationItemID), objInitVal)
            End If
        End Set
    End Property

    <DebuggerBrowsable(DebuggerBrowsableState.Never)>
    Public ReadOnly Property ClassificationItemLink() As ClassificationItem
        Get
            Dim intKey As Integer = GetEntityKey(Of ClassificationItem)(m_objClassificationItemID)
            Return ParentSpec.CacheAccessor.Read(Of ClassificationItem)(intKey)
        End Get
    End Property

    Public Property DateModified() As Date?
        Get
            Return m_objDateModified
        End Get
        Set(ByVal Value As Date?)
            ' Nullable Equals treats two Nothing values as equal and Nothing against a date as
            ' different, so clearing a set date raises a change.
            If (Not m_objDateModified.Equals(Value)) Then
                Dim objInitVal As Date? = m_objDateModified
                m_objDateModified = Value
                MyBase.OnPropertyChanged(NameOf(DateModified), objInitVal)
            End If
        End Set
    End Property

    Public Shared Function CreateSourceDocumentCILinkInfo(ByVal objClassificationItem As ClassificationItem, ByVal objSourceDocument As SourceDocument) As SourceDocumentCILinkInfo
        Return New SourceDocumentCILinkInfo With {
            .ParentSpec = objSourceDocument.ParentSpec,
        .ClassificationItemID = objClassificationItem.ClassificationItemID,
        .SourceID = objSourceDocument.SourceID
        }
    End Function

    Public Overrides Function Equals(obj As Object) As Boolean
        If Not (obj IsNot Nothing) Then
            Return False
        End If

        If (obj.GetType IsNot Me.GetType) Then
            Return MyBase.Equals(obj)
        End If

        Dim objInfo As SourceDocumentCILinkInfo = DirectCast(obj, SourceDocumentCILinkInfo)
        ' Both IDs must match; two links that differ only in DateModified are equal.
        Return (Object.Equals(Me.ClassificationItemID, objInfo.ClassificationItemID) And Object.Equals(Me.SourceID, objInfo.SourceID))
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' Swapping the IDs between the two fields gives the same hash, and Equals then separates
        ' the two links.
        Return (ClassificationItemID.GetHashCode Xor SourceID.GetHashCode)
    End Function

    Protected Friend Overrides ReadOnly Property EntityKey As Integer
        Get
            ' The classification item ID comes before the source ID in the key string, e.g.
            ' "SourceDocumentCILinkInfo|<item>|<source>".
            Return String.Concat(Me.GetType.Name, "|", ClassificationItemID.ToString, "|", SourceID.ToString()).GetHashCode
        End Get
    End Property
End Class
