Imports DorvaBex
Imports NorleZo
Imports QuataLix

Namespace QuataLixTests

    ''' <summary>A job with a system and its clause (JobTestBase), a schedule of the clause, and the licence the editors open with.</summary>
    Public MustInherit Class EditorTestBase
        Inherits JobTestBase

        Protected ReadOnly _licence As New LicenceInfo With {.TechnicalContent = -1}

        Public Sub New()
            ' As after sign-in: the user's permissions are known.
            PermissionsManager.SharedManager.SetDefaultPermissions()
        End Sub

        Protected Function LoadedSystem(spec As Specification) As SystemEntity
            Dim system As SystemEntity = spec.GetSystems().Single()
            spec.CacheAccessor.LoadEntityIntoCache(CType(system, Entity))
            Return system
        End Function

        Protected Shared Function ScheduleOf(spec As Specification, clause As Entity) As Schedule
            ' A schedule's columns are its clauses' items by their content ids.
            For Each kw In clause.GetKeywords().Where(Function(k) k.QUAVOVEXKeywordID Is Nothing)
                kw.QUAVOVEXKeywordID = "KW_" & kw.KeywordName
            Next
            Dim objSchedule = Schedule.CreateSchedule(spec, Schedule.ScheduleTypes.Product)
            objSchedule.Title = "Door schedule"
            objSchedule.Add(False, Nothing, SaveListItemType.Structural)
            ScheduleLinkInfo.CreateScheduleLinkInfo(clause, objSchedule).Add(False, Nothing, SaveListItemType.Structural)
            Return objSchedule
        End Function

        ''' <summary>The HTML that the editor page shows for an item, through the part's manager and translator.</summary>
        Protected Function PageHtml(editorType As ucSpecificationEditor.EditorTypes, reader As Xml.XmlReader) As String
            Using translator As New clsTranslator(editorType)
                Return translator.convertXMLtoHTML(reader, -1, False, _licence.TechnicalContent, False)
            End Using
        End Function

    End Class

End Namespace
