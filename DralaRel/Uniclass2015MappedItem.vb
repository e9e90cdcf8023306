''' <summary>
''' Holds the Uniclass 2015 mapping contexts for the notation in Target; ToString shows that
''' notation and the mapping count.
''' </summary>
Public Class Uniclass2015MappedItem

    Public Property Mappings As List(Of Uniclass2015MappingContext)
    Public Property Relationship As MappingRelationship
    Public Property Target As String 'QUAVOVEX Notation or Uniclass Notation

    Public Overrides Function ToString() As String
        Return String.Format("{0} : {1} mappings", Target, Mappings.Count)
    End Function

End Class
