''' <summary>
''' Holds one shared table of named string values, seeded with six title keys set to empty strings.
''' Reset, or any construction, replaces the shared instance and table, discarding earlier values;
''' SetValue and GetValue act on the table directly, so one instance must exist first.
''' </summary>
Friend Class AutosDictionary
    ' Singleton class that manages the autos definition that will be used for the current document
    Public Shared ReadOnly Property SharedManager() As AutosDictionary
        Get
            Return m_objSharedManager
        End Get
    End Property

    Friend Shared Sub Reset()
        m_objSharedManager = New AutosDictionary
    End Sub

    Friend Sub New()
        m_objSharedManager = Me
        m_AutosDict = New Dictionary(Of String, String)
        SetDefaultsAutos()
    End Sub

    Private Sub SetDefaultsAutos()
        m_AutosDict.Add("SpecTitle", "")
        m_AutosDict.Add("ReportTitle", "")
        m_AutosDict.Add("ChapterTitle", "")
        m_AutosDict.Add("GroupTitle", "")
        m_AutosDict.Add("SectionTitle", "")
        m_AutosDict.Add("AppendixTitle", "")
    End Sub

    ''' <summary>
    ''' Adds the key or overwrites its value; keys compare case-sensitively.
    ''' </summary>
    Friend Shared Sub SetValue(strID As String, strValue As String)
        If m_AutosDict.ContainsKey(strID) Then
            m_AutosDict(strID) = strValue
        Else
            m_AutosDict.Add(strID, strValue)
        End If
    End Sub

    Friend Shared Function GetValue(strID As String) As String
        If m_AutosDict.ContainsKey(strID) Then
            Return m_AutosDict.Item(strID)
        Else
            ' Unknown keys read as empty, the same as an unset default title.
            Return ""
        End If
    End Function

    Private Shared m_objSharedManager As AutosDictionary
    Private Shared m_AutosDict As Dictionary(Of String, String)
End Class
