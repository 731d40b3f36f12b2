' Provides a dialog that sends the active drawing to an A4 printer or an A3 printer, or exports it
' as a PDF, and it remembers the user's choices between sessions. The caller sets _invApp and
' CommonFilesPath and then calls startPrintForm, which loads the saved settings from the shared
' Config instance into the controls. Each action button reads the controls, hands the job to the
' host application's print manager or to its PDF translator, writes the choices back through
' SavePrinters, and closes the form. Clicking PDF before startPrintForm has run leaves oDrawDoc
' unset.
Imports Inventor
Imports System.Runtime.InteropServices
Imports System.IO

Public Class frmPrint
    ''' <summary>
    ''' Shared by startPrintForm, which reads the stored values into the controls, and SavePrinters,
    ''' which writes the controls back and persists them.
    ''' </summary>
    Dim mySettings As New Config

    Dim bExitFlag As Boolean = False

    ''' <summary>
    ''' Captured once in startPrintForm and used only by the PDF export; the two print buttons
    ''' re-read ActiveDocument when clicked.
    ''' </summary>
    Dim oDrawDoc As DrawingDocument
    Dim oSketchedSymbolDef As SketchedSymbolDefinition
    Dim oSketchedSymbol As SketchedSymbol


    ''' <summary>
    ''' String overload of SendMessage. lParam is marshalled as a wide string, which is the form the
    ''' cue-banner message needs for its hint text.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Auto)>
    Private Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As Integer, <MarshalAs(UnmanagedType.LPWStr)> ByVal lParam As String) As Int32
    End Function
    ''' <summary>
    ''' Combo-box message that shows grey hint text while the box is empty; it is used only when no
    ''' printer name has been saved yet.
    ''' </summary>
    Const CB_SETCUEBANNER As Integer = &H1703


    ''' <summary>
    ''' Folder holding the three button icons; it must be set before startPrintForm runs.
    ''' </summary>
    Friend Property CommonFilesPath As String
    Friend Property _invApp As Inventor.Application

    ''' <summary>
    ''' Both the host application reference and the icon folder must already be set here, because
    ''' the active document and the icon files are read straight away.
    ''' </summary>
    Sub startPrintForm()

        mySettings.ReadMySettings()

        oDrawDoc = _invApp.ActiveDocument
        Me.Text = "SolraLio Tool - [" & oDrawDoc.DisplayName & "]"

        Dim item As String
        ' Every installed printer goes into both lists, so the A4 box and the A3 box offer the
        ' same names.
        For Each item In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            cboPrinters.Items.Add(item)
            cboPlotters.Items.Add(item)
        Next

        ' LoadBitmapNoLock throws if an icon file is missing from CommonFilesPath, which stops the
        ' rest of the setup.
        btnPrintA4.Image = LoadBitmapNoLock(System.IO.Path.Combine(CommonFilesPath, "printer.ico"))
        btnPrintA3.Image = LoadBitmapNoLock(System.IO.Path.Combine(CommonFilesPath, "plotter.ico"))
        btnPrintPDF.Image = LoadBitmapNoLock(System.IO.Path.Combine(CommonFilesPath, "PDF.ico"))

        If mySettings.Printer = "" Then
            SendMessage(cboPrinters.Handle, CB_SETCUEBANNER, 0, "Select A4 printer....")
        Else
            ' The box is a drop-down list, so the saved name is selected only if that printer is
            ' still installed, or offered as the only entry when no printer is installed at all.
            ' Otherwise the text stays empty and printing asks for a printer.
            If cboPrinters.Items.Count = 0 Then cboPrinters.Items.Add(mySettings.Printer)
            cboPrinters.Text = mySettings.Printer
        End If

        If mySettings.Plotter = "" Then
            SendMessage(cboPlotters.Handle, CB_SETCUEBANNER, 0, "Select A3 printer....")
        Else
            If cboPlotters.Items.Count = 0 Then cboPlotters.Items.Add(mySettings.Plotter)
            cboPlotters.Text = mySettings.Plotter
        End If

        chkA4AllColorsAsBlack.Checked = mySettings.A4AllColorsAsBlack
        chkA4PrintAllSheets.Checked = mySettings.A4PrintAllSheets
        chkA4ModelScale.Checked = mySettings.A4ModelScale

        chkA3AllColorsAsBlack.Checked = mySettings.A3AllColorsAsBlack
        chkA3PrintAllSheets.Checked = mySettings.A3PrintAllSheets
        chkA3ModelScale.Checked = mySettings.A3ModelScale

        ' These lines only ever switch a box on. A false setting leaves whatever state the
        ' designer gave the box.
        If mySettings.PDFAllSheets = True Then chkPDFAllSheets.Checked = True
        If mySettings.PDFColorsBlack2 = True Then chkPDFColors.Checked = True
        If mySettings.PDFLineWeights2 = True Then chkPDFLineWeights.Checked = True
        ' Stored as a bare number and shown with a " DPI" suffix, so 300 becomes "300 DPI". The
        ' PDF export and SavePrinters strip those four characters again.
        cbVectorResolutionPDF.Text = mySettings.PDFResolution2 & " DPI"

    End Sub

    Private Sub btnPrintA4_Click(sender As Object, e As EventArgs) Handles btnPrintA4.Click

        ' Printing is done by IV, but can be implement by API

        'ps: CUSTOMER SHEET SIZE A4 - printer setup IMPORTANT

        If cboPrinters.Text = "" Or cboPrinters.Text = "Select A4 printer..." Then
            ' The form stays open so the user can pick a printer and click again.
            MessageBox.Show("Select a printer from the list.", "EldeVo", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If


        Dim oPrint As DrawingPrintManager
        oPrint = _invApp.ActiveDocument.PrintManager

        With oPrint
            .Printer = cboPrinters.Text
            .ColorMode = PrintColorModeEnum.kPrintDefaultColorMode
            .AllColorsAsBlack = chkA4AllColorsAsBlack.Checked
            .NumberOfCopies = 1

            ' Orientation comes from sheet 1 of the document, whatever sheet is current and
            ' however many sheets are printed.
            If _invApp.ActiveDocument.Sheets.Item(1).Orientation = PageOrientationTypeEnum.kLandscapePageOrientation Then
                .Orientation = PrintOrientationEnum.kLandscapeOrientation
            Else
                .Orientation = PrintOrientationEnum.kPortraitOrientation
            End If

            ' Paper is always A4 here, whatever the drawing's sheet size.
            .PaperSize = PaperSizeEnum.kPaperSizeA4

            If chkA4PrintAllSheets.Checked = True Then
                .PrintRange = PrintRangeEnum.kPrintAllSheets
            Else
                .PrintRange = PrintRangeEnum.kPrintCurrentSheet
            End If

            ' A checked box prints at 1:1. An unchecked box fits the sheet to the paper.
            If chkA4ModelScale.Checked = True Then
                .ScaleMode = PrintScaleModeEnum.kPrintFullScale
            Else
                .ScaleMode = PrintScaleModeEnum.kPrintBestFitScale
            End If

            ' The job is submitted only after every option above is set. The settings are saved
            ' only after submission succeeds.
            .SubmitPrint()
        End With

        SavePrinters(1)

        ' Closing after one job means each use of the dialog sends exactly one print or export.
        Me.Close()
    End Sub
    ''' <summary>
    ''' Same as the A4 path, but it uses the second printer list, A3 paper and the A3 check boxes.
    ''' </summary>
    Private Sub btnPrintA3_Click(sender As Object, e As EventArgs) Handles btnPrintA3.Click

        If cboPlotters.Text = "" Or cboPlotters.Text = "Select A3 printer..." Then
            MessageBox.Show("Select a printer from the list.", "EldeVo", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If


        Dim oPrint As DrawingPrintManager
        oPrint = _invApp.ActiveDocument.PrintManager

        'CUSTOMER SHEET SIZE A3 - printer setup IMPORTANT
        With oPrint
            .Printer = cboPlotters.Text
            .ColorMode = PrintColorModeEnum.kPrintDefaultColorMode
            .AllColorsAsBlack = chkA3AllColorsAsBlack.Checked
            .NumberOfCopies = 1

            If _invApp.ActiveDocument.Sheets.Item(1).Orientation = PageOrientationTypeEnum.kLandscapePageOrientation Then
                .Orientation = PrintOrientationEnum.kLandscapeOrientation
            Else
                .Orientation = PrintOrientationEnum.kPortraitOrientation
            End If

            .PaperSize = PaperSizeEnum.kPaperSizeA3

            If chkA3PrintAllSheets.Checked = True Then
                .PrintRange = PrintRangeEnum.kPrintAllSheets
            Else
                .PrintRange = PrintRangeEnum.kPrintCurrentSheet
            End If

            If chkA3ModelScale.Checked = True Then
                .ScaleMode = PrintScaleModeEnum.kPrintFullScale
            Else
                .ScaleMode = PrintScaleModeEnum.kPrintBestFitScale
            End If
            .SubmitPrint()
        End With

        SavePrinters(1)

        Me.Close()

    End Sub
    Private Sub btnPrintPDF_Click(sender As Object, e As EventArgs) Handles btnPrintPDF.Click
        Dim oPDFTranslator As TranslatorAddIn
        ' The translator add-in is looked up by its fixed class ID and cast so its save-copy
        ' methods can be called.
        oPDFTranslator = _invApp.ApplicationAddIns.ItemById("{0AC6FD96-2F4D-42CE-8BE0-8AEA580399E4}") 'PDF

        Dim oContext As TranslationContext
        oContext = _invApp.TransientObjects.CreateTranslationContext
        ' The export is run as a file-based save, and the output path is supplied through oData
        ' below.
        oContext.Type = IOMechanismEnum.kFileBrowseIOMechanism

        Dim oOptions As NameValueMap
        oOptions = _invApp.TransientObjects.CreateNameValueMap

        Dim oApp As Inventor.Application
        oApp = _invApp

        Dim oData As DataMedium
        oData = oApp.TransientObjects.CreateDataMedium

        ' The options map is filled only when the translator reports that it has save-copy
        ' options; otherwise SaveCopyAs gets the empty map.
        If oPDFTranslator.HasSaveCopyAsOptions(oDrawDoc, oContext, oOptions) Then

            If chkPDFColors.Checked = True Then
                'All colors as black = 1
                oOptions.Value("All_Color_AS_Black") = 1
            Else
                oOptions.Value("All_Color_AS_Black") = 0
            End If

            If chkPDFLineWeights.Checked = True Then
                'REMOVE OBJECTS LINE WEIGHTS
                oOptions.Value("Remove_Line_Weights") = 1
            Else
                oOptions.Value("Remove_Line_Weights") = 0
            End If

            If chkPDFAllSheets.Checked = True Then
                'PRINT ALL SHEETS
                oOptions.Value("Sheet_Range") = PrintRangeEnum.kPrintAllSheets
            Else
                oOptions.Value("Sheet_Range") = PrintRangeEnum.kPrintCurrentSheet
            End If

            ' Strips the trailing " DPI" to get the number. For "400 DPI" the length is 7, 7 - 4 =
            ' 3, and Substring(0, 3) gives "400". The text must be a number followed by those four
            ' characters, or the conversion throws.
            oOptions.Value("Vector_Resolution") = Convert.ToInt32(cbVectorResolutionPDF.Text.Substring(0, cbVectorResolutionPDF.Text.Length - 4))


        End If

        Dim DisplayName As String

        ' The drawing's name without its extension is offered as the default PDF name.
        DisplayName = System.IO.Path.GetFileNameWithoutExtension(oDrawDoc.DisplayName)

        SaveFileDialog1.FileName = DisplayName
        SaveFileDialog1.Filter = "PDF Files (*.pdf)|*.pdf"

        ' Cancelling returns before anything is written. No PDF is made, the settings stay
        ' unchanged and the form stays open.
        If SaveFileDialog1.ShowDialog() = DialogResult.Cancel Then Exit Sub

        ' ... implementing Save Dialog
        If SaveFileDialog1.FileName <> Nothing Then
            oData.FileName = SaveFileDialog1.FileName
        End If

        ' The PDF is written to the path in oData, using the options collected above.
        oPDFTranslator.SaveCopyAs(oDrawDoc, oContext, oOptions, oData)

        SavePrinters(3)

        Me.Close()

    End Sub
    Private Sub btnPrintA4_MouseHover(sender As Object, e As EventArgs) Handles btnPrintA4.MouseHover
        ' The hint is set on hover so it shows whichever printer is selected at that moment.
        ttA4.SetToolTip(btnPrintA4, cboPrinters.Text)
    End Sub
    Private Sub btnPrintA3_MouseHover(sender As Object, e As EventArgs) Handles btnPrintA3.MouseHover
        ' The A4 tooltip component also serves the A3 button, showing the second list's selection.
        ttA4.SetToolTip(btnPrintA3, cboPlotters.Text)
    End Sub
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Try
            Me.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "EldeVo", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' Copies the controls back into mySettings for one output group, 1 for the printers and 3 for
    ''' the PDF, and then always persists. Any other ID changes nothing but still saves.
    ''' </summary>
    Sub SavePrinters(printerID As Integer)

        'ps:save printer settings
        'compare with allready saved settings

        Select Case printerID
            Case 1 'A4 and A3 printer
                'A4 and A3 printer save
                If cboPrinters.Text = mySettings.Printer And cboPlotters.Text = mySettings.Plotter Then
                    'same, nothing
                Else
                    mySettings.Printer = cboPrinters.Text
                    mySettings.Plotter = cboPlotters.Text
                End If

                'A4
                If mySettings.A4AllColorsAsBlack <> chkA4AllColorsAsBlack.Checked Then
                    mySettings.A4AllColorsAsBlack = chkA4AllColorsAsBlack.Checked
                End If
                If mySettings.A4PrintAllSheets <> chkA4PrintAllSheets.Checked Then
                    mySettings.A4PrintAllSheets = chkA4PrintAllSheets.Checked
                End If
                If mySettings.A4ModelScale <> chkA4ModelScale.Checked Then
                    mySettings.A4ModelScale = chkA4ModelScale.Checked
                End If

                'A3
                If mySettings.A3AllColorsAsBlack <> chkA3AllColorsAsBlack.Checked Then
                    mySettings.A3AllColorsAsBlack = chkA3AllColorsAsBlack.Checked
                End If
                If mySettings.A3PrintAllSheets <> chkA3PrintAllSheets.Checked Then
                    mySettings.A3PrintAllSheets = chkA3PrintAllSheets.Checked
                End If
                If mySettings.A3ModelScale <> chkA3ModelScale.Checked Then
                    mySettings.A3ModelScale = chkA3ModelScale.Checked
                End If

            Case 3 'PDF

                If mySettings.PDFAllSheets <> chkPDFAllSheets.Checked Then
                    mySettings.PDFAllSheets = chkPDFAllSheets.Checked
                End If

                ' The two branches together make PDFColorsBlack2 equal to chkPDFColors.Checked.
                ' The same holds for the line-weight block below.
                If mySettings.PDFColorsBlack2 = False Then
                    If chkPDFColors.Checked = True Then
                        mySettings.PDFColorsBlack2 = True
                    End If
                ElseIf mySettings.PDFColorsBlack2 = True Then
                    If chkPDFColors.Checked = False Then
                        mySettings.PDFColorsBlack2 = False
                    End If
                End If

                If mySettings.PDFLineWeights2 = False Then
                    If chkPDFLineWeights.Checked = True Then
                        mySettings.PDFLineWeights2 = True
                    End If
                ElseIf mySettings.PDFLineWeights2 = True Then
                    If chkPDFLineWeights.Checked = False Then
                        mySettings.PDFLineWeights2 = False
                    End If
                End If

                ' This parses the resolution the same way as the export, so it needs the same
                ' "number DPI" text.
                mySettings.PDFResolution2 = Convert.ToInt32(cbVectorResolutionPDF.Text.Substring(0, cbVectorResolutionPDF.Text.Length - 4))

        End Select


        ' The form's Name is passed along with the save, and settings are persisted on every call.
        mySettings.SaveMySettings(Me.Name)

    End Sub
    ''' <summary>
    ''' The file is read fully into memory, so the icon file is not kept open. The image is then
    ''' copied into a new Bitmap, so the result stays usable after the stream-based image is
    ''' disposed by the Using block.
    ''' </summary>
    Public Function LoadBitmapNoLock(ByVal fullPath As String) As Bitmap
        Dim bmp As Bitmap
        Dim bytes As Byte() = System.IO.File.ReadAllBytes(fullPath)

        Using img As Image = Image.FromStream(New MemoryStream(bytes))
            bmp = New Bitmap(img)
        End Using

        Return bmp
    End Function
End Class
