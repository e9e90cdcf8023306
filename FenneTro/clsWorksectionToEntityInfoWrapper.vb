' Pairs a work-section navigator node with a list of entity infos so they travel together. The
' constructor stores the given references without copying them, and both properties can be
' replaced later.
Imports ElteNex.QUAVOVEXOnlineService

Public Class clsWorksectionToEntityInfoWrapper

    Private _workSectionInfo As QUAVOVEXNavigatorNodeTag
    Private _entityInfos As List(Of EntityInfo)

    Public Sub New(wsI As QUAVOVEXNavigatorNodeTag, eis As List(Of EntityInfo))
        WorkSectionInfo = wsI
        EntityInfos = eis
    End Sub

    Public Property WorkSectionInfo() As QUAVOVEXNavigatorNodeTag
        Get
            Return _workSectionInfo
        End Get
        Set(value As QUAVOVEXNavigatorNodeTag)
            _workSectionInfo = value
        End Set
    End Property

    ''' <summary>
    ''' The list itself is exposed, so any change a caller makes to it is seen by every holder of
    ''' this wrapper.
    ''' </summary>
    Public Property EntityInfos() As List(Of EntityInfo)
        Get
            Return _entityInfos
        End Get
        Set(value As List(Of EntityInfo))
            _entityInfos = value
        End Set
    End Property


End Class
