'Multilingual
Imports BrivaLix.LanguagesLib
Imports System.IO

''' <summary>
''' Dialog that edits up to three sort levels for one of two tables and keeps them as a
''' semicolon-separated string: a field code and the True/False state of that level's first radio
''' button, repeated per level, or just 1 when nothing is sorted. oTable picks the table: 0 uses
''' SortingListSM and the sheet-metal field set, and any other value uses SortingList and the
''' general set. The caller sets the properties and then calls loadSortings, which parses the stored
''' string, fills the three combo boxes through FillComboBoxes and only then attaches the change
''' handlers. Each lower level lists only fields not chosen above it. The handlers refill those
''' lower lists and enable OK, and btnOkSort_Click writes the rebuilt string back into the matching
''' property.
''' </summary>
Public Class frmTableSort
    Inherits System.Windows.Forms.Form

    Public Property oTable As Integer
    Public Property oTableName As String
    Public Property SheetMetalLic As Boolean
    Public Property SortingList As String
    Public Property SortingListSM As String
    Public Property userEldevoFolder As String
    'variables
    Dim items As New ArrayList
    ''' <summary>
    ''' Late-bound, so lng("text") calls the Languages default member to get each label shown in the
    ''' combo boxes; it stays Nothing if the constructor below throws.
    ''' </summary>
    Dim lng As Object

    Public Sub loadSortings()

        'initiate language function
        Try
            lng = New LanguagesLib.Languages(userEldevoFolder, "Languages")
        Catch ex As Exception

        End Try

        Me.Text = "Sort Table [" & oTableName & "]"
        ' Chooses which stored string to restore from, using the same oTable rule as
        ' btnOkSort_Click.
        Dim updateSort As String = Nothing
        If oTable = 0 Then
            updateSort = Me.SortingListSM
        Else
            updateSort = Me.SortingList
        End If

        If Me.SheetMetalLic = False Then
            grpThenby1.Enabled = False
            grpThenby2.Enabled = False

            ' Without the licence only level 1 stays editable, and SortingList is cut to its first
            ' three characters; updateSort itself is untouched, so the parsing below still sees
            ' the full string.
            Me.SortingList = Me.Truncate(updateSort, 3)
        End If

        ' Shadows the items field. For example "3;True;6;False" gives four entries, so the Count
        ' tests below restore levels 1 and 2 but not level 3.
        Dim items = updateSort.Split(";"c)

        ' Fills the level-1 list; F1 and F2 are ignored for ranges 1 and 11.
        If oTable = 0 Then  'Sheetmetal
            FillComboBoxes(11, 0, 0)
        Else
            FillComboBoxes(1, 0, 0)
        End If

        'Loading comboboxes and radiobuttons (this is heavy coding)

        Try   'Sort-by1 ----------------------------------------------------------------------
            ' A non-numeric code makes CInt throw; the empty Catch then skips the rest of level 1
            ' and leaves the list's first entry selected. A stored "1" takes the Else branch and
            ' never reads items(1).
            cboSortby1.SelectedValue = CInt(items(0))
            If cboSortby1.SelectedValue <> 1 Then
                rbnSortby1.Checked = CBool(items(1))
                ' Setting Checked to False does not check the sibling radio button, so the second
                ' button of the pair is checked explicitly.
                If items(1) = "False" Then
                    rbnSortby1a.Checked = True
                End If
                'values
                cboSortby2.Enabled = True
                If oTable = 0 Then  'Sheetmetal
                    FillComboBoxes(12, CInt(items(0)), 0)
                Else
                    FillComboBoxes(2, CInt(items(0)), 0)
                End If
                ' Level 2 is rebuilt without the level-1 field and reset to None (1); the next
                ' block overwrites this when the string holds a second level.
                cboSortby2.SelectedValue = 1
            Else
                ' With no level-1 field, the direction buttons have nothing to apply to.
                rbnSortby1.Enabled = False
                rbnSortby1a.Enabled = False
            End If
        Catch ex As Exception

        End Try

        'Sort-by2 ----------------------------------------------------------------------
        If items.Count > 2 Then
            ' Uses the combo's actual selection rather than items(0), so the level-2 list matches
            ' what level 1 shows even if items(0) failed to parse.
            If oTable = 0 Then  'Sheetmetal
                FillComboBoxes(12, CInt(cboSortby1.SelectedValue), 0)
            Else
                FillComboBoxes(2, CInt(cboSortby1.SelectedValue), 0)
            End If
            Try
                ' If the stored code was dropped from the rebuilt list, the assignment changes
                ' nothing, and a later error only stops this level's restore.
                cboSortby2.SelectedValue = CInt(items(2))
                'values
                rbnSortby2.Enabled = True
                rbnSortby2a.Enabled = True
                rbnSortby2.Checked = CBool(items(3))
                If items(3) = "False" Then
                    rbnSortby2a.Checked = True
                End If
                ' Level 3 becomes available only when level 2 holds a real field, mirroring
                ' SetButtons2.
                If cboSortby2.SelectedValue <> 1 Then
                    cboSortby3.Enabled = True
                    If oTable = 0 Then  'Sheetmetal
                        FillComboBoxes(13, CInt(items(2)), 0)
                    Else
                        FillComboBoxes(3, CInt(items(2)), 0)
                    End If
                    cboSortby3.SelectedValue = 1
                End If
            Catch ex As Exception

            End Try
        End If

        'Sort-by3 ----------------------------------------------------------------------
        If items.Count > 4 Then

            If oTable = 0 Then  'Sheetmetal
                ' Level 3 excludes both fields above it, taken from the combos as restored so far.
                FillComboBoxes(13, CInt(cboSortby1.SelectedValue), CInt(cboSortby2.SelectedValue))
            Else
                FillComboBoxes(3, CInt(cboSortby1.SelectedValue), CInt(cboSortby2.SelectedValue))
            End If

            Try
                cboSortby3.SelectedValue = CInt(items(4))
                'values
                rbnSortby3.Enabled = True
                rbnSortby3a.Enabled = True
                rbnSortby3.Checked = CBool(items(5))
                If items(5) = "False" Then
                    rbnSortby3a.Checked = True
                End If
            Catch ex As Exception

            End Try
        End If

        'object handlers
        SetHandlers()

    End Sub

    ''' <summary>
    ''' Attached only after loadSortings has set every selection, so the programmatic changes there
    ''' do not run these handlers or enable OK. Each call adds another subscription.
    ''' </summary>
    Public Sub SetHandlers()
        AddHandler cboSortby1.SelectedIndexChanged, AddressOf SetButtons
        AddHandler cboSortby2.SelectedIndexChanged, AddressOf SetButtons2
        AddHandler cboSortby3.SelectedIndexChanged, AddressOf SetButtons3
        AddHandler rbnSortby1.CheckedChanged, AddressOf SetButtons4
        AddHandler rbnSortby1a.CheckedChanged, AddressOf SetButtons4
        AddHandler rbnSortby2.CheckedChanged, AddressOf SetButtons4
        AddHandler rbnSortby2a.CheckedChanged, AddressOf SetButtons4
        AddHandler rbnSortby3.CheckedChanged, AddressOf SetButtons4
        AddHandler rbnSortby3a.CheckedChanged, AddressOf SetButtons4
    End Sub
    ''' <summary>
    ''' Level-1 change: a real field enables its direction buttons and level 2, and rebuilds level 2
    ''' without that field, resetting it to None.
    ''' </summary>
    Public Sub SetButtons()
        If cboSortby1.SelectedValue <> 1 Then
            rbnSortby1.Enabled = True
            rbnSortby1a.Enabled = True
            cboSortby2.Enabled = True
            If oTable = 0 Then 'sheetmetal 
                FillComboBoxes(12, cboSortby1.SelectedValue, 0)
            Else
                FillComboBoxes(2, cboSortby1.SelectedValue, 0)
            End If

            cboSortby2.SelectedValue = 1
        Else
            rbnSortby1.Enabled = False
            rbnSortby1a.Enabled = False
            ' Choosing None disables level 2 but leaves its selection as it was; btnOkSort_Click
            ' never reads level 2 while level 1 is None.
            cboSortby1.SelectedValue = 1
            cboSortby2.Enabled = False
        End If
        btnOkSort.Enabled = True
    End Sub

    ''' <summary>
    ''' Level-2 change, handled like SetButtons one level down; choosing None disables level 3
    ''' without clearing it.
    ''' </summary>
    Public Sub SetButtons2()
        If cboSortby2.SelectedValue <> 1 Then
            rbnSortby2.Enabled = True
            rbnSortby2a.Enabled = True
            ' Level 3 is rebuilt whenever level 2 is set to a field, so it never offers the
            ' fields chosen above it.
            cboSortby3.Enabled = True

            If oTable = 0 Then 'sheetmetal
                FillComboBoxes(13, cboSortby1.SelectedValue, cboSortby2.SelectedValue)
            Else
                FillComboBoxes(3, cboSortby1.SelectedValue, cboSortby2.SelectedValue)
            End If


            cboSortby3.SelectedValue = 1
        Else
            rbnSortby2.Enabled = False
            rbnSortby2a.Enabled = False
            cboSortby2.SelectedValue = 1
            cboSortby3.Enabled = False
        End If
        btnOkSort.Enabled = True
    End Sub

    ''' <summary>
    ''' Level 3 has no level below it, so only its direction buttons follow the choice.
    ''' </summary>
    Public Sub SetButtons3()
        If cboSortby3.SelectedValue <> 1 Then
            rbnSortby3.Enabled = True
            rbnSortby3a.Enabled = True
        Else
            rbnSortby3.Enabled = False
            rbnSortby3a.Enabled = False
        End If
        btnOkSort.Enabled = True
    End Sub

    ''' <summary>
    ''' A direction change alone is enough to make OK available.
    ''' </summary>
    Public Sub SetButtons4()
        btnOkSort.Enabled = True
    End Sub

    ''' <summary>
    ''' Returns at most length leading characters, e.g. ("abcdef", 3) gives "abc", and a length past
    ''' the end returns value unchanged; a negative length makes Substring throw.
    ''' </summary>
    Public Function Truncate(value As String, length As Integer) As String
        If length > value.Length Then Return value
        Return value.Substring(0, length)
    End Function

    Private Sub btnCancelSort_Click(sender As Object, e As EventArgs) Handles btnCancelSort.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Saves the selection into the property but does not close the form.
    ''' </summary>
    Private Sub btnOkSort_Click(sender As Object, e As EventArgs) Handles btnOkSort.Click
        'fill temp array
        Dim newSort As New List(Of String)
        newSort.Clear()
        ' Each level is written only when every level above it holds a field, so stale values in
        ' disabled combos are skipped. For example Revision, True, then None gives "3;True".
        If cboSortby1.SelectedValue <> 1 Then
            newSort.Add(cboSortby1.SelectedValue)
            newSort.Add(rbnSortby1.Checked.ToString)
            If cboSortby2.SelectedValue <> 1 Then
                newSort.Add(cboSortby2.SelectedValue)
                newSort.Add(rbnSortby2.Checked.ToString)
                If cboSortby3.SelectedValue <> 1 Then
                    newSort.Add(cboSortby3.SelectedValue)
                    newSort.Add(rbnSortby3.Checked.ToString)
                End If
            End If
        Else
            ' Stored as the text "1", the same form that loadSortings reads back as "no sorting".
            newSort.Add(1)
        End If

        ' The same codes are written whichever table is chosen; oTable alone decides which
        ' property holds them.
        If oTable = 0 Then 'Sheetmetal
            Me.SortingListSM = String.Join(";", newSort.ToArray())
        Else
            Me.SortingList = String.Join(";", newSort.ToArray())
        End If
    End Sub

    ''' <summary>
    ''' Builds a Dictionary from translated label to field code and binds it, so the combo shows Key
    ''' and SelectedValue returns the Integer code. None is always code 1 and is added first.
    ''' </summary>
    Sub FillComboBoxes(oRange As Integer, F1 As Integer, F2 As Integer)
        '          oRange: range of Boxes to Fill
        '          1 = 1 Sort tab/by1Field
        '          2 = 2 Sort by2Field
        '          3 = 3 Sort by3Field
        '          11 = 1 Sort tab/by1Field  (shMetal)
        '          12 = 2 Sort by2Field      (shMetal)
        '          13 = 3 Sort by3Field      (shMetal)

        '          F1: default Selected Value for Combobox 1
        '          F2: default Selected Value for Combobox 2

        Dim oDictionary As New Dictionary(Of String, Integer)


        Select Case oRange

            Case 1

                'Let's use Dictionary as the datasource for combobox.
                cboSortby1.Items.Clear()
                cboSortby1.DisplayMember = "Key"
                cboSortby1.ValueMember = "Value"


                ' General-table codes are 0, 2, 3, 6 and 7. Dictionary.Add throws
                ' ArgumentException if two labels translate to the same text.
                oDictionary.Add(lng("None"), 1)
                oDictionary.Add(lng("File Name"), 0)
                oDictionary.Add(lng("Description"), 2)
                oDictionary.Add(lng("Revision"), 3)
                oDictionary.Add(lng("Material"), 6)
                oDictionary.Add(lng("Vendor"), 7)

                ' Binding through a BindingSource makes each item a KeyValuePair, which
                ' DisplayMember "Key" and ValueMember "Value" read.
                cboSortby1.DataSource = New BindingSource(oDictionary, Nothing)
                '-------------------------------------------------

            Case 2

                ' Items cannot be cleared while a data source is bound, so the list is unbound
                ' first.
                cboSortby2.DataSource = Nothing

                cboSortby2.Items.Clear()
                cboSortby2.DisplayMember = "Key"
                cboSortby2.ValueMember = "Value"


                oDictionary.Add(lng("None"), 1)

                ' Only the level-1 field is removed. For example F1 = 3 leaves None, File Name,
                ' Description, Material and Vendor.
                If F1 <> 0 Then 'file name
                    oDictionary.Add(lng("File Name"), 0)
                End If
                If F1 <> 2 Then ' description is part of status code
                    oDictionary.Add(lng("Description"), 2)
                End If
                If F1 <> 3 Then 'revision
                    oDictionary.Add(lng("Revision"), 3)
                End If
                If F1 <> 6 Then 'material
                    oDictionary.Add(lng("Material"), 6)
                End If
                If F1 <> 7 Then 'vendor
                    oDictionary.Add(lng("Vendor"), 7)
                End If
                cboSortby2.DataSource = New BindingSource(oDictionary, Nothing)

            Case 3

                cboSortby3.DataSource = Nothing

                cboSortby3.Items.Clear()
                cboSortby3.DisplayMember = "Key"
                cboSortby3.ValueMember = "Value"


                oDictionary.Add(lng("None"), 1)

                ' A field is kept only if neither level above uses it. For example F1 = 0 and F2 =
                ' 6 leave None, Description, Revision and Vendor.
                If F1 <> 0 And F2 <> 0 Then 'file name
                    oDictionary.Add(lng("File Name"), 0)
                End If
                If F1 <> 2 And F2 <> 2 Then ' description is part of status code
                    oDictionary.Add(lng("Description"), 2)
                End If
                If F1 <> 3 And F2 <> 3 Then 'revision
                    oDictionary.Add(lng("Revision"), 3)
                End If
                If F1 <> 6 And F2 <> 6 Then 'material
                    oDictionary.Add(lng("Material"), 6)
                End If
                If F1 <> 7 And F2 <> 7 Then 'vendor
                    oDictionary.Add(lng("Vendor"), 7)
                End If
                cboSortby3.DataSource = New BindingSource(oDictionary, Nothing)


            Case 11
                'Let's use Dictionary as the datasource for combobox.
                cboSortby1.Items.Clear()
                cboSortby1.DisplayMember = "Key"
                cboSortby1.ValueMember = "Value"


                ' Sheet-metal codes are 0, 2, 5, 6, 7 and 8. Codes 2 and 7 name different fields
                ' here than in the general table, so a stored string only makes sense with its own
                ' oTable.
                oDictionary.Add(lng("None"), 1)
                oDictionary.Add(lng("File Name"), 0)
                oDictionary.Add(lng("Revision"), 2)
                oDictionary.Add(lng("Thickness"), 5)
                oDictionary.Add(lng("Material"), 6)
                oDictionary.Add(lng("Dimensions"), 7)
                oDictionary.Add(lng("Unfold"), 8)

                cboSortby1.DataSource = New BindingSource(oDictionary, Nothing)


            Case 12

                cboSortby2.DataSource = Nothing

                cboSortby2.Items.Clear()
                cboSortby2.DisplayMember = "Key"
                cboSortby2.ValueMember = "Value"


                oDictionary.Add(lng("None"), 1)

                ' Same exclusion as range 2 over the sheet-metal codes. For example F1 = 5 drops
                ' Thickness.
                If F1 <> 0 Then 'file name
                    oDictionary.Add(lng("File Name"), 0)
                End If
                If F1 <> 2 Then 'revision
                    oDictionary.Add(lng("Revision"), 2)
                End If
                If F1 <> 5 Then 'thickness
                    oDictionary.Add(lng("Thickness"), 5)
                End If
                If F1 <> 6 Then 'material
                    oDictionary.Add(lng("Material"), 6)
                End If
                If F1 <> 7 Then 'dimensions
                    oDictionary.Add(lng("Dimensions"), 7)
                End If
                If F1 <> 8 Then 'unfold
                    oDictionary.Add(lng("Unfold"), 8)
                End If
                cboSortby2.DataSource = New BindingSource(oDictionary, Nothing)

            Case 13

                cboSortby3.DataSource = Nothing

                cboSortby3.Items.Clear()
                cboSortby3.DisplayMember = "Key"
                cboSortby3.ValueMember = "Value"


                oDictionary.Add(lng("None"), 1)

                ' For example F1 = 2 and F2 = 8 leave None, File Name, Thickness, Material and
                ' Dimensions.
                If F1 <> 0 And F2 <> 0 Then 'file name
                    oDictionary.Add(lng("File Name"), 0)
                End If
                If F1 <> 2 And F2 <> 2 Then 'revision
                    oDictionary.Add(lng("Revision"), 2)
                End If
                If F1 <> 5 And F2 <> 5 Then 'thickness
                    oDictionary.Add(lng("Thickness"), 5)
                End If
                If F1 <> 6 And F2 <> 6 Then 'material
                    oDictionary.Add(lng("Material"), 6)
                End If
                If F1 <> 7 And F2 <> 7 Then 'dimensions
                    oDictionary.Add(lng("Dimensions"), 7)
                End If
                If F1 <> 8 And F2 <> 8 Then 'unfold
                    oDictionary.Add(lng("Unfold"), 8)
                End If
                cboSortby3.DataSource = New BindingSource(oDictionary, Nothing)


        End Select

    End Sub

End Class
