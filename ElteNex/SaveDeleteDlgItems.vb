' Holds one row of the save/delete dialog: the identity, display fields and last-modified details
' of a child item, plus those of a parent entity when one is given. Constructors fill the fields
' from an Entity with or without a parent, a ClassificationItem, a plain name and type, or a
' checkout item. Each constructor logs any exception instead of throwing, so a failure leaves only
' the fields set before it. Private helpers split notations into a notation part and a number,
' format dates and suffixes, and map entity, classification and CLR types onto the nested
' ListItemTypes enum.
Imports DorvaBex
Imports SelmeLia
Imports QUAVOVEXLogging

Public Class SaveDeleteDlgItems

    '-------------------------------------------------
    '  Child values
    '-------------------------------------------------
    Public ChildID As System.Guid
    Public ChildNotation As String
    Public ChildType As String
    ''' <summary>
    ''' Set only by the name-and-type constructor; the others leave it Nothing.
    ''' </summary>
    Public ObjectType As Type
    Public ListItemType As ListItemTypes
    Public ChildName As String
    Public ChildNumber As Integer
    Public ChildSuffix As String
    ''' <summary>
    ''' Holds formatted text from GetDate, not a Date value.
    ''' </summary>
    Public ChildLastModifiedDate As String
    ''' <summary>
    ''' A non-empty user passed to a constructor replaces the item's own last-modified user here.
    ''' </summary>
    Public ChildLastModifiedUserId As String
    ''' <summary>
    ''' Starts as an empty list, so it is never Nothing for the constructors that don't fill it.
    ''' </summary>
    Public ChildOfficeMasterTags As New List(Of String)
    Public ChildIsOM As Boolean

    '-------------------------------------------------
    '  Parent values
    '-------------------------------------------------
    Public ParentID As System.Guid
    Public ParentName As String
    Public ParentNotation As String
    Public ParentNumber As Integer
    Public ParentType As String
    Public ParentSuffix As String
    Public ParentLastModifiedDate As String
    Public ParentLastModifiedUserId As String


    ''' <summary>
    ''' Chains to the single-entity constructor with the child's own LastModifiedUserID as the user,
    ''' so the child fields are filled first. A Nothing parent leaves the parent fields at
    ''' Guid.Empty, Nothing and 0.
    ''' </summary>
    Public Sub New(child As Entity, parent As Entity)
        Me.New(child, child.LastModifiedUserID)

        Try
            If parent Is Nothing Then
                Exit Sub
            End If


            ParentID = parent.EntityID
            ' A blank title is stored as a single space rather than an empty string, and the same
            ' holds for type and user below.
            ParentName = If(String.IsNullOrEmpty(parent.Title), " ", parent.Title)
            ParentNotation = GetNotation(parent)
            ParentNumber = GetNumber(parent)
            ' DisplaySuffix is only tested for emptiness; the stored value comes from
            ' TypeIdentifierFromSuffix.
            ParentSuffix = If(String.IsNullOrEmpty(parent.DisplaySuffix), String.Empty, parent.TypeIdentifierFromSuffix)
            ParentType = If(String.IsNullOrEmpty(parent.Type), " ", parent.Type)
            ParentLastModifiedDate = GetDate(parent.LastModifiedDate)
            ParentLastModifiedUserId = If(String.IsNullOrEmpty(parent.LastModifiedUserID), " ", parent.LastModifiedUserID)

        Catch ex As Exception
            Logging.WriteLogEntry(ex)
        End Try

    End Sub


    'constructor for an entity without an entity parent
    Public Sub New(child As Entity, Optional user As String = Nothing)

        Try
            'child
            ChildID = child.EntityID
            ChildName = If(String.IsNullOrEmpty(child.Title), " ", child.Title)
            ChildSuffix = If(String.IsNullOrEmpty(child.DisplaySuffix), String.Empty, child.TypeIdentifierFromSuffix)
            ChildNumber = GetNumber(child)
            ChildNotation = GetNotation(child)
            ChildType = If(String.IsNullOrEmpty(child.Type), " ", child.Type)
            ChildLastModifiedDate = GetDate(child.LastModifiedDate)
            ChildLastModifiedUserId = If(String.IsNullOrEmpty(child.LastModifiedUserID), " ", child.LastModifiedUserID)

            'List and object type to be displayed and/or work on in dialog box
            ListItemType = ConvertToListItemType(child.Type)

            ' The tags are the names of the child's reports whose type is AutoInsertCommentsPrint.
            ChildOfficeMasterTags = child.GetReports.Where(Function(r) r.ReportEnum = Report.enumReportTypes.AutoInsertCommentsPrint).Select(Function(r) r.ReportName).ToList
            ChildIsOM = child.OfficeMasterID.HasValue
            ' The OfficeMaster type overrides the mapping from the entity type whenever an
            ' OfficeMasterID is present.
            If ChildIsOM Then ListItemType = ListItemTypes.OfficeMaster

            'The child LMU is superseded by the multiuser informed lmu if different
            If Not String.IsNullOrEmpty(user) Then
                ChildLastModifiedUserId = user
            End If

        Catch ex As Exception
            Logging.WriteLogEntry(ex)
        End Try

    End Sub

  
    'override when object is a ClassificationItem
    Public Sub New(classificationItem As ClassificationItem, Optional user As String = Nothing)

        Try
            'child
            ChildID = classificationItem.ClassificationItemID
            ChildName = If(String.IsNullOrEmpty(classificationItem.Title), " ", classificationItem.Title)
            ' Notation is copied as-is, and no number or suffix is derived for classification
            ' items.
            ChildNotation = classificationItem.FormatedNotation
            ChildType = If(String.IsNullOrEmpty(classificationItem.Type), " ", classificationItem.Type)

            'List and object type to be displayed and/or work on in dialog box
            ListItemType = ConvertToListItemType(classificationItem.Type)
            ChildLastModifiedUserId = If(String.IsNullOrEmpty(classificationItem.LastModifiedUserId), " ", classificationItem.LastModifiedUserId)
            ChildLastModifiedDate = GetDate(classificationItem.LastModifiedDate)

            'The child LMU is superseded by the multiuser informed lmu if different
            If Not String.IsNullOrEmpty(user) Then
                ChildLastModifiedUserId = user
            End If

        Catch ex As Exception
            Logging.WriteLogEntry(ex)
        End Try

    End Sub
    'general constructor when there is no child or parent
    Public Sub New(name As String, type As Type, Optional user As String = Nothing)
        Try
            ChildName = name
            ObjectType = type
            ListItemType = ConvertToListItemType(type)
            If Not String.IsNullOrEmpty(user) Then
                ChildLastModifiedUserId = user
            End If

        Catch ex As Exception
            Logging.WriteLogEntry(ex)
        End Try

    End Sub
    'constructor from a checkout item
    Public Sub New(spec As Specification, checkout As ICheckoutItem)

        Try
            ' A Nothing tuple or empty parts give empty strings, while notation and number come
            ' from fixed positions in checkout.Notation.
            Dim details As Tuple(Of String, String) = Entity.GetEntityTitle(spec, checkout.ID)
            ChildName = If(details Is Nothing OrElse String.IsNullOrEmpty(details.Item1), "", details.Item1)
            ChildSuffix = If(details Is Nothing OrElse String.IsNullOrEmpty(details.Item2), "", FormatSuffix(details.Item2))
            ChildNotation = GetNotation(checkout.Notation)
            ChildNumber = GetNumber(checkout.Notation)
            ChildLastModifiedUserId = If(String.IsNullOrEmpty(checkout.User), " ", checkout.User)

        Catch ex As Exception
            Logging.WriteLogEntry(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the part of CAWSNotation before the first slash, so "X/5" gives "X". A Nothing
    ''' entity, a Nothing notation or any exception gives an empty string.
    ''' </summary>
    Private Function GetNotation(ent As Entity) As String
        GetNotation = ""
        Try
            If ent Is Nothing Then Exit Function
            If ent.CAWSNotation Is Nothing Then Exit Function
            Dim cawsNotation() As String = ent.CAWSNotation.Split("/")
            If cawsNotation(0) IsNot Nothing Then GetNotation = cawsNotation(0)
        Catch ex As Exception
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Takes the first eight characters and changes underscores to hyphens, so "AB_CD_EF12" gives
    ''' "AB-CD-EF". Anything shorter than eight characters gives an empty string.
    ''' </summary>
    Private Function GetNotation(notation As String) As String
        GetNotation = String.Empty
        If Not String.IsNullOrEmpty(notation) AndAlso notation.Length >= 8 Then
            GetNotation = notation.Substring(0, 8)
            GetNotation = GetNotation.Replace("_", "-")
        End If
    End Function

    ''' <summary>
    ''' Strips non-digits from the text after the first eight characters and parses the rest, so
    ''' "AB_CD_EF12a" gives 12. Exactly eight characters, no digits, or a value too large for
    ''' Integer all give 0.
    ''' </summary>
    Private Function GetNumber(notation As String) As Integer
        GetNumber = 0
        If Not String.IsNullOrEmpty(notation) AndAlso notation.Length >= 8 Then
            Dim number As String = notation.Substring(8, notation.Length - 8)
            If Not String.IsNullOrEmpty(number) Then
                number = System.Text.RegularExpressions.Regex.Replace(number, "[^\d]", "")
                If Not Integer.TryParse(number, GetNumber) Then Return 0
            End If
        End If
    End Function

    ''' <summary>
    ''' Converts the segment after the first slash implicitly to Integer. A notation with no slash
    ''' raises an index error, and a non-numeric segment raises a cast error. Both are caught,
    ''' leaving 0.
    ''' </summary>
    Private Function GetNumber(ent As Entity) As Integer
        GetNumber = 0
        Try
            If ent Is Nothing Then Exit Function
            If ent.CAWSNotation Is Nothing Then Exit Function
            Dim cawsNotation() As String = ent.CAWSNotation.Split("/")
            If cawsNotation(1) IsNot Nothing Then GetNumber = cawsNotation(1)
        Catch ex As Exception
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Nothing gives an empty string. A value gives the short date and short time in the current
    ''' culture, joined by one space.
    ''' </summary>
    Private Function GetDate(aDate As Date?) As String
        If aDate IsNot Nothing Then
            GetDate = String.Empty
            If aDate.HasValue Then GetDate = aDate.Value.ToShortDateString & " " & aDate.Value.ToShortTimeString
        Else
            GetDate = ""
        End If
    End Function

    ''' <summary>
    ''' Returns the last space-separated word, so "Type 3" gives "3". Blank or whitespace-only input
    ''' gives an empty string.
    ''' </summary>
    Private Function FormatSuffix(ByVal suffix As String) As String

        Dim CSIType As String = suffix

        If String.IsNullOrWhiteSpace(CSIType) Then
            Return String.Empty
        End If

        If CSIType.ToLower.Contains("type ") Then
            Return CSIType.Split(" ").LastOrDefault
        Else
            CSIType = CSIType.Trim()
            'get the last one in the space-delimited list in case more than one type is specified
            Return CSIType.Split(" ").LastOrDefault
        End If

    End Function

    ''' <summary>
    ''' Section maps to SystemEntity. A value not listed falls out of the Select and returns the
    ''' enum's default, JobDetails.
    ''' </summary>
    Private Function ConvertToListItemType(type As Entity.enumEntityType) As ListItemTypes
        Select Case type
            Case Entity.enumEntityType.Execution
                Return ListItemTypes.Execution
            Case Entity.enumEntityType.Fabrication
                Return ListItemTypes.Fabrication
            Case Entity.enumEntityType.FacilitiesManagement
                Return ListItemTypes.FacilitiesManagement
            Case Entity.enumEntityType.Generic
                Return ListItemTypes.Generic
            Case Entity.enumEntityType.ManufacturerProduct
                Return ListItemTypes.ManufacturerProduct
            Case Entity.enumEntityType.Preliminary
                Return ListItemTypes.Preliminary
            Case Entity.enumEntityType.SystemCompletion
                Return ListItemTypes.SystemCompletion
            Case Entity.enumEntityType.Section
                Return ListItemTypes.SystemEntity
            Case Entity.enumEntityType.SystemPerformance
                Return ListItemTypes.SystemPerformance
        End Select
    End Function

    ''' <summary>
    ''' Any other classification type also returns the default, JobDetails.
    ''' </summary>
    Private Function ConvertToListItemType(type As ClassificationItem.ClassificationItemType) As ListItemTypes
        Select Case type
            Case ClassificationItem.ClassificationItemType.ContractSpecific
                Return ListItemTypes.ContractSpecificClassificationItem
            Case ClassificationItem.ClassificationItemType.QUAVOVEX
                Return ListItemTypes.ClassificationItem
        End Select
    End Function

    ''' <summary>
    ''' Matches exact types only, so a subclass of a listed type is not matched and returns
    ''' JobDetails.
    ''' </summary>
    Private Function ConvertToListItemType(type As Type) As ListItemTypes
        Select Case type
            Case GetType(JobDetails)
                Return ListItemTypes.JobDetails
            Case GetType(DrawingAndDocumentViewModel)
                Return ListItemTypes.Documents
            Case GetType(SpaceViewModel)
                Return ListItemTypes.SpaceViewModel
            Case GetType(Specification)
                Return ListItemTypes.Specification
            Case GetType(SystemEntity)
                Return ListItemTypes.SystemEntity
            Case GetType(Schedule)
                Return ListItemTypes.Schedule
            Case GetType(ClassificationItem)
                Return ListItemTypes.ClassificationItem
        End Select
    End Function


    ''' <summary>
    ''' JobDetails is the value 0, so it is what the ConvertToListItemType overloads return when
    ''' nothing matches.
    ''' </summary>
    Public Enum ListItemTypes
        JobDetails
        Documents
        SpaceViewModel
        Specification
        SystemEntity
        Schedule
        ClassificationItem
        ContractSpecificClassificationItem
        SystemPerformance
        ManufacturerProduct
        Fabrication
        Execution
        SystemCompletion
        FacilitiesManagement
        Preliminary
        Generic
        OfficeMaster
        ' A note on a system (014's milestone comparison looks for it).
        Note
    End Enum

End Class
