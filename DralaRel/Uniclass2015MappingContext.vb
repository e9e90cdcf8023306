''' <summary>
''' Holds a Uniclass 2015 notation and title; ToString yields "Title : Notation".
''' </summary>
Public Class Uniclass2015MappingContext
  Public Property Notation() As String
  Public Property Title() As String

  Public Overrides Function ToString() As String
    Return String.Format("{0} : {1}", Title, Notation)
  End Function
End Class
