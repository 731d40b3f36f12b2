''' <summary>
''' A dialog that gathers export options for thumbnails or PDF output and saves the front-page and
''' job-number-size choices to user settings when OK is clicked. The constructor fills the controls
''' from settings and defaults, sets the caption from the export mode, and then attaches change
''' handlers. Checking the change-thumbnails box enables or disables the display-mode combo. Each
''' combo choice writes its numeric code into the display-mode text box.
''' </summary>
Public Class frmPDFlist
    Public Sub New(bSheetMetalLic As Boolean, ExportM As Integer)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Text = "Thumbnails PDF"

        ' A false flag leaves OK in its designer state, because nothing here disables it.
        If bSheetMetalLic = True Then
            btnOkPDFlist.Enabled = True
        End If
        chkInsertFrontpage.Checked = My.Settings.InsertFrontSheet

        cboDisplayMode.Text = "Shaded with edges"
        txtDisplayMode.Text = 8710 ' Shaded with edges
        'Load setting to jobnumbersize
        txtJobNumberSize.Value = My.Settings.JobNumberSize

        ' Modes other than 0 to 2 keep the "Thumbnails PDF" caption.
        Select Case ExportM
            Case 0
                Me.Text = "Thumbnails Standard Parts"
            Case 1
                Me.Text = "Thumbnails Sheet Metal Parts"
            Case 2
                Me.Text = "Library Parts PDF"
                grpThumbnails.Enabled = False
        End Select

        ' Handlers are attached after the defaults are set, so seeding the combo above does not
        ' run SetButtons2.
        SetHandlers()
    End Sub

    Private Sub btnCancelPDFlist_Click(sender As Object, e As EventArgs) Handles btnCancelPDFlist.Click
        Me.Close()
    End Sub

    Private Sub btnOkPDFlist_Click(sender As Object, e As EventArgs) Handles btnOkPDFlist.Click
        My.Settings.InsertFrontSheet = chkInsertFrontpage.Checked
        'Save setting to jobnumber
        My.Settings.JobNumberSize = CSng(txtJobNumberSize.Value)
        My.Settings.Save()
    End Sub

    Public Sub SetHandlers()
        AddHandler chkChangeThumbs.CheckedChanged, Sub() SetButtons()
        AddHandler cboDisplayMode.SelectedIndexChanged, Sub() SetButtons2()
    End Sub

    Sub SetButtons()
        If chkChangeThumbs.Checked = True Then
            cboDisplayMode.Enabled = True
        Else
            cboDisplayMode.Enabled = False
        End If
    End Sub

    Sub SetButtons2()
        ' Any index outside 0 to 2, such as -1, leaves the previous code, like the starting 8710,
        ' unchanged.
        Select Case (cboDisplayMode.SelectedIndex)
            Case 0
                txtDisplayMode.Text = 8710 ' Shaded with edges
            Case 1
                txtDisplayMode.Text = 8706 ' Wireframe
            Case 2
                txtDisplayMode.Text = 8711 ' Wireframe without hidden edges
        End Select
    End Sub
End Class
