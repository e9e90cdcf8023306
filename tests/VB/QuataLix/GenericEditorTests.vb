Imports DorvaBex
Imports ElteNex.Enums.modEnum
Imports QuataLix

Namespace QuataLixTests

    ''' <summary>The project-details editor (ucGenericEditor): each kind of details read into its page and an edit written back.</summary>
    <Collection("DorvaBex job files")>
    Public Class GenericEditorTests
        Inherits EditorTestBase

        ''' <summary>
        ''' Renders one kind of project details through a translator made for that kind. Technical
        ''' content is passed as 0 here, unlike PageHtml, which passes the licence's value.
        ''' </summary>
        Private Function DetailsHtml(kind As ProjectDetailEditorTypes, reader As Xml.XmlReader) As String
            Using translator As New clsTranslator(ucSpecificationEditor.EditorTypes.ProjectDetails, kind)
                Return translator.convertXMLtoHTML(reader, -1, False, 0, False)
            End Using
        End Function

        ''' <summary>What the page hands on when the value cell KWVal_&lt;id&gt; is edited.</summary>
        Private Shared Function Edit(om As clsOMManger, id As String, text As String) As Boolean
            ' Only GUID and innerText carry anything. The GUID is the cell id without its KWVal_
            ' prefix: a section name followed by ids, parted by |. Callers do not check the
            ' result.
            Return om.EditorItemUpdated("KeywordValue", New Hashtable From {{"GUID", id}, {"EntID", ""}, {"innerText", text}, {"data", Nothing}})
        End Function

        <Fact>
        Public Sub EachKindOfProjectDetailsIsShownInItsPageAndAnEditIsWrittenToTheJob()
            Dim spec = NewJob()
            Dim om As New clsOMManger(New Windows.Forms.Panel(), _licence)
            ' InitForGeneralDetailsEditor binds the manager to this job, and each reader and edit
            ' below goes through it.
            om.InitForGeneralDetailsEditor(spec)

            Assert.Contains("id=""KWVal_GenDet|1|Title""", DetailsHtml(ProjectDetailEditorTypes.JobDetails, om.GetJobDetailsXMLReader(False)))
            Edit(om, "GenDet|1|Title", "Renamed job")
            Assert.Equal("Renamed job", spec.JobDetails.Title)

            ' AddNewDocument returns the new record's element. Its id attribute is a Guid string,
            ' used in the cell id and parsed to find the record in the job.
            Dim docId = om.AddNewDocument().Attribute("id").Value
            Assert.Contains("id=""KWVal_DrawAndDoc|" & docId & "|ttl""", DetailsHtml(ProjectDetailEditorTypes.DrawingsAndDocuments, om.GetDrawingsAndDocumentsXMLReader(False)))
            Edit(om, "DrawAndDoc|" & docId & "|ttl", "Ground floor plan")
            Assert.Equal("Ground floor plan", spec.GetDrawingsAndDocument(Guid.Parse(docId)).Title)

            Dim spaceId = om.AddNewSpace().Attribute("id").Value
            Assert.Contains("id=""KWVal_Spaces|" & spaceId & "|title""", DetailsHtml(ProjectDetailEditorTypes.Spaces, om.GetSpacesXMLReader(False)))
            Edit(om, "Spaces|" & spaceId & "|title", "Kitchen")
            Assert.Equal("Kitchen", spec.GetSpace(Guid.Parse(spaceId)).Title)

            ' Contract details are held as XML, one Pr per property, with its name in PrN and its
            ' value in PrV. The client's value starts empty.
            spec.ContractInfo = "<Contract><Pr id=""CSName""><PrN><Txt>Contract</Txt></PrN><PrV><Txt>Minor works</Txt></PrV></Pr>" &
                                "<Pr id=""CSClient""><PrN><Txt>Client</Txt></PrN><PrV><Txt></Txt></PrV></Pr></Contract>"
            Assert.Contains("id=""KWVal_ContractSelection|CSClient""", DetailsHtml(ProjectDetailEditorTypes.ContractInfo, om.GetContractInfoXMLReader(False)))
            Edit(om, "ContractSelection|CSClient", "Employer Ltd")
            Dim contract = XElement.Parse(spec.ContractInfo)
            ' The edit replaces the client's value text in place.
            Assert.Equal("Employer Ltd", contract.Elements("Pr").Single(Function(p) p.@id = "CSClient").<PrV>.<Txt>.Value)
            ' Any contract property but the form of contract clears the contract's name.
            Assert.Equal("", contract.Elements("Pr").Single(Function(p) p.@id = "CSName").<PrV>.<Txt>.Value)
            spec.Close()
        End Sub

    End Class

End Namespace
