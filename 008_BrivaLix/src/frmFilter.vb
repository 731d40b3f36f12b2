' Shows and edits up to five property/value filter pairs for one named entry, read from a file of
' semicolon-separated lines, with an AND/OR choice. The constructor finds the line whose first
' field matches the name and fills the boxes. It then attaches change handlers, so any later edit
' enables OK. OK writes the used properties and their values into two semicolon-joined text boxes.
Imports System.IO

Public Class frmFilter

  Public Sub New(oFilterName As String, oWorkCenterFile As String)

    ' This call is required by the designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
    Me.Text = "Operators and Filters"
    grpFilters.Text = "Filters for " & oFilterName

    ' A "{OR}" prefix selects the OR button and is removed from the title only; the file lookup
    ' below still uses the full name, prefix included.
    If oFilterName.StartsWith("{OR}") Then
      grpFilters.Text = "Filters for " & oFilterName.Substring(4)
      rbnFilterOr.Checked = True
    Else
      grpFilters.Text = "Filters for " & oFilterName
      rbnFilterAnd.Checked = True
    End If

    Dim pO() As String = Nothing
    Dim [oR] As String = FindFilterProp(oFilterName, oWorkCenterFile)

    If [oR] IsNot Nothing Then
      pO = [oR].Split(CChar(";"))
    End If

    ' Field 0 is the name, and fields 1 to 10 alternate property and value. A short line stops
    ' filling at the first missing field and leaves the rest blank; "A;p1;v1" fills only row 1. A
    ' missing line leaves every box blank.
    Try
      txtFilter1.Text = pO(1)
      txtFilter1a.Text = pO(2)
      txtFilter2.Text = pO(3)
      txtFilter2a.Text = pO(4)
      txtFilter3.Text = pO(5)
      txtFilter3a.Text = pO(6)
      txtFilter4.Text = pO(7)
      txtFilter4a.Text = pO(8)
      txtFilter5.Text = pO(9)
      txtFilter5a.Text = pO(10)

    Catch ex As Exception

    End Try

    ' Attached after the boxes and radio button are set, so loading saved values does not enable
    ' OK.
    SetHandlers()

  End Sub

  ''' <summary>
  ''' Returns the first whole line whose first field equals the name, or Nothing if no line matches
  ''' or the file cannot be read.
  ''' </summary>
  Function FindFilterProp(ByVal WorkCenterName As String, ByVal oWorkCenterFile As String)
    Dim [oR] As String = Nothing

    Try
      Dim sIn As New StreamReader(oWorkCenterFile)

      Do While Not sIn.EndOfStream
        Dim oLine As String = sIn.ReadLine
        Dim pO() As String = oLine.Split(CChar(";"))
        If pO(0) = WorkCenterName Then
          [oR] = oLine
          Exit Do
        End If

      Loop
      sIn.Close()

    Catch ex As Exception
      [oR] = Nothing
      Return [oR]
    End Try

    Return [oR]
  End Function

  Public Sub SetHandlers()

    AddHandler rbnFilterAnd.CheckedChanged, AddressOf SetButtons
    AddHandler rbnFilterOr.CheckedChanged, AddressOf SetButtons
    AddHandler txtFilter1.TextChanged, AddressOf SetButtons
    AddHandler txtFilter1a.TextChanged, AddressOf SetButtons
    AddHandler txtFilter2.TextChanged, AddressOf SetButtons
    AddHandler txtFilter2a.TextChanged, AddressOf SetButtons
    AddHandler txtFilter3.TextChanged, AddressOf SetButtons
    AddHandler txtFilter3a.TextChanged, AddressOf SetButtons
    AddHandler txtFilter4.TextChanged, AddressOf SetButtons
    AddHandler txtFilter4a.TextChanged, AddressOf SetButtons
    AddHandler txtFilter5.TextChanged, AddressOf SetButtons
    AddHandler txtFilter5a.TextChanged, AddressOf SetButtons
  End Sub
  Public Sub SetButtons()
    btnOkFilter.Enabled = True
  End Sub
  Private Sub btnCancelFilter_Click(sender As Object, e As EventArgs) Handles btnCancelFilter.Click
    Me.Close()
  End Sub

  ''' <summary>
  ''' Rows with an empty property box are skipped in both lists, so properties and values pair up
  ''' as on screen.
  ''' </summary>
  Private Sub btnOkFilter_Click(sender As Object, e As EventArgs) Handles btnOkFilter.Click
    Dim pO As New List(Of String)
    If txtFilter1.Text <> "" Then pO.Add(txtFilter1.Text)
    If txtFilter2.Text <> "" Then pO.Add(txtFilter2.Text)
    If txtFilter3.Text <> "" Then pO.Add(txtFilter3.Text)
    If txtFilter4.Text <> "" Then pO.Add(txtFilter4.Text)
    If txtFilter5.Text <> "" Then pO.Add(txtFilter5.Text)

    txtVals1.Text = String.Join(";", pO)

    ' Values follow their property box, so a filled property with a blank value still adds an
    ' empty entry: rows p1/v1 and p2/blank give "v1;".
    Dim pO2 As New List(Of String)
    If txtFilter1.Text <> "" Then pO2.Add(txtFilter1a.Text)
    If txtFilter2.Text <> "" Then pO2.Add(txtFilter2a.Text)
    If txtFilter3.Text <> "" Then pO2.Add(txtFilter3a.Text)
    If txtFilter4.Text <> "" Then pO2.Add(txtFilter4a.Text)
    If txtFilter5.Text <> "" Then pO2.Add(txtFilter5a.Text)

    txtVals2.Text = String.Join(";", pO2)

  End Sub

End Class
