' Defines a specification object that represents a classification scheme, and an event-args type
' that carries a sequence of specification objects to prime. Each Classification property setter
' compares the new value with the stored one and calls OnPropertyChanged with the old value only
' when they differ. GetClassificationItems reads every ClassificationItem through the parent
' specification's cache accessor, so ParentSpec must be set before it is called. Equality, hashing
' and EntityKey all derive from ClassificationID. Shared helpers build a classification named
' "CAWS" with fixed metadata and look one up by that name.
Imports QUAVOVEXLogging

#Region "Prime Cache"

Public Class PrimeCacheEventArgs
    Inherits EventArgs

    Private _PrimeItems As IEnumerable(Of QUAVOVEXSpecObject)

    Public Sub New(ByVal items As IEnumerable(Of QUAVOVEXSpecObject))
        ' The reference is stored as given and not enumerated here, so a lazy query runs only when
        ' a consumer reads ItemsToPrime.
        _PrimeItems = items
    End Sub

    Public ReadOnly Property ItemsToPrime As IEnumerable(Of QUAVOVEXSpecObject)
        Get
            Return _PrimeItems
        End Get
    End Property


End Class

#End Region


''' <summary>
''' Top level classification object
''' </summary>
Public Class Classification
    Inherits QUAVOVEXSpecObject

    Private m_objClassificationID As Guid
    Private m_strClassificationName As String
    Private m_strSource As String
    Private m_strEdition As String
    Private m_objEditionDate As Date?
    Private m_objGuidanceID As String

#Region "Constructors"

    Sub New()
        MyBase.New()
    End Sub

    Public Shared Function CreateClassification(ByVal objParent As Specification) As Classification
        ' Each call gets a fresh GUID, so two classifications made here never compare equal, even
        ' when their names match.
        Return New Classification With {.ClassificationID = System.Guid.NewGuid(), .ParentSpec = objParent}
    End Function


#End Region

#Region "Properties"

    Public Property ClassificationID() As Guid
        Get
            Return m_objClassificationID
        End Get
        Set(ByVal Value As Guid)
            ' Assigning the current value raises no change notification.
            If (Not Value = m_objClassificationID) Then
                Dim objOldValue As Guid = m_objClassificationID
                m_objClassificationID = Value
                OnPropertyChanged(NameOf(ClassificationID), objOldValue)
            End If
        End Set
    End Property

    Public Property ClassificationName() As String
        Get
            Return m_strClassificationName
        End Get
        Set(ByVal Value As String)
            ' VB string "=" treats Nothing and "" as equal, so changing between them raises no
            ' notification.
            If (Not Value = m_strClassificationName) Then
                Dim objOldValue As String = m_strClassificationName
                m_strClassificationName = Value
                OnPropertyChanged(NameOf(ClassificationName), objOldValue)
            End If
        End Set
    End Property

    Public Property Source() As String
        Get
            Return m_strSource
        End Get
        Set(ByVal Value As String)
            If (Not Value = m_strSource) Then
                Dim objOldValue As String = m_strSource
                m_strSource = Value
                OnPropertyChanged(NameOf(Source), objOldValue)
            End If
        End Set
    End Property

    Public Property Edition() As String

        Get
            Return m_strEdition
        End Get
        Set(ByVal Value As String)
            If (Not Value = m_strEdition) Then
                Dim oldValue As String = m_strEdition
                m_strEdition = Value
                OnPropertyChanged(NameOf(Edition), oldValue)
            End If
        End Set
    End Property

    Public Property EditionDate() As Date?
        Get
            Return m_objEditionDate
        End Get
        Set(ByVal Value As Date?)
            ' Uses Equals rather than "=" because "=" on Date? yields Nothing when either side is
            ' Nothing, which would hide changes to or from Nothing.
            If (Not m_objEditionDate.Equals(Value)) Then
                Dim objOldValue As Date? = m_objEditionDate
                m_objEditionDate = Value
                OnPropertyChanged(NameOf(EditionDate), objOldValue)
            End If
        End Set
    End Property

    Public Property GuidanceID As String
        Get
            Return m_objGuidanceID
        End Get
        Set(value As String)
            If (Not value = m_objGuidanceID) Then
                Dim objOldValue As String = m_objGuidanceID
                m_objGuidanceID = value
                OnPropertyChanged(NameOf(GuidanceID), objOldValue)
            End If
        End Set
    End Property

#End Region

#Region "Methods"

    Public Function GetClassificationItems() As ClassificationItem()
        ' Reads every cached ClassificationItem and filters in memory, keeping only items that are
        ' not excluded and whose ClassificationID matches this one; fails if ParentSpec is
        ' Nothing.
        Dim colItems = From ci As ClassificationItem In ParentSpec.CacheAccessor.Read(Of ClassificationItem)()
            Where ((Not ci.Excluded) AndAlso (ci.ClassificationID = Me.ClassificationID))
            Select ci

        ' Materialises the query, giving an empty array when nothing matches.
        Return colItems.ToArray()
    End Function

#End Region

#Region "Overridable Methods"
    ''' <summary>
    ''' A hashed value derived from the object key's name and it's Guid value as a string [or it's Name.Guid.ToString().GetHashCode()].
    ''' </summary>
    Protected Friend Overrides ReadOnly Property EntityKey As Integer
        Get
            ' Hashes the text "Classification|" followed by the GUID string; String.GetHashCode is
            ' not guaranteed stable across processes, so the key should not be persisted.
            Return String.Concat(Me.GetType().Name, "|", Me.ClassificationID.ToString()).GetHashCode

        End Get
    End Property


    Public Overrides Function Equals(ByVal obj As Object) As Boolean

        If (obj Is Nothing) Then
            Return False
        End If
        'Get the same type or not?
        If obj.GetType IsNot Me.GetType Then
            ' A different runtime type, including a subclass, falls back to base equality.
            Return MyBase.Equals(obj)
        End If
        'Have to compare values.
        Dim objClassification As Classification = CType(obj, Classification)

        ' Compares the boxed Guids by value.
        Return Object.Equals(Me.ClassificationID, objClassification.ClassificationID)
    End Function

    Public Overloads Overrides Function GetHashCode() As Integer
        ' Matches Equals, so classifications with equal IDs hash alike.
        Return Me.ClassificationID.GetHashCode
    End Function

#End Region

#Region "CAWSClassifications"

    ''' <summary>
    ''' Get the CAWSClassification from the cache
    ''' </summary>
    Public Shared Function GetCAWSClassification(ByVal objSpecification As Specification) As Classification
        Dim agg = objSpecification.GetClassifications()
        ' First throws InvalidOperationException when no classification is named "CAWS". With
        ' duplicates, whichever comes first from GetClassifications is returned.
        Return agg.Where(Function(c) c.ClassificationName = "CAWS").First()
    End Function

    ''' <summary>
    ''' Creates CAWSClassification and associated ClassificationItems
    ''' </summary>
    Public Shared Function CreateCAWSClassification(ByVal objSpecification As Specification) As Classification
        ' Each call yields a new ID, so calling twice produces two distinct CAWS classifications.
        Dim objParentClassification As Classification = Classification.CreateClassification(objSpecification)
        objParentClassification.ClassificationName = "CAWS"
        objParentClassification.Edition = "2nd Edition"
        objParentClassification.EditionDate = New DateTime(1998, 3, 8)
        ' The field is already Nothing on a new object, so this assignment raises no notification.
        objParentClassification.GuidanceID = Nothing
        objParentClassification.Source = "Construction Project Information Committee (CPIC)"
        objParentClassification.ParentSpec = objSpecification

        Return objParentClassification

    End Function


#End Region

End Class
