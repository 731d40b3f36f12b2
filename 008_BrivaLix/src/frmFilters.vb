' Edits one named filter kept as a Workcenter element under a Workcenters root in an XML file,
' shown as rows of property, operator and value. LoadFilters fills the first row's combos, then
' readXML finds the element by Name and restores its type, AND/OR operator and one row per child
' element, adding rows through addNewRow. Row controls are named with a 1-based suffix
' (cboProperty1, cboOperator1, txtValue1, btnDeleteRow1) and countRows holds how many rows exist.
' addNewRow, btn_Click and removeRow keep those suffixes contiguous so createXML can look rows up
' by name from 1 to countRows when it rebuilds the element in XmlDoc. XmlFile, oFilter and the
' Add/Delete images must be set before LoadFilters.
Imports System.Xml
Public Class frmFilters

#Region "Public Properties"
Public Property oFilter As String
Public Property XmlFile As String
Public Property XmlDoc As XmlDocument
Public Property PropNames As List(Of String)
Public Property PropValues As List(Of String)
''' <summary>
''' Stays "All" in createXML when neither Sheet Metal nor Profiles is checked.
''' </summary>
Public Property docType As String = "All"
Friend Property Add As Image
Friend Property Delete As Image
''' <summary>
''' Set by readXML when the element was found; createXML then removes the old element by the name it
''' was loaded with.
''' </summary>
Dim _filterExists As Boolean
''' <summary>
''' Rows currently on the form; starts at 1 for the designer row.
''' </summary>
Dim countRows As Int32 = 1
''' <summary>
''' Kept so each added row's combos get the same items as row 1.
''' </summary>
Dim _list As List(Of String)
Dim _list2 As List(Of String)
#End Region

Public Sub LoadFilters()

    Me.Text = "Publish Tool Filters"

    ' VB string equality treats Nothing as empty, so a null oFilter also opens as "New Filter";
    ' Tag keeps the loaded name so a rename can still find the old element.
    If oFilter = String.Empty Then
        Me.txtFilterName.Text = "New Filter"
        Me.txtFilterName.Tag = ""
    Else
        Me.txtFilterName.Text = oFilter
        Me.txtFilterName.Tag = oFilter
    End If

    Me.btnDeleteRow1.Image = Delete
    Me.btnDelete.Image = Delete
    Me.btnAddRow.Image = Add

    _list = FillCombo()
    Me.cboProperty1.Items.AddRange(_list.ToArray)

    _list2 = FillOperatorCombo()
    Me.cboOperator1.Items.AddRange(_list2.ToArray)
    Me.cboOperator1.SelectedIndex = 0

    ' Must follow filling the combos, because readXML sets SelectedIndex on them and addNewRow
    ' copies _list and _list2.
    readXML()

    SetHandlers()

End Sub

Public Function FillCombo() As List(Of String)
    Dim i As New List(Of String) From {"Title", "Subject", "Author", "Keywords", "Comments", "Revision Number", "Category", "Manager", "Company", "Part Number", "Project", "Cost Center",
                                        "Checked By", "Engr Approved By", "User Status", "Description", "Vendor", "Mfg Approved By", "Designer", "Engineer", "Authority", "Stock Number", "Material",
                                              "File Name", "Folder Path"}
    ' Sorted first so that "Custom...." appended afterwards stays last.
    i.Sort()
    'Custom properties has to be last in the list
    i.Add("Custom....")
    Return i
End Function

Public Function FillOperatorCombo() As List(Of String)
    ' Filters store the index into this list, not the text, so reordering changes saved filters;
    ' index 4 is "is empty".
    Dim j As New List(Of String) From {"is", "contains", "ends with", "starts with", "is empty", "is not"}
    Return j
End Function

Public Sub readXML()
    If IO.File.Exists(XmlFile) Then
        XmlDoc = New XmlDocument
        XmlDoc.Load(XmlFile)
        Dim nodelist As XmlNodeList = XmlDoc.SelectNodes("/Workcenters/Workcenter[@Name=" & XPathLiteral(oFilter) & "]")
        ' With no match _filterExists stays False and the form keeps its defaults.
        If nodelist.Count <> 0 Then
            _filterExists = True
            Dim att As XmlAttribute = nodelist(0).Attributes("Type")
            If att IsNot Nothing Then
                If att.Value = "Sheet Metal" Then
                    Me.rbnSheetMetal.Checked = True
                ElseIf att.Value = "Profiles" Then
                    Me.rbnProfiles.Checked = True
                End If
            End If

            att = nodelist(0).Attributes("Operator")
            If att IsNot Nothing Then
                If att.Value = "OR" Then
                    Me.rbnFilterOr.Checked = True
                End If
            End If

            Dim node As XmlNode = Nothing
            ' Children are read in document order. addNewRow adds row i from row i-1 only when
            ' that row has property text.
            For i As Integer = 1 To nodelist(0).ChildNodes.Count
                'add controls  if there are more than 1 row
                If i > 1 Then
                    addNewRow()
                End If
                node = nodelist(0).ChildNodes(i - 1)
                ' Attributes are read by position: 0 property, 1 operator index, 2 value, matching
                ' the order createXML builds them in.
                Me.grpFilters.Controls("cboProperty" & i).Text = node.Attributes(0).Value
                ' The stored string is converted to an index, e.g. "4" selects "is empty".
                DirectCast(Me.grpFilters.Controls("cboOperator" & i), ComboBox).SelectedIndex = node.Attributes(1).Value
                Me.grpFilters.Controls("txtValue" & i).Text = node.Attributes(2).Value

            Next i
        End If
    End If
End Sub

Public Sub createXML()

    XmlDoc = New XmlDocument
    PropNames = New List(Of String)
    PropValues = New List(Of String)

    ' An existing filter is removed under its loaded name even after a rename; a new filter uses
    ' the typed name, so a filter already saved under that name is replaced.
    If _filterExists Then
        oFilter = Me.txtFilterName.Tag
    Else
        oFilter = Me.txtFilterName.Text
    End If

    Dim oDicProp As Dictionary(Of String, String)
    Dim root As XmlNode = Nothing
    Dim oItem As XmlNode = Nothing
    Dim oAtt As XmlAttribute
    Dim filterTypeValue As XmlComment
    Dim op As String

    'read xml file
    If Not IO.File.Exists(XmlFile) Then
        XmlDoc = New XmlDocument
        ' A new document gets a declaration, a comment with today's date in invariant dd/MM/yyyy
        ' form, then the Workcenters root.
        filterTypeValue = XmlDoc.CreateComment("Eldevo Workcenters. Created on:  " & DateTime.Today.ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture))
        XmlDoc.AppendChild(XmlDoc.CreateXmlDeclaration("1.0", "UTF-8", ""))
        XmlDoc.AppendChild(filterTypeValue)
        root = XmlDoc.CreateElement("Workcenters")
        XmlDoc.AppendChild(root)
    Else
        'delete selected filter
        XmlDoc.Load(XmlFile)
        ' Every element with that name is removed, so duplicates collapse into the one element
        ' written below.
        Dim nodes As XmlNodeList = XmlDoc.SelectNodes("/Workcenters/Workcenter[@Name=" & XPathLiteral(oFilter) & "]")
        If nodes.Count > 0 Then
            For Each node In nodes
                node.ParentNode.RemoveChild(node)
            Next
        End If
    End If

    'add new nodes
    root = XmlDoc.SelectSingleNode("/Workcenters")

    'create Document type element
    oFilter = Me.txtFilterName.Text
    ' The element always takes the textbox name, so a renamed filter is stored under its new name.
    oItem = XmlDoc.CreateElement("Workcenter")
    oAtt = XmlDoc.CreateAttribute("Name")
    oAtt.Value = oFilter
    oItem.Attributes.Append(oAtt)
    oAtt = XmlDoc.CreateAttribute("Operator")
    op = "AND"
    If rbnFilterOr.Checked Then
        op = "OR"
    End If
    oAtt.Value = op
    oItem.Attributes.Append(oAtt)
    oAtt = XmlDoc.CreateAttribute("Type")
    ' If neither is checked, docType keeps its current value, initially "All".
    If rbnSheetMetal.Checked Then
        docType = "Sheet Metal"
    ElseIf rbnProfiles.Checked Then
        docType = "Profiles"
    End If
    oAtt.Value = docType
    oItem.Attributes.Append(oAtt)
    root.AppendChild(oItem)

    'write Property nodes in Document type element
    Dim cboProperty As ComboBox
    Dim cboOperator As ComboBox
    Dim txtValue As TextBox

    ' Relies on row names being contiguous from 1 to countRows.
    For i = 1 To Me.countRows
        cboProperty = Me.grpFilters.Controls("cboProperty" & i)
        cboOperator = Me.grpFilters.Controls("cboOperator" & i)
        txtValue = Me.grpFilters.Controls("txtValue" & i)
        ' An exception while building an Item is discarded and that row is not written.
        Try

            ' Condition holds the operator's index as a string, the value readXML reads back.
            oDicProp = New Dictionary(Of String, String) From {{"Property", cboProperty.Text},
                                                         {"Condition", cboOperator.SelectedIndex},
                                                         {"Value", txtValue.Text}}

            Dim oProperty As XmlNode = MaakText_test(XmlDoc, "Item", oDicProp)
            oItem.AppendChild(oProperty)

        Catch ex As Exception
        End Try

        ' PropNames and PropValues are rebuilt from empty on each call, one entry per row in row
        ' order.
        PropNames.Add(cboProperty.Text)
        PropValues.Add(txtValue.Text)

    Next

End Sub

''' <summary>
''' Creates an element with one attribute per dictionary entry, appended in the order the dictionary
''' enumerates them.
''' </summary>
Private Function MaakText_test(ByVal xmlDoc As XmlDocument, ByVal _element As String, ByVal _dic As Dictionary(Of String, String)) As XmlNode
    Dim node As XmlNode = xmlDoc.CreateElement(_element)
    Dim att As XmlAttribute
    For Each k As KeyValuePair(Of String, String) In _dic
        att = xmlDoc.CreateAttribute(k.Key)
        att.Value = k.Value
        node.Attributes.Append(att)
    Next
    Return node
End Function

''' <summary>
''' XPath 1.0 strings have no escapes, so the quote is chosen by content: O'Brien becomes "O'Brien";
''' a'b"c becomes concat('a',"'",'b"c'); Nothing becomes ''.
''' </summary>
Private Function XPathLiteral(ByVal value As String) As String
    If value Is Nothing Then value = ""
    If Not value.Contains("'") Then Return "'" & value & "'"
    If Not value.Contains("""") Then Return """" & value & """"
    Return "concat('" & value.Replace("'", "',""'"",'") & "')"
End Function

Public Sub deleteNodes(ByVal xmlDoc As XmlDocument, ByVal oCF As String, ByVal _item As String)

    Dim nodes As XmlNodeList
    ' The segments are inserted unquoted and the path is relative to the node passed; no match
    ' removes nothing.
    Dim xpath As String = "Configurations/" & oCF & "/" & _item

    nodes = xmlDoc.SelectNodes(xpath)
    For Each node In nodes
        node.ParentNode.RemoveChild(node)
    Next

End Sub

Private Sub btnOkFilter_Click(sender As Object, e As EventArgs) Handles btnOkFilter.Click
    createXML()
End Sub

Private Sub btnAddRow_Click(sender As Object, e As EventArgs) Handles btnAddRow.Click
    addNewRow()
End Sub

Public Sub addNewRow()
    ' Tested before the increment, so at most nine rows exist, which keeps every suffix one digit.
    If Me.countRows <= 8 Then
        '-----------------------------------------------------
        'Save graphical properties
        Dim pw As Int32 = Me.cboProperty1.Width
        Dim ow As Int32 = Me.cboOperator1.Width
        Dim vw As Int32 = Me.txtValue1.Width
        '-----------------------------------------------------
        Dim cP As ComboBox = Me.grpFilters.Controls("cboProperty" & Me.countRows)
        Dim pX As Int32 = cP.Location.X
        Dim pY As Int32 = cP.Location.Y
        '-----------------------------------------------------
        'Check if last row has propperty set
        If cP.Text <> Nothing Then
            ' Reached only when the last row's property text is non-empty. The new row goes 38
            ' pixels below it, and the form and Add button move down by the same amount.
            Dim cO As ComboBox = Me.grpFilters.Controls("cboOperator" & Me.countRows)
            Dim oX As Int32 = cO.Location.X

            Dim tV As TextBox = Me.grpFilters.Controls("txtValue" & Me.countRows)
            Dim vX As Int32 = tV.Location.X
            Dim vY As Int32 = tV.Location.Y

            Dim bt As Button = Me.grpFilters.Controls("btnDeleteRow" & Me.countRows)
            Dim bX As Int32 = bt.Location.X
            Dim bY As Int32 = bt.Location.Y
            '-----------------------------------------------------
            'Increase rows 
            Me.countRows += 1
            '-----------------------------------------------------
            'set new property 
            Dim cP1 As New ComboBox

            ' readXML, createXML, cmb_Click and btn_Click all find this control by its suffix.
            cP1.Name = "cboProperty" & Me.countRows
            cP1.Size = New Size(pw, 22)
            cP1.Location = New Point(pX, pY + 38)
            cP1.Anchor = AnchorStyles.Top Or AnchorStyles.Left
            cP1.Items.AddRange(Me._list.ToArray())
            Me.grpFilters.Controls.Add(cP1)
            AddHandler cP1.SelectedIndexChanged, AddressOf setButtons
            '-----------------------------------------------------
            'set new operator 
            Dim cO1 As New ComboBox

            cO1.Name = "cboOperator" & Me.countRows
            cO1.Size = New Size(ow, 22)
            cO1.Location = New Point(oX, pY + 38)
            cO1.Anchor = AnchorStyles.Top Or AnchorStyles.Left
            cO1.Items.AddRange(Me._list2.ToArray())
            Me.grpFilters.Controls.Add(cO1)
            ' Set before the handler is attached, so creating the row does not run cmb_Click.
            cO1.SelectedIndex = 0
            AddHandler cO1.SelectedIndexChanged, AddressOf cmb_Click
            '-----------------------------------------------------
            'set new value
            Dim tV1 As New TextBox

            tV1.Name = "txtValue" & Me.countRows
            tV1.Size = New Size(vw, 22)
            tV1.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            tV1.Location = New Point(vX, vY + 38)
            Me.grpFilters.Controls.Add(tV1)
            AddHandler tV1.TextChanged, AddressOf setButtons
            '-----------------------------------------------------
            'Expand grpFilter
            Me.Height = Me.Height + 38
            '-----------------------------------------------------
            'New Add button location
            Dim aX As Int32 = Me.btnAddRow.Location.X
            Dim aY As Int32 = Me.btnAddRow.Location.Y
            Me.btnAddRow.Location = New Point(aX, aY + 38)
            '-----------------------------------------------------
            'Create new Delete button
            Dim btn As New Button
            btn.Name = "btnDeleteRow" & Me.countRows
            btn.Image = Delete
            btn.Size = Me.btnDeleteRow1.Size
            btn.Anchor = Me.btnDeleteRow1.Anchor
            btn.Location = New Point(bX, bY + 38)
            Me.grpFilters.Controls.Add(btn)
            AddHandler btn.Click, AddressOf btn_Click
            ' Row 1 can be deleted once a second row exists.
            Me.btnDeleteRow1.Enabled = True
        End If
    End If
End Sub

Private Sub btnDeleteRow_Click(sender As Object, e As EventArgs) Handles btnDeleteRow1.Click
    btn_Click(sender, Nothing)
End Sub

Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click

    Dim message As String = "Delete this filter?"
    ' After confirmation XmlDoc is reloaded from XmlFile before removal, so changes from an
    ' earlier createXML on this form are dropped.
    Dim answer As DialogResult = MessageBox.Show(message, My.Resources.AppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
    If answer = DialogResult.Yes Then
        ' XmlDoc is Nothing when Workcenters.xml does not exist yet: nothing to remove from it.
        If XmlDoc IsNot Nothing Then
            XmlDoc.Load(XmlFile)
            Dim nodes As XmlNodeList = XmlDoc.SelectNodes("/Workcenters/Workcenter[@Name=" & XPathLiteral(oFilter) & "]")
            If nodes.Count > 0 Then
                For Each node In nodes
                    node.ParentNode.RemoveChild(node)
                Next
            End If
        End If
        Me.DialogResult = DialogResult.Abort
        Me.Close()
    End If

End Sub

Public Sub cmb_Click(sender As Object, e As EventArgs)

    ' The row is the name's last character, e.g. cboOperator3 gives txtValue3; this holds because
    ' rows stay below ten.
    Dim ind As Char = sender.Name(sender.Name.Length - 1)
    Dim tX As TextBox = Me.grpFilters.Controls("txtValue" & ind)

    ' "is empty" needs no value, so the box is cleared and disabled.
    If DirectCast(Me.grpFilters.Controls(sender.Name.ToString()), ComboBox).Text = "is empty" Then
        tX.Enabled = False
        tX.Clear()
    Else
        tX.Enabled = True
    End If

    setButtons(Nothing, Nothing)

End Sub

''' <summary>
''' Deletes the row whose delete button was clicked, found from the button name's last character.
''' </summary>
Public Sub btn_Click(sender As Object, e As EventArgs)

    Dim last As String = sender.Name(sender.Name.Length - 1)

    Me.grpFilters.Controls.Remove(Me.grpFilters.Controls("cboProperty" & last))
    Me.grpFilters.Controls.Remove(Me.grpFilters.Controls("cboOperator" & last))
    Me.grpFilters.Controls.Remove(Me.grpFilters.Controls("txtValue" & last))
    ' The last row's delete button is the one removed, so the remaining buttons stay numbered 1 to
    ' countRows.
    Me.grpFilters.Controls.Remove(Me.grpFilters.Controls("btnDeleteRow" & Me.countRows))
    'Shrink grpFilter
    Me.Height = Me.Height - 38

    'New Add button location
    Dim aX As Int32 = Me.btnAddRow.Location.X
    Dim aY As Int32 = Me.btnAddRow.Location.Y
    Me.btnAddRow.Location = New Point(aX, aY - 38)

    Me.countRows -= 1

    If Me.countRows = 1 Then
        Me.btnDeleteRow1.Enabled = False
    End If

    ' With three rows and row 2 deleted, countRows becomes 2; the first pass moves row 3 up and
    ' renames it 2, and later passes find nothing at 4.
    If CInt(last) <> Me.countRows + 1 Then
        For i = 1 To Me.countRows
            Call removeRow(last, "cboProperty")
            Call removeRow(last, "cboOperator")
            ' Only this call's result advances last, so all three controls of the same row move in
            ' each pass.
            last = Me.removeRow(last, "txtValue")
        Next
        setButtons(Nothing, Nothing)
    End If

