Public Class frmCustomFieldDXF


    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.txtCustomProp.Text = My.Settings.CustomPropDXF

        ' Hooked up after the stored name is loaded, so filling the box leaves OK disabled.
        SetHandlers()

    End Sub

    Sub SetHandlers()
        AddHandler Me.txtCustomProp.TextChanged, Sub()
                                                     SetButtons()
                                                 End Sub
    End Sub

    Sub SetButtons()
        ' Disabled again while the box is empty.
        Me.btnOk.Enabled = Not String.IsNullOrEmpty(Me.txtCustomProp.Text)
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
