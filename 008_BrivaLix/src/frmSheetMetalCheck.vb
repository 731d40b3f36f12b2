''' <summary>
''' Turns a nine-character flag string into nine ticked checkboxes and back again. A "1" at position
''' n ticks box n. loadChecks reads oCheck, which must be set first, and then calls SetHandlers.
''' From then on, any tick enables OK, and boxes 1 and 3 enable or disable boxes 5 and 4. OK
''' rebuilds oCheck from all nine boxes.
''' </summary>
Public Class frmSheetMetalCheck

    Private _oCheck As String
#Region "Properties"
    Public Property oCheck() As String
        Get
            Return _oCheck
        End Get
        Set(ByVal value As String)
            _oCheck = value
        End Set
    End Property

#End Region
#Region "Load"
    Public Sub loadChecks()


        Me.Text = "Sheet Metal Checks"
        ' GetChar is 1-based, so i matches the box number. A null oCheck throws on Length.
        ' Characters after the ninth are ignored, a shorter string leaves the remaining boxes
        ' untouched, and any character other than "1" leaves its box as it is.
        For i = 1 To oCheck.Length
            Select Case i
                Case 1
                    If GetChar(oCheck, i) = "1" Then chkCheckFlatPattern1.Checked = True : chkCheckFlatPattern5.Enabled = True
                Case 2
                    If GetChar(oCheck, i) = "1" Then chkCheckFlatPattern2.Checked = True
                Case 3
                    If GetChar(oCheck, i) = "1" Then chkCheckFlatPattern3.Checked = True : chkCheckFlatPattern4.Enabled = True
                Case 4
                    If GetChar(oCheck, i) = "1" Then chkCheckFlatPattern4.Checked = True
                Case 5
                    If GetChar(oCheck, i) = "1" Then chkCheckFlatPattern5.Checked = True
                Case 6
                    If GetChar(oCheck, i) = "1" Then chkCheckPunches1.Checked = True
                Case 7
                    If GetChar(oCheck, i) = "1" Then chkCheckPunches2.Checked = True
                Case 8
                    If GetChar(oCheck, i) = "1" Then chkCheckMisc1.Checked = True
                Case 9
                    If GetChar(oCheck, i) = "1" Then chkCheckMisc2.Checked = True

            End Select

        Next

        ' Handlers are attached only after the initial ticks, so loading a string does not fire
        ' them or enable OK. Calling this again would attach each handler a second time.
        SetHandlers()

    End Sub
#End Region

    Public Sub SetHandlers()

        ' Handlers with no parameters are accepted here through Visual Basic's relaxed delegate
        ' conversion.
        AddHandler chkCheckFlatPattern1.CheckedChanged, AddressOf SetButtons3
        AddHandler chkCheckFlatPattern2.CheckedChanged, AddressOf SetButtons
        AddHandler chkCheckFlatPattern4.CheckedChanged, AddressOf SetButtons
        AddHandler chkCheckFlatPattern3.CheckedChanged, AddressOf SetButtons2
        AddHandler chkCheckFlatPattern5.CheckedChanged, AddressOf SetButtons
        AddHandler chkCheckPunches1.CheckedChanged, AddressOf SetButtons
        AddHandler chkCheckPunches2.CheckedChanged, AddressOf SetButtons
        AddHandler chkCheckMisc1.CheckedChanged, AddressOf SetButtons
        AddHandler chkCheckMisc2.CheckedChanged, AddressOf SetButtons
    End Sub

    Public Sub SetButtons()
        btnOk.Enabled = True
    End Sub
    ''' <summary>
    ''' The enabled state of box 4 follows box 3's current state. Box 4's own tick is not cleared
    ''' when it is disabled.
    ''' </summary>
    Public Sub SetButtons2()
        If chkCheckFlatPattern3.Checked = True Then
            chkCheckFlatPattern4.Enabled = True
        Else
            chkCheckFlatPattern4.Enabled = False
        End If
        btnOk.Enabled = True
    End Sub

    Public Sub SetButtons3()
        If chkCheckFlatPattern1.Checked = True Then
            chkCheckFlatPattern5.Enabled = True
        Else
            chkCheckFlatPattern5.Enabled = False
        End If
        btnOk.Enabled = True
    End Sub
#Region "Button Click"

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        ' The string starts as all zeros. Each ticked box then replaces the character at its
        ' 0-based index (box number minus one). For example, ticking boxes 1 and 6 gives
        ' "100001000".
        oCheck = "000000000"

        If chkCheckFlatPattern1.Checked Then oCheck = oCheck.Remove(0, 1).Insert(0, "1")
        If chkCheckFlatPattern2.Checked Then oCheck = oCheck.Remove(1, 1).Insert(1, "1")
        If chkCheckFlatPattern3.Checked Then oCheck = oCheck.Remove(2, 1).Insert(2, "1")
        If chkCheckFlatPattern4.Checked Then oCheck = oCheck.Remove(3, 1).Insert(3, "1")
        If chkCheckFlatPattern5.Checked Then oCheck = oCheck.Remove(4, 1).Insert(4, "1")
        If chkCheckPunches1.Checked Then oCheck = oCheck.Remove(5, 1).Insert(5, "1")
        If chkCheckPunches2.Checked Then oCheck = oCheck.Remove(6, 1).Insert(6, "1")
        If chkCheckMisc1.Checked Then oCheck = oCheck.Remove(7, 1).Insert(7, "1")
        If chkCheckMisc2.Checked Then oCheck = oCheck.Remove(8, 1).Insert(8, "1")

    End Sub
#End Region
End Class
