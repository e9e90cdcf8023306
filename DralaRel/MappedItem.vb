Imports System.Runtime.Serialization

''' <summary>
''' QUAVOVEX to Uniclass 2015 CAWS coding mapping
''' </summary>
Public Class MappedItem
    Public Property QUAVOVEXCode As String
    Public Property UniClass2015Codes As List(Of String)

    Public Property ExceptionMessage As Short
    ''' <summary>
    ''' Values run 0 to 3 rather than powers of two, so compare with =. UnregonisedQUAVOVEXCode (3)
    ''' equals OneToMany Or NoMappingForValidQUAVOVEXCode.
    ''' </summary>
    <DataContract(), Flags()> Public Enum MappingException As Integer
        <DataMember> OneToOne = 0
        <DataMember> OneToMany = 1
        <DataMember> NoMappingForValidQUAVOVEXCode = 2
        <DataMember> UnregonisedQUAVOVEXCode = 3
    End Enum

End Class
