Imports System.Xml.Linq

''' <summary>
''' Class to represent the result of a comparison
''' </summary>
Public Class ComparisonResult

  ''' <summary>
  ''' The comparison XML data
  ''' </summary>
  Public Property ComparisonResultXML As XElement

  ''' <summary>
  ''' The ID of the item the revision was performed on
  ''' </summary>
  Public Property ReportID As String

  ''' <summary>
  ''' The type of report
  ''' </summary>
  Public Property ComparisonType As PerformMilestoneComparisonRequestType

  ''' <summary>
  ''' The error message if an exception occured
  ''' </summary>
  Public Property ErrorMessage As String

  ''' <summary>
  ''' Set to true if the comparison was cancelled
  ''' </summary>
  Public Property Cancelled As Boolean

  ''' <summary>
  ''' The exception if it occured
  ''' </summary>
  Public Property Exception As Exception

End Class
