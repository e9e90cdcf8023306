Imports System.Xml
Imports System.Xml.Linq
Imports ElteNex

''' <summary>
''' Allows the retrieval of QUAVOVEX apecification styles, independent of the Specifier template.
''' For example, styles may not be loaded in a document, so we cant rely on that - and we want to support different versions of the template anyway.
''' </summary>
''' <remarks></remarks>
Friend Class clsStyle
    Private strUIName, strMigraName, strBasedOn As String
    Private m_dictStyleSettings As Dictionary(Of String, clsStyleElement)

    ReadOnly Property UIName As String
        Get
            Return strUIName
        End Get
    End Property
    ReadOnly Property migraName As String
        Get
            Return strMigraName
        End Get
    End Property

    Friend Sub New(uiName As String, migraName As String, basedOn As String, ByVal xElemLocal As XElement)
        strUIName = uiName
        strMigraName = migraName
        strBasedOn = basedOn

        m_dictStyleSettings = New Dictionary(Of String, clsStyleElement)

        InitialiseFontSettings(xElemLocal, True)
    End Sub

    Friend Sub InitialiseFontSettings(ByVal xElem As Xml.Linq.XElement, Optional isLocal As Boolean = False, Optional isWholeDoc As Boolean = False)
        Dim objVal As Object = Nothing
        Dim clsStyleEl As clsStyleElement
        ' Anything other than a Font element is ignored without error, so a wrong node leaves the
        ' settings unchanged.
        If xElem Is Nothing OrElse xElem.Name.LocalName <> "Font" Then Return
        'Move imported values to the current font object.
        For Each xStyleElem In xElem.Descendants
            Select Case xStyleElem.@dataType
                'Create the appropriate object, cast to litteral objects to manage formatting.
                Case "double"
                    objVal = Double.Parse(xStyleElem.Value, System.Globalization.CultureInfo.InvariantCulture)
                Case "integer"
                    objVal = Integer.Parse(xStyleElem.Value)
                Case "boolean"
                    objVal = Boolean.Parse(xStyleElem.Value)
                Case "string"
                    objVal = xStyleElem.Value
                Case "color"
                    objVal = Color.FromArgb(CInt(xStyleElem.@R), CInt(xStyleElem.@G), CInt(xStyleElem.@B))
                Case Else
                    objVal = xStyleElem.Value
            End Select
            ' The first value read for a name wins. The constructor loads local values first, and
            ' a later whole-document pass only fills slots that are still empty.
            If m_dictStyleSettings.ContainsKey(xStyleElem.Name.LocalName) = True Then
                'Initalise a pre-existing dictionary value.
                clsStyleEl = m_dictStyleSettings.Item(xStyleElem.Name.LocalName)
                ' Once initialised, an element ignores further XML values for that name, so
                ' repeated calls do not overwrite earlier ones.
                If clsStyleEl.IsInitalised = False Then
                    'Initialise the current settings dictionary.
                    If isLocal = True Then
                        clsStyleEl.Initalise(objVal, Nothing)
                    Else
                        clsStyleEl.Initalise(Nothing, objVal)
                    End If
                End If
            Else
                'Create and initialise a dictionary created from the runtime value.
                clsStyleEl = New clsStyleElement(xStyleElem.Name.LocalName, Nothing, Nothing, isWholeDoc)
                ' A new element made in a whole-document pass is marked parentless. A single local
                ' value is then enough for it to count as initialised.
                If isLocal Then
                    clsStyleEl.Initalise(objVal, Nothing)
                Else
                    clsStyleEl.Initalise(Nothing, objVal)
                End If
                'Save the stylewrapper to the dictionary.
                m_dictStyleSettings.Add(xStyleElem.Name.LocalName, clsStyleEl)
            End If
        Next
    End Sub

    Friend Function GetNamedSetting(strName As String) As Object
        If m_dictStyleSettings.ContainsKey(strName) Then
            'Item declared.
            Return m_dictStyleSettings.Item(strName).GetValue
        Else
            ' Only names that were read from the XML exist here, so callers must use those exact
            ' element names.
            Throw New KeyNotFoundException("This key doesn't exist")
        End If
    End Function

    Friend Sub SetNamedSetting(strName As String, newValue As Object)
        If m_dictStyleSettings.ContainsKey(strName) Then
            'Item declared.
            m_dictStyleSettings.Item(strName).SetValue(newValue)
        Else
            Throw New KeyNotFoundException("This key doesn't exist")
        End If
    End Sub

    ''' <summary>
    ''' Changed flags are only ever cleared by the constructors, so an element stays in this list
    ''' after every later call.
    ''' </summary>
    Friend Function GetStyleElementsToBeSaved() As List(Of clsStyleElement)
        Dim clsStyleList As New List(Of clsStyleElement)
        For Each clsStyleEl In m_dictStyleSettings.Values
            If clsStyleEl.IsChanged Then
                'Add the changed styleElement to the list of items to save.
                clsStyleList.Add(clsStyleEl)
            End If
        Next
        Return clsStyleList
    End Function
End Class

''' <summary>
''' QUAVOVEX Spec Publisher has different character/paragraph settings at a whole document level (the parent object), and on an element by element basis (the local object).
''' </summary>
''' <remarks></remarks>
Friend Class clsStyleElement
    Private strName As String
    Private objLocalVal, objParentVal As Object
    Private boolChanged As Boolean
    Private m_boolIsSpecialParentlessCase As Boolean

    ''' <summary>
    ''' This is based on the local value only. When the local value is Nothing, for example after
    ''' resetting to the parent, the result is "string".
    ''' </summary>
    ReadOnly Property dataType As String   'Used to identify the values for xml representation.
        Get
            If TypeOf objLocalVal Is Integer Then
                Return "integer"
            ElseIf TypeOf objLocalVal Is Double Then
                Return "double"
            ElseIf TypeOf objLocalVal Is Boolean Then
                Return "boolean"
            ElseIf TypeOf objLocalVal Is Color Then
                Return "color"
            Else
                Return "string"
            End If
        End Get
    End Property
    ReadOnly Property Name As String
        Get
            Return strName
        End Get
    End Property

    Friend Sub New(styleElem As XElement)
        strName = styleElem.Name.LocalName

        'Create the appropriate object, cast to litteral objects to manage formatting.
        Select Case styleElem.@dataType
            Case "double"
                objLocalVal = Double.Parse(styleElem.Value, System.Globalization.CultureInfo.InvariantCulture)
            Case "boolean"
                objLocalVal = Boolean.Parse(styleElem.Value)
            Case "integer"
                objLocalVal = Integer.Parse(styleElem.Value)
            Case "color"
                objLocalVal = Color.FromArgb(CInt(styleElem.@R), CInt(styleElem.@G), CInt(styleElem.@B))
            Case Else
                objLocalVal = styleElem.Value
        End Select
        objParentVal = Nothing
        boolChanged = False   'Dont know which is the "master" object yet, so set this to false.
        m_boolIsSpecialParentlessCase = True
    End Sub

    Friend Sub New(name As String, ByVal local As Object, ByVal parent As Object, Optional isParentless As Boolean = False)
        strName = name
        objLocalVal = local
        objParentVal = parent
        boolChanged = False   'Dont know which is the "master" object yet, so set this to false.
        m_boolIsSpecialParentlessCase = isParentless
    End Sub

    ''' <summary>
    ''' This only fills empty slots. A local value set earlier is kept while a missing parent is
    ''' added.
    ''' </summary>
    Sub Initalise(ByVal local As Object, ByVal parent As Object)
        If IsInitalised() = True Then Return
        If objLocalVal Is Nothing Then
            objLocalVal = local
        End If
        If objParentVal Is Nothing Then
            objParentVal = parent
        End If
    End Sub

    ''' <summary>
    ''' A normal element with only a local value is not initialised yet, so a later parent value can
    ''' still be attached.
    ''' </summary>
    Function IsInitalised() As Boolean
        If m_boolIsSpecialParentlessCase = True AndAlso Not objLocalVal Is Nothing Then
            'dont have a parent - so this is the "master" object.
            Return True
        ElseIf Not objParentVal Is Nothing Then
            'We have a parent object - so this is the "delta" object.
            Return True
        Else
            Return False
        End If
    End Function

    ReadOnly Property IsChanged As Boolean
        Get
            Return boolChanged
        End Get
    End Property

    ''' <summary>
    ''' When saving, Nothing means "inherit the parent value", not "no setting".
    ''' </summary>
    Function GetValue(Optional forSaving As Boolean = False) As Object
        If forSaving Then
            Return objLocalVal
        Else
            'Return the value for use in document generation
            If Not objLocalVal Is Nothing Then
                Return objLocalVal
            Else
                Return objParentVal
            End If
        End If
    End Function

    ''' <summary>
    ''' newValue must not be Nothing, because Equals is called on it. Boxed Equals also compares
    ''' types: Integer 12 does not equal Double 12.0, so pass the same type as the stored value.
    ''' </summary>
    Sub SetValue(objNewValue As Object)
        ' Setting the parent's value clears the override so the parent is inherited. This still
        ' counts as a change, so the saved local value becomes Nothing.
        If objNewValue.Equals(objParentVal) Then
            'Save size is spare as the local object is null - default to using the parent object.
            objLocalVal = Nothing
            boolChanged = True
        ElseIf Not objNewValue.Equals(objLocalVal) Then
            'Different value - save.
            objLocalVal = objNewValue
            boolChanged = True
        End If
    End Sub
End Class