End Sub

''' <summary>
''' Moves the control named _type plus (last+1) up 38 pixels, renames it one lower and returns
''' last+1; returns last unchanged if there is no such control.
''' </summary>
Public Function removeRow(ByVal last As Integer, ByVal _type As String)

    Dim c As Control = Nothing

    Try
        c = Me.grpFilters.Controls(_type & (last + 1))
    Catch ex As Exception
    End Try

    If Not c Is Nothing Then
        ' The old number comes from the name's last character, so this works only for one-digit
        ' suffixes.
        Dim s As String = c.Name.Chars(c.Name.Length - 1)
        Dim x As Int32 = c.Location.X
        Dim y As Int32 = c.Location.Y
        c.Location = New Point(x, y - 38)
        c.Name = _type & (CInt(s) - 1)
        last += 1
    End If

    Return last

End Function

Public Sub setButtons(sender As Object, e As EventArgs)

    ' Any edit enables OK.
    Me.btnOkFilter.Enabled = True

End Sub

''' <summary>
''' Runs after readXML in LoadFilters, so restoring row 1 and the option buttons does not enable OK
''' through these handlers.
''' </summary>
Public Sub SetHandlers()

    AddHandler Me.cboOperator1.SelectedIndexChanged, AddressOf cmb_Click
    AddHandler Me.cboProperty1.SelectedIndexChanged, AddressOf setButtons
    AddHandler Me.txtValue1.TextChanged, AddressOf setButtons
    AddHandler Me.rbnFilterAnd.CheckedChanged, AddressOf setButtons
    AddHandler Me.rbnFilterOr.CheckedChanged, AddressOf setButtons
    AddHandler Me.rbnNormal.CheckedChanged, AddressOf setButtons
    AddHandler Me.rbnSheetMetal.CheckedChanged, AddressOf setButtons
    AddHandler Me.txtFilterName.TextChanged, AddressOf setButtons

End Sub

End Class
