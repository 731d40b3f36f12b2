''' <summary>
''' Shows the files listed in ParamErrorString with a count label and an action button, using
''' wording chosen from Description. The properties must be set before loadData runs. For the vault
''' check-in description, loadData adds a checkbox at runtime, and its handler copies each change
''' back into SkipVaultDialog.
''' </summary>
Public Class frmParameterStatus
    Friend Property ParamErrorString() As String()
    Friend Property Description() As String
    Friend Property ButtonText() As String
    Friend Property SkipVaultDialog As Boolean

    Public Sub loadData()
        Me.Text = Description

        Dim fileUpdateString = "updated:"

        btnUpdateParameters.Text = "Update"

        ' ParamErrorString must be at least an empty array, since Length is read here and below;
        ' an empty array disables the button.
        If ParamErrorString.Length = 0 Then btnUpdateParameters.Enabled = False

        ' Matching is exact and case-sensitive; any other Description keeps the "updated:" wording
        ' and adds no extra checkbox.
        Select Case Description
            Case "Create Drawings"
                'Create Drawings should have a check box to keep drawings open. by default it should be set to close
                chkKeepOpen.Visible = True
            Case "Add Drawings to Vault"
                fileUpdateString = "checked in:"
                'Create a new element
                Dim chk As New CheckBox With {
                    .Text = "Skip Check In Dialog",
                    .AutoSize = True,
                    .Location = chkKeepOpen.Location,
                    .Checked = SkipVaultDialog
                }
                'Register Event handler
                AddHandler chk.CheckedChanged, AddressOf CheckBox_CheckedChanged
                'Add to Controls
                Me.Controls.Add(chk)
        End Select

        btnUpdateParameters.Text = ButtonText

        ' For example, three entries with "Add Drawings to Vault" give "3 file(s) need to be
        ' checked in:".
        lblCountFiles.Text = ParamErrorString.Length & " file(s) need to be " & fileUpdateString

        For i = 0 To ParamErrorString.Length - 1
            ListBox1.Items.Add(ParamErrorString(i))
        Next
    End Sub

    ''' <summary>
    ''' Only the runtime checkbox is wired to this handler, so the cast always receives a CheckBox.
    ''' </summary>
    Sub CheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim cbox As CheckBox = CType(sender, CheckBox)
        SkipVaultDialog = cbox.Checked
    End Sub
End Class
