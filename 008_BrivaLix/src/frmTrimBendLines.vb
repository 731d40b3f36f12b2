''' <summary>
''' Edits three numeric settings that are held as strings in public properties, which the caller
''' sets before showing the form and reads afterwards. On load the values are copied into text
''' boxes, and an empty value is shown as "0". On Done, each field that IsNumeric accepts is copied
''' back to its property. A rejected field keeps its earlier value and shows an error. The error
''' also sets DialogResult to None, which keeps a modal form open.
''' </summary>
Public Class frmTrimBendLines

    Public Property trimOffset As String
    Public Property lengthUp As String
    Public Property lengthDown As String

    Private Sub frmTrimBendLines_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.txtTrimOffset.Text = trimOffset
        If txtTrimOffset.Text = "" Then txtTrimOffset.Text = "0"
        Me.txtLengthUp.Text = lengthUp
        If txtLengthUp.Text = "" Then txtLengthUp.Text = "0"
        Me.txtLengthDown.Text = lengthDown
        If txtLengthDown.Text = "" Then txtLengthDown.Text = "0"
    End Sub

    Private Sub btnTrimBendLinesDone_Click(sender As Object, e As EventArgs) Handles btnTrimBendLinesDone.Click

        ' Each field is checked on its own, so valid fields are saved even if another fails, and
        ' two bad fields bring up two messages.
        If IsNumeric(Me.txtTrimOffset.Text) Then
            Me.trimOffset = Me.txtTrimOffset.Text
        Else
            isNumericMessage(Me.txtTrimOffset.Text)
        End If

        If IsNumeric(Me.txtLengthUp.Text) Then
            Me.lengthUp = Me.txtLengthUp.Text
        Else
            isNumericMessage(Me.txtLengthUp.Text)
        End If

        If IsNumeric(Me.txtLengthDown.Text) Then
            Me.lengthDown = Me.txtLengthDown.Text
        Else
            isNumericMessage(Me.txtLengthDown.Text)
        End If

    End Sub

    ''' <summary>
    ''' The parameter receives whichever field's text was rejected, not only the trim offset.
    ''' </summary>
    Public Sub isNumericMessage(_trimOffset As String)
        MessageBox.Show(_trimOffset & " is not numeric." & vbNewLine &
                        "Please enter a number.",
                        My.Resources.AppName,
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Error)
        Me.DialogResult = Windows.Forms.DialogResult.None
    End Sub

End Class
