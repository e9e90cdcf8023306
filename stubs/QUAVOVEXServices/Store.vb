' Stand-in for the program's servers (not the maker's service): what the clients send (office masters and their drafts,
' tags, office values, user notes, error reports, manufacturer and product stats, locks), kept so that later requests read it back. With --store DIR
' it is written to DIR/store.xml after each change and read again at start; otherwise it lives as long as the process.
Imports System.Runtime.Serialization
Imports ElteNex.QUAVOVEXOnlineService

Namespace Global.QUAVOVEXServices

    <DataContract(Name:="StandInStore", [Namespace]:="urn:quavovex-services-stand-in")>
    Public Class StoreData
        <DataMember> Public Published As New List(Of OfficeMasterInfoCompressed)
        <DataMember> Public Drafts As New List(Of OfficeMasterInfoCompressed)
        <DataMember> Public Links As New List(Of OfficeMasterLinkInfo)
        <DataMember> Public Tags As New List(Of OfficeMasterTagInfo)
        <DataMember> Public OfficeValues As New List(Of clsOfficeValue)
        <DataMember> Public OfficeValuesInUse As New Dictionary(Of String, String)
        <DataMember> Public UserNotes As New List(Of clsUserGuidanceComment)
        <DataMember> Public ErrorReports As New List(Of ErrorReportDoc)
        <DataMember> Public ManufacturerStats As New List(Of ManufacturerStat)
        <DataMember> Public LastChange As Date = Date.Now
    End Class

    ''' <summary>A stat the QUAVOVEX Plus client sends (LogManufacturerStat), as it is sent.</summary>
    <DataContract([Namespace]:="urn:quavovex-services-stand-in")>
    Public Class ManufacturerStat
        <DataMember> Public UniqueIdentifier As String
        <DataMember> Public Ris As Integer
        <DataMember> Public PageType As String
        <DataMember> Public Token As String
    End Class

    Public Module Store

        Private _file As String
        Public Property Data As New StoreData
        Public ReadOnly Lock As New Object

        Public Sub Open(storeDir As String)
            If storeDir Is Nothing Then Return
            Directory.CreateDirectory(storeDir)
            _file = Path.Combine(storeDir, "store.xml")
            If File.Exists(_file) Then
                Using s = File.OpenRead(_file)
                    Data = CType(New DataContractSerializer(GetType(StoreData)).ReadObject(s), StoreData)
                End Using
            End If
        End Sub

        ''' <summary>Runs a change under the lock, stamps it and writes the store out.</summary>
        Public Function Change(Of T)(work As Func(Of StoreData, T)) As T
            SyncLock Lock
                Dim result = work(Data)
                Data.LastChange = Date.Now
                If _file IsNot Nothing Then
                    Using s = File.Create(_file)
                        Call New DataContractSerializer(GetType(StoreData)).WriteObject(s, Data)
                    End Using
                End If
                Return result
            End SyncLock
        End Function

        Public Function Read(Of T)(work As Func(Of StoreData, T)) As T
            SyncLock Lock
                Return work(Data)
            End SyncLock
        End Function

    End Module

End Namespace
