' Shows a palette dialog of 29 color buttons and records which color the user picks. loadColors
' numbers each button with FindGetal, has getColorIndex write that number's RGB components and hex
' string into the form's shared properties, and paints the button from them. Clicking a button
' copies its number, RGB and hex back into the same properties, so they hold the current choice.
' transColor should be set before loadColors is called, because it is compared against each
' button's number to preselect one.
Imports System.Drawing.Color
Public Class frmColor
    Dim buttons() As Button
    ''' <summary>
    ''' Color number to preselect; loadColors compares it with each button's number.
    ''' </summary>
    Public Property transColor As Integer
    Public Property _index As Integer
    Public Property _red As Integer
    Public Property _green As Integer
    Public Property _blue As Integer
    Public Property strHex As String



    ''' <summary>
    ''' Clears the panel first, so calling this again rebuilds the buttons rather than adding a
    ''' second set. After the loop, _index, RGB and strHex hold the last button's values (number
    ''' 155), not transColor's, until a button is clicked.
    ''' </summary>
    Public Sub loadColors()
        FloLayPAn.Controls.Clear()
        ' Positions 0 to 28 give 29 buttons; FindGetal turns positions 21 to 28 into the numbers
        ' 30 to 155.
        For howOn As Integer = 0 To 28
            Dim newButt As New Button
            newButt.Width = 42
            newButt.Height = 24
            newButt.FlatStyle = FlatStyle.Flat
            newButt.Font = New Font("Microsoft Sans Serif", 8.25, FontStyle.Bold, GraphicsUnit.Point, 0)
            newButt.Text = findGetal(howOn)
            _index = findGetal(howOn)
            ' getColorIndex reads the _index just assigned and overwrites _red, _green, _blue and
            ' strHex, so this order must hold.
            getColorIndex()
            newButt.BackColor = Color.FromArgb(_red, _green, _blue)
            ' GetBrightness is HSL lightness from 0 to 1. For example, 414141 gives about 0.25, so
            ' the text becomes light yellow. Pure blue (0,0,255) comes out at exactly 0.5 and
            ' fails this test.
            If newButt.BackColor.GetBrightness < 0.5 Then
                newButt.ForeColor = Color.LightYellow
            End If
            ' Covers pure blue, which the brightness test misses. A color made by FromArgb has its
            ' ARGB hex as its Name.
            If newButt.BackColor.Name = "ff0000ff" Then
                newButt.ForeColor = Color.LightYellow
            End If

            newButt.Visible = True
            ' The hex string rides on Tag so that ClicMe can read it back without another table
            ' lookup.
            newButt.Tag = strHex

            FloLayPAn.Controls.Add(newButt)
            ' If transColor matches no button number, nothing is preselected and the labels keep
            ' their earlier text.
            If _index = transColor Then
                newButt.Select()

                lblACI.Text = "Color:  " & findColorName(transColor)
                lblRGB.Text = "RGB:  " & _red & ", " & _green & ", " & _blue
                lblHEX.Text = "Hexadecimal:  " & strHex
            End If
            AddHandler newButt.Click, AddressOf ClicMe
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the selection from the clicked button alone: the number from Text, the RGB from
    ''' BackColor and the hex from Tag.
    ''' </summary>
    Private Sub ClicMe(ByVal Sendr As Object, ByVal e As EventArgs)
        Dim btn As Button = Sendr
        lblACI.Text = "Color:  " & findColorName(btn.Text)
        lblRGB.Text = "RGB:  " & btn.BackColor.R.ToString & ", " & btn.BackColor.G.ToString & ", " & btn.BackColor.B.ToString
        lblHEX.Text = "Hexadecimal:  " & btn.Tag
        ' The button's Text, such as "40", is converted implicitly back to an Integer.
        _index = btn.Text
        strHex = btn.Tag
        ' Each byte becomes a string and is then implicitly converted back to an Integer, so the
        ' stored value is the plain component, such as 255.
        _red = btn.BackColor.R.ToString
        _green = btn.BackColor.G.ToString
        _blue = btn.BackColor.B.ToString
        ' OK becomes available only after an explicit click, not after preselection.
        btnOK.Enabled = True
    End Sub
    ''' <summary>
    ''' Maps a button position to a color number. Positions 0 to 20 map to themselves, and positions
    ''' 21 to 28 jump to 30, 40, 50, 60, 70, 105, 135 and 155. For example, position 22 gives 40,
    ''' which findColorName labels "Orange".
    ''' </summary>
    Public Function FindGetal(ByVal oIndex As Integer) As Integer
        Select Case oIndex
            Case 21
                FindGetal = 30
            Case 22
                FindGetal = 40
            Case 23
                FindGetal = 50
            Case 24
                FindGetal = 60
            Case 25
                FindGetal = 70
            Case 26
                FindGetal = 105
            Case 27
                FindGetal = 135
            Case 28
                FindGetal = 155
            Case Else
                FindGetal = oIndex
        End Select
    End Function
    ''' <summary>
    ''' Fills _red, _green, _blue and strHex from _index. A number with no case, such as 21, leaves
    ''' the previous values in place. Numbers 1 and 10 give the same red, 2 and 50 give the same
    ''' yellow, and 11 and 255 give the same FFAAAA.
    ''' </summary>
    Public Sub getColorIndex()
        Select Case _index
            Case 0
                _red = 0
                _green = 0
                _blue = 0
                strHex = "000000"
                Exit Sub
            Case 1
                _red = 255
                _green = 0
                _blue = 0
                strHex = "FF0000"
                Exit Sub
            Case 2
                _red = 255
                _green = 255
                _blue = 0
                strHex = "FFFF00"
                Exit Sub
            Case 3
                _red = 0
                _green = 255
                _blue = 0
                strHex = "00FF00"
                Exit Sub
            Case 4
                _red = 0
                _green = 255
                _blue = 255
                strHex = "00FFFF"
                Exit Sub
            Case 5
                _red = 0
                _green = 0
                _blue = 255
                strHex = "0000FF"
                Exit Sub
            Case 6
                _red = 255
                _green = 0
                _blue = 255
                strHex = "FF00FF"
                Exit Sub
            Case 7
                _red = 255
                _green = 255
                _blue = 255
                strHex = "FFFFFF"
                Exit Sub
            Case 8
                _red = 65
                _green = 65
                _blue = 65
                strHex = "414141"
                Exit Sub
            Case 9
                _red = 128
                _green = 128
                _blue = 128
                strHex = "808080"
                Exit Sub
            Case 10
                _red = 255
                _green = 0
                _blue = 0
                strHex = "FF0000"
                Exit Sub
            Case 11
                _red = 255
                _green = 170
                _blue = 170
                strHex = "FFAAAA"
                Exit Sub
            Case 12
                _red = 189
                _green = 0
                _blue = 0
                strHex = "BD0000"
                Exit Sub
            Case 13
                _red = 189
                _green = 126
                _blue = 126
                strHex = "BD7E7E"
                Exit Sub
            Case 14
                _red = 129
                _green = 0
                _blue = 0
                strHex = "810000"
                Exit Sub
            Case 15
                _red = 129
                _green = 86
                _blue = 86
                strHex = "815656"
                Exit Sub
            Case 16
                _red = 104
                _green = 0
                _blue = 0
                strHex = "680000"
                Exit Sub
            Case 17
                _red = 104
                _green = 69
                _blue = 69
                strHex = "684545"
                Exit Sub
            Case 18
                _red = 79
                _green = 0
                _blue = 0
                strHex = "4F0000"
                Exit Sub
            Case 19
                _red = 79
                _green = 53
                _blue = 53
                strHex = "4F3535"
                Exit Sub
            Case 20
                _red = 255
                _green = 63
                _blue = 0
                strHex = "FF3F00"
                Exit Sub
            Case 30
                _red = 255
                _green = 127
                _blue = 0
                strHex = "FF7F00"
                Exit Sub
            Case 40
                _red = 255
                _green = 191
                _blue = 0
                strHex = "FFBF00"
                Exit Sub
            Case 50
                _red = 255
                _green = 255
                _blue = 0
                strHex = "FFFF00"
                Exit Sub
            Case 60
                _red = 191
                _green = 255
                _blue = 0
                strHex = "BFFF00"
                Exit Sub
            Case 70
                _red = 127
                _green = 255
                _blue = 0
                strHex = "7FFF00"
                Exit Sub
            Case 105
                _red = 63
                _green = 127
                _blue = 79
                strHex = "3F7F4F"
                Exit Sub
            Case 135
                _red = 63
                _green = 127
                _blue = 127
                strHex = "3F7F7F"
                Exit Sub
            Case 155
                _red = 63
                _green = 95
                _blue = 127
                strHex = "3F5F7F"
                Exit Sub
            Case 255
                _red = 255
                _green = 170
                _blue = 170
                strHex = "FFAAAA"
                Exit Sub
        End Select
    End Sub
    ''' <summary>
    ''' Only 1 to 7 and 40 have names. Every other number comes back as its digits, so 105 shows as
    ''' "Color:  105".
    ''' </summary>
    Public Function findColorName(ByVal colorIndex As Integer) As String
        Select Case colorIndex
            Case 1
                findColorName = "Red"
            Case 2
                findColorName = "Yellow"
            Case 3
                findColorName = "green"
            Case 4
                findColorName = "Cyan"
            Case 5
                findColorName = "Blue"
            Case 6
                findColorName = "Magenta"
            Case 7
                findColorName = "White"
            Case 40
                findColorName = "Orange"
            Case Else
                findColorName = colorIndex.ToString
        End Select
    End Function

    ''' <summary>
    ''' Closes the form. Any exception raised while closing appears in a warning message box instead
    ''' of propagating.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Try
            Me.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "EldeVoSettings", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub
End Class
