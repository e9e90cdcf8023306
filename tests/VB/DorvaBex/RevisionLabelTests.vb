Imports DorvaBex

''' <summary>Revision labels: a snapshot of each system's content, kept under a label.</summary>
<Collection("DorvaBex job files")>
Public Class RevisionLabelTests
    Inherits JobTestBase

    <Fact>
    Public Sub ALabelKeepsTheSnapshotOfEachSystemAndItsLaterEdits()
        Dim spec = NewJob()
        AddSystemWithClause(spec)
        spec.SaveListManager.SaveAll(Nothing)
        Dim system As SystemEntity = spec.GetSystems().Single()

        Dim label = DorvaBex.Label.CreateLabel(spec)
        label.Label = "Issued for tender"
        label.Prefix = "T1"
        label.DateCreated = Date.Now
        Dim link = LabelLinkInfo.CreateLabelLinkInfo(system, label)
        ' The snapshot is the system's revision XML taken at this point and kept as text in the
        ' link's BodyXML; the last assertion reads the system's Ttl back out of it.
        link.BodyXML = system.GetSystemXMLForRevision().Root.ToString()
        link.Identifier = "A"
        link.Add()
        label.Add()
        spec.SaveListManager.SaveAll(Nothing)
        link.Identifier = "B"
        link.Update()
        ' Identifier goes from A to B after the first save and is saved again, so the check for B
        ' shows that an update to an existing link is written.
        spec.SaveListManager.SaveAll(Nothing)

        Dim reopened = Reopen(spec)
        Dim readBack = reopened.GetAllRevisionLabels().Single()
        Assert.Equal("Issued for tender", readBack.Label)
        ' The label's links are primed into the cache before Entities is read.
        reopened.CacheAccessor.PrimeCacheForLabel(readBack)
        Dim readLink = readBack.Entities().Single()
        Assert.Equal(system.EntityID, readLink.EntityID)
        Assert.Equal("B", readLink.Identifier)
        Assert.Equal("Roof system", XElement.Parse(readLink.BodyXML)...<Ttl>.First().Value)
        reopened.Close()
    End Sub

End Class
