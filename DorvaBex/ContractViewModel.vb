' Keeps a single shared view model over a specification's contract data and turns it into an XML
' page document. Instance builds the object on its first call and returns that same object on
' every later call, whatever specification is passed, until RemoveInstance clears it. GetXML first
' refreshes the check-out user, machine and time from the specification's CheckedOut flag. It then
' wraps the parsed contract XML with a PInf header that carries those values. The ICheckOutable
' properties store a new value only when it differs from the current one.
Imports QUAVOVEXSpecificationUtil
Imports SelmeLia

Public Class ContractViewModel
    Inherits QUAVOVEXSpecObject
    Implements ICheckOutable

    ''' <summary>
    ''' Shared by all callers, so it outlives any one specification until RemoveInstance sets it
    ''' back to Nothing.
    ''' </summary>
    Private Shared _instance As ContractViewModel = Nothing 'new singleton instance.

    Public Shared Function Instance(ByVal specification As Specification) As ContractViewModel
        If _instance Is Nothing Then
            _instance = New ContractViewModel(specification)
        End If
        Return _instance
    End Function

    Public Shared Sub RemoveInstance()

        _instance = Nothing

    End Sub
    ''' <summary>
    ''' Private, so the only way to get an object is through Instance.
    ''' </summary>
    Private Sub New(ByVal specification As Specification)
        Me.ParentSpec = specification
    End Sub
    Public ReadOnly Property ContractInfo As String
        Get
            ' Read through on every access with no caching, so GetXML always parses the
            ' specification's current text.
            Return Me.ParentSpec.ContractInfo
        End Get
    End Property

    Protected Friend Overrides ReadOnly Property EntityKey As Integer
        Get
            ' Equal editor ids give equal keys; an id of 7, for example, hashes the string
            ' "ProjectDetails7".
            Return ("ProjectDetails" & Me.ParentSpec.ContractsEditorId.ToString).GetHashCode
        End Get
    End Property

    Public Function GetXML(ByVal bCheckOut As Boolean) As XDocument

        ' Runs before the header is built so the check-out fields reflect the current flag rather
        ' than values left from an earlier call.
        UpdateCheckedOutInformation()

        ' ContractInfo must hold one well-formed XML element, or Parse throws.
        Dim contractInfo = XElement.Parse(Me.ContractInfo)

        Dim xmlDoc = New XDocument(New XDeclaration("1.0", "utf-8", Nothing))

        ' The time uses the "G" pattern of the current culture and is empty when no flag was
        ' found; the lock count is never refreshed here, so it shows its last set value, which
        ' starts at 1.
        xmlDoc.Add( _
            New XElement("QUAVOVEXPage", _
                       New XAttribute("xmlns", ""), _
                       New XElement("PInf", _
                              New XElement("Tpe", "CONTRACTS"), _
                              New XElement("ClsT", ""), _
                               New XElement("Ttl", ""), _
                               New XElement("checkedOutUserId", Me.CheckedOutUserId), _
                               New XElement("checkedOutTime", If(CheckedOutTime Is Nothing, "", CheckedOutTime.Value.ToString("G"))), _
                               New XElement("checkedOutMachine", Me.CheckedOutMachine), _
                               New XElement("checkedOutLockCount", Me.CheckedOutLockCount) _
                        ), _
                        contractInfo _
                     ) _
                    )

        Return xmlDoc

    End Function

    ''' <summary>
    ''' Returns True and copies user, machine and time when the CheckedOut flag exists; otherwise it
    ''' clears those three and returns False, leaving the lock count untouched.
    ''' </summary>
    Public Function UpdateCheckedOutInformation() As Boolean

        Dim objFlagItem As SelmeLia.IFlagItem
        objFlagItem = Me.ParentSpec.MultiplayerManager.GetFlag(SelmeLia.BinaryFlagType.CheckedOut)

        If objFlagItem IsNot Nothing Then

            Me.CheckedOutUserId = objFlagItem.User
            Me.CheckedOutMachine = objFlagItem.MachineName
            Me.CheckedOutTime = objFlagItem.TimeStamp

            Return True

        Else

            Me.CheckedOutUserId = Nothing
            Me.CheckedOutMachine = Nothing
            Me.CheckedOutTime = Nothing

            Return False

        End If

    End Function

    Private m_strCheckedOutUserId As String
    Public Overridable Property CheckedOutUserId As String Implements ICheckOutable.CheckedOutUserId
        Get
            Return m_strCheckedOutUserId
        End Get
        Set(value As String)
            ' Visual Basic string comparison treats Nothing and "" as equal, so replacing Nothing
            ' with "" is ignored and the field keeps Nothing.
            If value <> m_strCheckedOutUserId Then
                Dim objOldValue As String = m_strCheckedOutUserId
                m_strCheckedOutUserId = value
            End If
        End Set
    End Property

    Private m_strCheckedOutMachine As String
    Public Overridable Property CheckedOutMachine As String Implements ICheckOutable.CheckedOutMachine
        Get
            Return m_strCheckedOutMachine
        End Get
        Set(value As String)
            If value <> m_strCheckedOutMachine Then
                Dim objOldValue As String = m_strCheckedOutMachine
                m_strCheckedOutMachine = value
            End If
        End Set
    End Property

    Private m_objCheckedOutTime As Date?
    Public Property CheckedOutTime As Date? Implements ICheckOutable.CheckedOutTime
        Get
            Return m_objCheckedOutTime
        End Get
        Set(value As Date?)
            ' Nullable Equals counts two empty values as equal and otherwise compares the dates.
            If m_objCheckedOutTime.Equals(value) = False Then
                Dim objOldValue As Date? = m_objCheckedOutTime
                m_objCheckedOutTime = value
            End If
        End Set
    End Property

    Private m_intCheckedOutLockCount As Integer = 1
    Public Property CheckedOutLockCount As Integer? Implements ICheckOutable.CheckedOutLockCount
        Get
            Return m_intCheckedOutLockCount
        End Get
        Set(value As Integer?)
            ' The value must not be Nothing, because value.Value throws for an empty nullable.
            If m_intCheckedOutLockCount.Equals(value) = False Then
                Dim intOldValue As Integer = m_intCheckedOutLockCount
                m_intCheckedOutLockCount = value.Value
            End If
        End Set
    End Property


End Class
