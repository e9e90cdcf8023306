Imports System.Xml

''' <summary>
''' Lets the user pick one of a QUAVOVEX+ product's references (the ProductInfo nodes the service
''' returns, each with its Name and ProductID) before the product's clause is added to the job.
''' </summary>
Public Class frmSelectProductReference
    Inherits Form

    ''' <summary>
    ''' Lays out a list with OK and Cancel buttons in code. SetProductReferences fills the list with
    ''' each node's Name and keeps the nodes in the same order. The getters use the list's selected
    ''' index to find the matching node and return one child's text. OK, Enter or a double-click on
    ''' a selected entry closes with OK.
    ''' </summary>
    Private ReadOnly lstReferences As New ListBox() With {.Dock = DockStyle.Fill, .IntegralHeight = False}
    Private ReadOnly btnOK As New Button() With {.Text = "OK", .DialogResult = DialogResult.OK, .Anchor = AnchorStyles.Right Or AnchorStyles.Bottom}
    Private ReadOnly btnCancel As New Button() With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Anchor = AnchorStyles.Right Or AnchorStyles.Bottom}
    ''' <summary>
    ''' Index-for-index with lstReferences.Items, so the selected index also finds the node.
    ''' </summary>
    Private ReadOnly m_colProductInfos As New List(Of XmlNode)

    Public Sub New()
        Text = "Select product reference"
        StartPosition = FormStartPosition.CenterParent
        FormBorderStyle = FormBorderStyle.FixedDialog
        MinimizeBox = False
        MaximizeBox = False
        ShowInTaskbar = False
        ClientSize = New Size(360, 260)

        Dim pnlButtons As New Panel() With {.Dock = DockStyle.Bottom, .Height = 40}
        btnOK.SetBounds(190, 8, 75, 24)
        btnCancel.SetBounds(275, 8, 75, 24)
        pnlButtons.Controls.AddRange({btnOK, btnCancel})
        ' The list is added first, so the Bottom-docked panel is laid out before it and the list
        ' fills only the space left above the buttons.
        Controls.Add(lstReferences)
        Controls.Add(pnlButtons)
        AcceptButton = btnOK
        CancelButton = btnCancel
        ' A double-click with nothing selected does nothing, so the dialog cannot close with OK
        ' and no reference.
        AddHandler lstReferences.DoubleClick, Sub() If lstReferences.SelectedIndex >= 0 Then DialogResult = DialogResult.OK
    End Sub

    Public Sub SetProductReferences(objProductInfos As XmlNodeList)
        m_colProductInfos.Clear()
        lstReferences.Items.Clear()
        For Each objInfo As XmlNode In objProductInfos
            m_colProductInfos.Add(objInfo)
            lstReferences.Items.Add(NodeText(objInfo, "Name"))
        Next
        ' The first entry is preselected, so pressing OK at once returns the first reference.
        If lstReferences.Items.Count > 0 Then lstReferences.SelectedIndex = 0
    End Sub

    ''' <summary>The name the chosen reference is listed under; empty when none is chosen.</summary>
    Public Function GetSelectedFilename() As String
        Return GetSelected("Name")
    End Function

    Public Function GetSelectedProductReference() As String
        Return GetSelected("Name")
    End Function

    Public Function GetSelectedProductID() As String
        Return GetSelected("ProductID")
    End Function

    Private Function GetSelected(strNodeName As String) As String
        ' SelectedIndex is -1 when nothing is selected, so every getter returns an empty string.
        If lstReferences.SelectedIndex < 0 Then Return String.Empty
        Return NodeText(m_colProductInfos(lstReferences.SelectedIndex), strNodeName)
    End Function

    Private Shared Function NodeText(objNode As XmlNode, strNodeName As String) As String
        ' A missing child gives an empty string, so a node without Name appears as a blank entry.
        Dim objChild As XmlNode = objNode.SelectSingleNode(strNodeName)
        Return If(objChild Is Nothing, String.Empty, objChild.InnerText)
    End Function

End Class
