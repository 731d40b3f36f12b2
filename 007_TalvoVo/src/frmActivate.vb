' Drives a licence-activation dialog. The caller sets the public properties and then calls
' StartActivationForm before showing the form. StartActivationForm picks the settings file and
' product file from AppName, fills the form from the per-user registry, and uses ReadRegister to
' turn each stored licence State into texts and button states. The Load handler then closes the
' form at once if ReadRegister set _FC. The activate buttons validate the mail address and key
' prefix, call SecurityManager (which resolves Newtonsoft.Json through MyResolveEventHandler), and
' hand its result code to ActivateLic to update the same controls.
Option Compare Text

Imports System.Net.Mail
Imports Microsoft.Win32

Public Class frmActivate
    ''' <summary>
    ''' Shared by every method that touches the registry: each one opens a subkey here and closes it
    ''' again before returning.
    ''' </summary>
    Dim regVersion As RegistryKey
    ''' <summary>
    ''' Starts as a copy of AppName. btnActivatePTB_Click overwrites it with "Publish Tool Batch",
    ''' so later clicks, the cancel handler and MyResolveEventHandler then work with that name.
    ''' </summary>
    Dim App As String
    ''' <summary>
    ''' Holds the mail address read from the registry at startup, unchanged by later edits to
    ''' txtMail, and is passed to CheckLicense.
    ''' </summary>
    Dim ChangeMail As String
    ''' <summary>
    ''' Set by ReadRegister when an expired trial was already shown within the last three months;
    ''' the Load handler closes the form while it is True.
    ''' </summary>
    Dim _FC As Boolean
    Dim mySettings As New Config
    Public Property Version As String
    Public Property State As Integer
    Public Property AppPath As String
    Public Property AppName As String
    Public Property CommonAppPath As String
    ''' <summary>
    ''' Holds the key prefix of the current product ("PT", "CDT", "PTB", "MT" or "CC"). It is
    ''' reassigned by StartActivationForm and by each activate click.
    ''' </summary>
    Dim _AppCode As String = "X1"
    Dim AppFilePath As String = Nothing

    ''' <summary>
    ''' Must run before the form is shown, because ReadRegister can set _FC here, and
    ''' frmActivate_Load reads _FC.
    ''' </summary>
    Public Sub StartActivationForm()
        App = AppName
        Dim AppTitle As String = AppName

        ' Option Compare Text makes these Select Case matches case-insensitive. For any AppName
        ' not listed, XmlFile is left as it was before ReadMySettings runs.
        Select Case AppName

            Case "Publish Tool"
                mySettings.XmlFile = "PTconfig.xml"
            Case "Copy Design Tool"
                mySettings.XmlFile = "CDTconfig.xml"

        End Select

        ' The three add-on checkboxes mirror the saved settings; btnCancelActivate_Click writes
        ' them back.
        mySettings.ReadMySettings()
        chkPublishToolBatch.Checked = mySettings.PublishToolBatch
        chkSolraLio.Checked = mySettings.SolraLio
        chkEldevoMark.Checked = mySettings.EldevoMark

        grpLicenseInfo.Text = Version
        grpActivate.Text = App
        PictureBox1.Image = My.Resources.LogoEldevoNieuw.ToBitmap()

        'fill in license field if available
        Dim CurrentDate As DateTime = Now

        ' If the subkey is missing, txtMail keeps its designer text and ChangeMail stays Nothing.
        regVersion = Registry.CurrentUser.OpenSubKey("SOFTWARE\\EldeVo\\", False)

        If regVersion IsNot Nothing Then
            txtMail.Text = regVersion.GetValue("mail")
            ChangeMail = txtMail.Text
            regVersion.Close()
        End If

        ' "Publish Tool Batch" and "Mark Tool" only set a file path here; ReadRegister is not
        ' called for them, so their licence texts stay at their designer values.
        Select Case App
            Case "Publish Tool"
                _AppCode = "PT"
                AppFilePath = AppPath & "\BrivaLix.dll"
                ReadRegister(AppName, State, _AppCode)
                ReadRegister("Publish Tool Batch", State, "PTB")
                btnExpand.Enabled = True
            Case "Copy Design Tool"
                _AppCode = "CDT"
                AppFilePath = AppPath & "\CopyDesign.exe"
                ' The Copy Design Tool shares the "PT" key, activation and button controls, so the
                ' control suffix passed is "PT" while _AppCode stays "CDT".
                ReadRegister(AppName, State, "PT")
            Case "Publish Tool Batch"
                _AppCode = "PTB"
                AppFilePath = AppPath & "\Lib\PublishToolBatch.exe"
            Case "Mark Tool"
                _AppCode = "MT"
                AppFilePath = AppPath & "\BrivaLix.dll"
        End Select

        'fill in revision without binary
        AppTitle = AppName
        Try
            AppTitle = AppName & " " & FileVersionInfo.GetVersionInfo(AppFilePath).FileVersion
            tsCopyright.Text = FileVersionInfo.GetVersionInfo(AppFilePath).LegalCopyright
        Catch ex As Exception

        End Try
        Me.Text = AppTitle

        'addon files
        Try
            ' Each add-on label gets its file version appended only when that file exists;
            ' otherwise the label text stays as designed.
            chkPublishToolBatch.Text &= " " & FileVersionInfo.GetVersionInfo(AppPath & "\Lib\PublishToolBatch.exe").FileVersion
        Catch ex As Exception

        End Try

        Try
            chkEldevoMark.Text &= " " & FileVersionInfo.GetVersionInfo(AppPath & "\MineVo.dll").FileVersion
        Catch ex As Exception

        End Try

        Try
            chkSolraLio.Text &= " " & FileVersionInfo.GetVersionInfo(AppPath & "\Lib\SolraLio.dll").FileVersion
        Catch ex As Exception

        End Try

        ' Runs after the ReadRegister calls, so btnActivatePTB.Text is "OK" only when the batch
        ' licence was found active; an active licence keeps its controls disabled.
        If chkPublishToolBatch.Checked = False Then
            txtKeyPTB.Enabled = False
            btnActivatePTB.Enabled = False
        Else
            If btnActivatePTB.Text <> "OK" Then
                txtKeyPTB.Enabled = True
                btnActivatePTB.Enabled = True
            End If
        End If

        ' With an active main licence, ReadRegister's message is cleared and the button reads
        ' "Cancel" instead of any lite-mode text.
        If btnActivatePT.Text = "OK" Then
            txtFoutcode.Clear()
            btnCancelActivate.Text = "Cancel"
        End If

        ' Handlers are attached last, so setting the checkboxes from settings above does not fire
        ' Buttons.
        SetHandlers()
    End Sub

    '################################################################################################################################
    Private Sub frmActivate_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The form opens collapsed; btnExpand_Click switches between MinimumSize and MaximumSize
        ' heights.
        Me.Height = MinimumSize.Height

        ' Closing here makes the dialog vanish before it is seen, which happens for a trial
        ' expired less than three months after the last dismissal.
        If _FC Then
            Me.Close()
        End If

        Me.CenterToScreen()
    End Sub

    Private Sub btnBuy_Click(sender As Object, e As EventArgs) Handles btnBuy.Click
        Process.Start(New ProcessStartInfo("https://eldevo.com/pricing") With {.UseShellExecute = True})
    End Sub

    Private Sub btnCancelActivate_Click(sender As Object, e As EventArgs) Handles btnCancelActivate.Click
        ' Checkbox states are saved on every close through this button, whatever its current
        ' caption.
        mySettings.PublishToolBatch = chkPublishToolBatch.Checked
        mySettings.SolraLio = chkSolraLio.Checked
        mySettings.EldevoMark = chkEldevoMark.Checked

        mySettings.SaveMySettings(Me.Name)

        'store in registry to ask only one time every three months; not storing date != 0 causes registration bug
        If chkAutoUpdate.Visible Then
            ' Dividing .NET ticks (100 ns) by 10,000,000 gives whole seconds since 1970.
            ' ReadRegister compares this value against the three-month window.
            Dim dnsta As Integer = (Now.Subtract(New DateTime(1970, 1, 1)).Ticks / 10000000)
            ' The write only happens if the product subkey already exists; it is opened writable
            ' and not created.
            regVersion = Registry.CurrentUser.OpenSubKey($"SOFTWARE\\EldeVo\\{App}", True)
            If regVersion IsNot Nothing Then
                regVersion.SetValue("DNSTA", dnsta)
                regVersion.Close()
            End If
        End If

        Me.Close()
    End Sub

    ''' <summary>
    ''' _TextColor resets the red error colour on click; Buttons reacts to any add-on checkbox
    ''' change.
    ''' </summary>
    Sub SetHandlers()
        'highlighting
        AddHandler txtMail.MouseClick, AddressOf _TextColor 'ensure that MouseClick event is raised, because clicking with mouse will not cause GotFocus event
        AddHandler txtKeyPT.MouseClick, AddressOf _TextColor
        AddHandler txtKeyPTB.MouseClick, AddressOf _TextColor
        AddHandler chkPublishToolBatch.CheckedChanged, AddressOf Buttons
        AddHandler chkSolraLio.CheckedChanged, AddressOf Buttons
        AddHandler chkEldevoMark.CheckedChanged, AddressOf Buttons
    End Sub

    ''' <summary>
    ''' Dispatches on the control's Name through late binding, so it also works when called directly
    ''' with a control, as the activate clicks do. txtKeyPT also resets txtMail because a key error
    ''' can follow a mail error.
    ''' </summary>
    Sub _TextColor(sender As Object, e As EventArgs)
        Select Case sender.name
            Case "txtMail"
                txtMail.ForeColor = Drawing.Color.FromName(KnownColor.WindowText)
            Case "txtKeyPT"
                txtKeyPT.ForeColor = Drawing.Color.FromName(KnownColor.WindowText)
                txtMail.ForeColor = Drawing.Color.FromName(KnownColor.WindowText)
            Case "txtKeyPTB"
                txtKeyPTB.ForeColor = Drawing.Color.FromName(KnownColor.WindowText)
        End Select
    End Sub

    ''' <summary>
    ''' Only the batch checkbox enables or disables its key controls; any checkbox change otherwise
    ''' relabels the close button "Done" so the settings change reads as confirmed.
    ''' </summary>
    Sub Buttons(sender As Object, e As EventArgs)
        If sender.name = "chkPublishToolBatch" Then
            If chkPublishToolBatch.Checked Then
                If btnActivatePTB.Text <> "OK" Then
                    txtKeyPTB.Enabled = True
                    btnActivatePTB.Enabled = True
                    ' Prefills the batch key with a text lacking the "PTB" prefix.
                    ' btnActivatePTB_Click treats such a key as a trial request when no batch
                    ' subkey exists yet.
                    txtKeyPTB.Text = "Trial"
                Else
                    Exit Sub
                End If
            Else
                txtKeyPTB.Enabled = False
                btnActivatePTB.Enabled = False
            End If
        End If
        ' Skipped by the Exit Sub above when the batch licence is already active.
        btnCancelActivate.Text = "Done"
    End Sub

    ''' <summary>
    ''' Finds the button and two text boxes by name suffix and fills them from the product's
    ''' registry subkey. Controls.Find(...)(0) throws if no control carries that suffix. It returns
    ''' nothing; all output goes to controls and _FC.
    ''' </summary>
    Function ReadRegister(_App As String, _State As Integer, AppCode As String)
        Dim ButtonActivate As Button = DirectCast(Controls.Find("btnActivate" & AppCode, True)(0), Button)
        Dim key As TextBox = DirectCast(Controls.Find("txtKey" & AppCode, True)(0), TextBox)
        Dim activation As TextBox = DirectCast(Controls.Find("txtActivation" & AppCode, True)(0), TextBox)

        Dim TimeStampInSeconds As Integer
        Dim sta As String

        Dim dnsta As Integer
        Dim CurrentDate As DateTime = Now

        ' A missing subkey leaves every control untouched, whatever the state.
        regVersion = Registry.CurrentUser.OpenSubKey($"SOFTWARE\\EldeVo\\{_App}", False)

        If regVersion IsNot Nothing Then
            key.Text = regVersion.GetValue("licenseKey")
            ' _State comes from the caller, and the registry is only read for the key, trial
            ' start, expiry and DNSTA values. Unlisted states only fill the key box.
            Select Case _State
                Case 0 'license does not exist
                    txtFoutcode.Text = "License key does not exist!" & vbCrLf & "Enter a valid License Key to activate."
                    activation.Text = "-"
                Case 1 'license is exists
                    activation.Text = "-"
                Case 2 'trial expired and not renewed
                    txtFoutcode.Text = "Buy a license and enter the key to activate."
                    btnCancelActivate.Text = "Continue in" & vbCrLf & "lite mode"
                    activation.Text = "Trial expired"

                    ' For example, with DNSTA = 1,000,000,000 and now = 1,005,000,000:
                    ' 1,005,000,000 − 7,776,000 (90 days) = 997,224,000 is below DNSTA, so _FC is
                    ' set and the form closes on load. After 90 days the auto-update box appears
                    ' instead, and cancelling stores a fresh DNSTA.
                    dnsta = (Now.Subtract(New DateTime(1970, 1, 1)).Ticks / 10000000)
                    sta = regVersion.GetValue("DNSTA")

                    If dnsta - (60 * 60 * 24 * 30 * 3) < CDbl(sta) Then
                        _FC = True
                    Else
                        chkAutoUpdate.Visible = True
                    End If
                Case 3 'trial activated
                    txtFoutcode.Text = "Trial successfully activated!" & vbCrLf & "You can use all functionality for 30 days."
                    activation.Text = "Trial expires in 30 days"
                Case 4 'server key not found for internal license check
                    txtFoutcode.Text = "A serious problem has been identified!" & vbCrLf & "Enter a valid License Key to activate."
                    activation.Text = "-"
                    btnCancelActivate.Text = "Continue in" & vbCrLf & "lite mode"
                Case 5 'license has been deactivated online
                    txtFoutcode.Text = "License has been deactivated by your CAD administrator!"
                    activation.Text = "Lite version"
                    btnCancelActivate.Text = "Continue in" & vbCrLf & "lite mode"
                Case 6 'license has been deactivated online
                    txtFoutcode.Text = "License has been deactivated by Eldevo!"
                    activation.Text = "Lite version"
                    btnCancelActivate.Text = "Continue in" & vbCrLf & "lite mode"
                Case 10 'license is activated
                    If key.Text = "" Then

                        ' An empty key means a trial. "Version" holds the trial start in seconds
                        ' since 1970, and 2,592,000 seconds (30 days) are added to get the end.
                        TimeStampInSeconds = regVersion.GetValue("Version") + (60 * 60 * 24 * 30) 'exact 30 days
                        CurrentDate = Now
                        Dim secondsFrom1970 As Int32 = (CurrentDate.Subtract(New DateTime(1970, 1, 1))).Ticks / 10000000
                        Dim daysBetween As Integer
                        ' Example: with 200,000 seconds left, 200,000 / 86,400 = 2.31, and CInt
                        ' gives 2 days. CInt rounds halves to even, so 2.5 also shows 2.
                        If secondsFrom1970 < TimeStampInSeconds Then
                            'round up trial date, because we use date without time; use forced rounding 30 day expiry date; we cannot use check at mainForm_load, because of requred reread registry when check has been succeeded
                            daysBetween = CInt((TimeStampInSeconds - secondsFrom1970) / (60 * 60 * 24))
                            txtFoutcode.Text = "Trial successfully activated!" & vbCrLf & "You can use all functionality for 30 days."
                            activation.Text = "Trial expires in " & daysBetween.ToString & " days"
                            btnCancelActivate.Text = "Continue with" & vbCrLf & "Trial"
                        Else
                            txtFoutcode.Text = "Buy a license and enter the key to activate."
                            activation.Text = "Trial expired"
                            btnCancelActivate.Text = "Continue in" & vbCrLf & "lite mode"

                            ButtonActivate.Enabled = True
                            key.Enabled = True
                        End If

                    Else
                        txtFoutcode.Text = ""
                        ' Only calendar dates are subtracted, so the time of day is ignored. An
                        ' expiresAt of tomorrow gives 1 day and counts as active; today gives 0
                        ' and counts as expired.
                        Dim timeRemaining = Convert.ToDateTime(regVersion.GetValue("expiresAt")).Date - CurrentDate.Date
                        Dim daysBetween As Integer = timeRemaining.Days
                        activation.Text = "License expires in " & daysBetween.ToString & " days"

                        ' Only an unexpired licence locks the button, mail and key against
                        ' editing.
                        If daysBetween < 1 Then
                            txtFoutcode.Text = "Renew your license."
                            activation.Text = "License expired."
                            btnCancelActivate.Text = "Continue in" & vbCrLf & "lite mode"
                        Else
                            ButtonActivate.Text = "OK"
                            ButtonActivate.Image = My.Resources.Yes.ToBitmap()
                            ButtonActivate.ImageAlign = ContentAlignment.MiddleLeft
                            ButtonActivate.Enabled = False

                            txtMail.Enabled = False
                            key.Enabled = False
                        End If
                    End If
            End Select

            regVersion.Close()
        End If
    End Function

    ''' <summary>
    ''' Turns a CheckLicense result code into messages. Codes it does not list leave txtFoutcode as
    ''' the caller cleared it, so it shows empty.
    ''' </summary>
    Function ActivateLic(LicCheck As Integer, AppCode As String)
        ' Copy Design Tool and the "CC" products have no controls of their own and reuse the "PT"
        ' set.
        If AppCode = "CDT" Then AppCode = "PT"
        If AppCode = "CC" Then AppCode = "PT"

        Dim ButtonActivate As Button = DirectCast(Controls.Find("btnActivate" & AppCode, True)(0), Button)
        Dim key As TextBox = DirectCast(Controls.Find("txtKey" & AppCode, True)(0), TextBox)
        Dim activation As TextBox = DirectCast(Controls.Find("txtActivation" & AppCode, True)(0), TextBox)

        ' Codes 0, 2 and 9 clear the key so a new one must be typed; codes 3, 4 and 8 keep it for
        ' a retry.
        Select Case LicCheck
            Case 0 'already active - key faulty
                txtFoutcode.Text = "License key does not exist!" & vbCrLf & "Enter a valid License Key to activate."
                key.Clear()
            Case 1 'activation ok
                txtFoutcode.Text = "License is ok." & vbCrLf & "Restart Inventor to enable full version."
                ButtonActivate.Text = "OK"
                ButtonActivate.Enabled = False
                btnCancelActivate.Text = "Done"
                key.Enabled = False
            Case 2 'already active
                txtFoutcode.Text = "License is already activated!" & vbCrLf & "Try another key or deactivate this key in your portal."
                key.Clear()
            Case 3 'expired - renew licence
                txtFoutcode.Text = "License expired!"
            Case 4 'activation problem
                txtFoutcode.Text = "Activation error!"
            Case 8 'unable to reach eldevo server
                txtFoutcode.Text = "Unable to activate!" & vbCrLf & "   --> check your internet connection." & vbCrLf & "   --> enable eldevo.com in your firewall settings."
            Case 9 'license not found online
                txtFoutcode.Text = "License not found!"
                key.Clear()
        End Select
    End Function

    ''' <summary>
    ''' MailAddress throws on a malformed, empty or Nothing address, and any exception maps to
    ''' False.
    ''' </summary>
    Function IsValidEmailFormat(s As String) As Boolean
        Try
            Dim mail As New MailAddress(s)
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Handles assembly loads that failed elsewhere. Only a request whose name contains
    ''' "Newtonsoft" is answered, by loading Json.NET from a folder chosen by App. Returning Nothing
    ''' for other names lets the failure stand.
    ''' </summary>
    Public Function MyResolveEventHandler(sender As Object, args As ResolveEventArgs) As System.Reflection.Assembly

        Dim AddinPath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        AddinPath = IO.Path.Combine(AddinPath, "Autodesk\ApplicationPlugins")

        ' "Publish Tool" loads from AppPath. Copy Design Tool tries the per-user plugin bundle,
        ' then the machine-wide one. Any other App, including "Publish Tool Batch" after its
        ' click, uses the custom-command bundle.
        Select Case App
            Case "Publish Tool"
                AddinPath = IO.Path.Combine(AppPath, "Newtonsoft.Json.dll")
            Case "Copy Design Tool"
                AddinPath = IO.Path.Combine(AddinPath, "GalroroMechanicalDesign_CopyDesignTool.bundle\Contents\Newtonsoft.Json.dll")
                If Not IO.File.Exists(AddinPath) Then
                    AddinPath = "C:\ProgramData\Autodesk\ApplicationPlugins\GalroroMechanicalDesign_CopyDesignTool.bundle\Contents\Newtonsoft.Json.dll"
                End If
            Case Else
                AddinPath = IO.Path.Combine(AddinPath, "EldevoCustomCommand.bundle\Contents\Newtonsoft.Json.dll")
        End Select

        ' LoadFrom throws if the chosen file is missing, and that exception then surfaces where
        ' the assembly was requested.
        If args.Name.Contains("Newtonsoft") Then
            Dim nJason As System.Reflection.Assembly = System.Reflection.Assembly.LoadFrom(AddinPath)
            Return nJason
        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' Order of checks: mail format first, then the key prefix, and only then the licence call.
    ''' </summary>
    Private Sub btnActivatePT_Click(sender As Object, e As EventArgs) Handles btnActivatePT.Click
        txtFoutcode.Clear()
        _TextColor(txtKeyPT, Nothing)

        ' A bad mail address stops here, before any prefix or licence check.
        If Not IsValidEmailFormat(txtMail.Text) Then
            txtFoutcode.Text = "Mail address is not valid!"
            txtMail.ForeColor = Drawing.Color.Red
        Else
            Select Case App
                Case "Publish Tool"
                    _AppCode = "PT"
                Case "Copy Design Tool"
                    _AppCode = "CDT"
                Case "Publish Tool Batch"
                    _AppCode = "PTB"
                Case Else
                    _AppCode = "CC"
            End Select

            ' StartsWith is a .NET call and ignores Option Compare Text, so the prefix must match
            ' in case, for example "PT" but not "pt".
            Dim Key As String = txtKeyPT.Text.Trim
            ' "Publish Tool" keys must start with "PT", so a "PTB" key also passes this test.
            If Not Key.StartsWith(_AppCode) Then
                txtFoutcode.Text = "Key is not valid for " & App
                txtKeyPT.ForeColor = Drawing.Color.Red
            Else

                Dim SecurityManager As New SecurityManager With {
                    .App = App,
                    .Key = Key,
                    .Mail = txtMail.Text.Trim
            }

                ' Each click adds another subscription to AssemblyResolve; nothing in the form
                ' removes them.
                AddHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf MyResolveEventHandler
                Dim licCheck As Integer = SecurityManager.CheckLicense(ChangeMail)

                ' The follow-up PUT is sent only for result 1, a successful activation.
                If licCheck = 1 Then
                    SecurityManager.HttpClientRequestPut()
                End If

                ActivateLic(licCheck, _AppCode)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Activates or starts a trial for the batch add-on. It uses the same mail as the main product
    ''' but skips the mail format check.
    ''' </summary>
    Private Sub btnActivatePTB_Click(sender As Object, e As EventArgs) Handles btnActivatePTB.Click
        txtFoutcode.Clear()
        _TextColor(btnActivatePT, Nothing)

        ' From here on App names the batch product for the rest of the form's life.
        App = "Publish Tool Batch"
        _AppCode = "PTB"

        Dim Key As String = txtKeyPTB.Text.Trim
        Dim SecurityManager As New SecurityManager
        SecurityManager.App = App
        SecurityManager.Key = Key
        SecurityManager.Mail = txtMail.Text.Trim

        ' A key without the "PTB" prefix, such as the "Trial" prefill, is a trial request when the
        ' batch subkey does not exist yet; otherwise it is rejected.
        If Not Key.StartsWith(_AppCode) Then
            regVersion = Registry.CurrentUser.OpenSubKey($"SOFTWARE\\EldeVo\\{App}", True)
            ' CheckDate runs only when the subkey is missing. ReadRegister then shows the trial
            ' texts (state 3) only if the subkey exists after that call.
            If regVersion Is Nothing Then
                SecurityManager.CheckDate()
                ReadRegister(App, 3, "PTB")
            Else
                If regVersion IsNot Nothing Then
                    regVersion.Close()
                End If
                txtFoutcode.Text = "Key is not valid for " & App
                txtKeyPTB.ForeColor = Drawing.Color.Red
            End If
        Else
            ' Unlike the main button, the PUT request here follows every prefixed key, whatever
            ' licCheck returns.
            AddHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf MyResolveEventHandler
            Dim licCheck As Integer = SecurityManager.CheckLicense(ChangeMail)
            SecurityManager.HttpClientRequestPut()
            ActivateLic(licCheck, _AppCode)
        End If
    End Sub

    ''' <summary>
    ''' The caption doubles as the state flag: "&gt;&gt;" means collapsed.
    ''' </summary>
    Private Sub btnExpand_Click(sender As Object, e As EventArgs) Handles btnExpand.Click
        If btnExpand.Text = ">>" Then
            grpModules.Visible = True
            Me.Height = MaximumSize.Height
            btnExpand.Text = "<<"
        Else
            grpModules.Visible = False
            Me.Height = MinimumSize.Height
            btnExpand.Text = ">>"
        End If
    End Sub
End Class
