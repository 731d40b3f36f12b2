' Lets the user choose separate A4 and A3 printers and per-size print options, restored from a
' Config object and saved back on OK. The constructor loads saved values, lists installed printers
' in both boxes and sets each control before attaching change handlers. Each later change goes
' through Set1, which marks the settings as changed; OK saves only then.
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices

Public Class frmPrinter

    Dim mySettings As New Config
    ''' <summary>
    ''' Starts False and turns True on the first user change routed through Set1, so OK saves
    ''' nothing until something changes.
    ''' </summary>
    Private SettingsFlag As Boolean

    ' The SendMessage function sends a message  
    ' to a window or windows.
    Private Declare Auto Function SendMessage Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As Integer, <MarshalAs(UnmanagedType.LPWStr)> ByVal lParam As String) As Int32

    ' Win32 constants.
    Const CB_SETCUEBANNER As Int32 = &H1703

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Text = "Eldevo Print Tool"

        mySettings.ReadMySettings()

        Dim installedPrinter As String
        ' Both lists get the same names in the same order, so either paper size can use any
        ' installed printer.
        For Each installedPrinter In PrinterSettings.InstalledPrinters
            Me.cboPrinterA4.Items.Add(installedPrinter)
            Me.cboPrinterA3.Items.Add(installedPrinter)
        Next

        If mySettings.PrinterA4 = "" Then
            SendMessage(Me.cboPrinterA4.Handle, CB_SETCUEBANNER, 0, "Select A4 printer....")
        Else
            Me.cboPrinterA4.Text = mySettings.PrinterA4
        End If

        If mySettings.PrinterA3 = "" Then
            SendMessage(Me.cboPrinterA3.Handle, CB_SETCUEBANNER, 0, "Select A3 printer....")
        Else
            Me.cboPrinterA3.Text = mySettings.PrinterA3
        End If

        Me.chkAllSheetsA4.Checked = mySettings.AllSheetsA4
        ' Matches Set1, which disables the A3 options while all sheets go to A4.
        If Me.chkAllSheetsA4.Checked = True Then
            Me.grpA3.Enabled = False
        End If

        Me.chkA4AllColorsAsBlack.Checked = mySettings.A4AllColorsAsBlack
        Me.chkA3AllColorsAsBlack.Checked = mySettings.A3AllColorsAsBlack

        Me.chkA4PrintAllSheets.Checked = mySettings.A4PrintAllSheets
        Me.chkA3PrintAllSheets.Checked = mySettings.A3PrintAllSheets

        ' Attached last so restoring saved values above does not raise Set1 and mark the settings
        ' as changed.
        SetHandlers()
    End Sub

    Private Sub btnOkPrint_Click(sender As Object, e As EventArgs) Handles btnOkPrint.Click
        'Save settings
        If SettingsFlag Then
            mySettings.PrinterA4 = Me.cboPrinterA4.Text
            mySettings.PrinterA3 = Me.cboPrinterA3.Text

            mySettings.AllSheetsA4 = Me.chkAllSheetsA4.Checked

            mySettings.A4AllColorsAsBlack = Me.chkA4AllColorsAsBlack.Checked
            mySettings.A3AllColorsAsBlack = Me.chkA3AllColorsAsBlack.Checked

            mySettings.A4PrintAllSheets = Me.chkA4PrintAllSheets.Checked
            mySettings.A3PrintAllSheets = Me.chkA3PrintAllSheets.Checked

            ' All seven values are written together, including ones the user left unchanged.
            mySettings.SaveMySettings(Me.Name)

        End If
    End Sub

    Public Sub SetHandlers()
        AddHandler Me.chkAllSheetsA4.CheckedChanged, AddressOf Me.Set1
        AddHandler Me.cboPrinterA4.SelectedIndexChanged, AddressOf Me.Set1
        AddHandler Me.cboPrinterA3.SelectedIndexChanged, AddressOf Me.Set1
        AddHandler Me.chkA4AllColorsAsBlack.CheckedChanged, AddressOf Me.Set1
        AddHandler Me.chkA3AllColorsAsBlack.CheckedChanged, AddressOf Me.Set1
        AddHandler Me.chkA4PrintAllSheets.CheckedChanged, AddressOf Me.Set1
        AddHandler Me.chkA3PrintAllSheets.CheckedChanged, AddressOf Me.Set1
    End Sub
    Public Sub Set1(sender As Object, e As EventArgs)
        ' Only the all-sheets-to-A4 box affects the A3 group; other senders just set the flag.
        If sender.name = "chkAllSheetsA4" Then
            If Me.chkAllSheetsA4.Checked = True Then
                Me.grpA3.Enabled = False
            Else
                Me.grpA3.Enabled = True
            End If
        End If
        SettingsFlag = True
    End Sub

End Class
