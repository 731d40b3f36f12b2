Imports System.IO
Imports System.Reflection
Imports Microsoft.Win32

''' <summary>
''' The licence check at the add-in's start and the About / activation dialog (TalvoVo). The licence
''' server can't be reached here, so only the code's own trial, offline and refusal paths answer.
''' Every test starts and ends without the registry keys it makes (HKCU\SOFTWARE\EldeVo\...).
''' </summary>
Public Class TalvoVoTests
    Implements IDisposable

    Private Const EldeVoKey As String = "SOFTWARE\EldeVo"
    ' Named as the program names them: Mono caches an open key's values under the name it was
    ' opened with, and a key deleted under another name would still be read from that cache.
    Private Const ToolKey As String = "SOFTWARE\\EldeVo\\Publish Tool"
    Private Const BatchKey As String = "SOFTWARE\\EldeVo\\Publish Tool Batch"
    Private ReadOnly _settingsBefore As Byte()

    Public Sub New()
        CleanRegistry()
        _settingsBefore = If(File.Exists(SettingsFile), File.ReadAllBytes(SettingsFile), Nothing)
        ' The batch module's check runs only when the setting is on: keep it off here.
        Dim store = If(File.Exists(SettingsFile), XDocument.Load(SettingsFile), New XDocument(New XElement("Settings")))
        store.Root.SetElementValue("PublishToolBatch", "False")
        Directory.CreateDirectory(Path.GetDirectoryName(SettingsFile))
        store.Save(SettingsFile)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CleanRegistry()
        If _settingsBefore Is Nothing Then File.Delete(SettingsFile) Else File.WriteAllBytes(SettingsFile, _settingsBefore)
    End Sub

    Private Shared Sub CleanRegistry()
        Registry.CurrentUser.DeleteSubKeyTree(ToolKey, False)
        Registry.CurrentUser.DeleteSubKeyTree(BatchKey, False)
        Using k = Registry.CurrentUser.OpenSubKey(EldeVoKey, True)
            If k Is Nothing Then Return
            k.DeleteValue("mail", False)
            If k.SubKeyCount > 0 OrElse k.ValueCount > 0 Then Return
        End Using
        Registry.CurrentUser.DeleteSubKeyTree(EldeVoKey, False)
    End Sub

    ''' <summary>
    ''' Closes each window the code shows with ShowDialog (from a WinForms timer, which ticks in the
    ''' dialog's own message loop); of a frmActivate it first notes the State and runs the test's action.
    ''' </summary>
    Private Class DialogCloser
        Implements IDisposable
        Public ReadOnly States As New List(Of Integer)
        ''' <summary>An exception the action raised; kept here, since one thrown in the dialog's loop would hang it.</summary>
        Public Failure As Exception
        Private ReadOnly _seen As New List(Of Form)
        Private ReadOnly _timer As New Timer With {.Interval = 50}
        Private ReadOnly _onShown As Action(Of Form)

        Public Sub New(Optional onShown As Action(Of Form) = Nothing)
            _onShown = onShown
            AddHandler _timer.Tick, AddressOf CloseDialogs
            _timer.Start()
        End Sub

        Private Sub CloseDialogs(sender As Object, e As EventArgs)
            For Each f In Application.OpenForms.Cast(Of Form)().ToList()
                If Not f.Visible OrElse _seen.Contains(f) Then Continue For
                _seen.Add(f)
                If f.GetType().Name = "frmActivate" Then
                    States.Add(CType(f, Object).State)
                    Try
                        _onShown?.Invoke(f)
                    Catch ex As Exception
                        Failure = ex
                    End Try
                End If
                f.Close()
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            _timer.Dispose()
            If Failure IsNot Nothing Then Throw New Exception("The dialog action failed.", Failure)
        End Sub
    End Class

    ''' <summary>
    ''' The add-in's start as TestEnv.StartAddIn does it, but without its own dialog closer, so that the
    ''' caller's DialogCloser sees (and closes) each licence dialog.
    ''' </summary>
    Private Shared Function StartedAddIn(Optional app As Inventor.Application = Nothing) As Inventor.ApplicationAddInServer
        Dim assy = Assembly.LoadFrom(Path.Combine(AddInFolder, "InventorEldeVoCore.dll"))
        Dim addIn As Inventor.ApplicationAddInServer = Activator.CreateInstance(assy.GetType("InventorEldeVoCore.InventorEldeVo.StandardAddInServer"))
        addIn.Activate(New Inventor.StandIn.AddInSite(If(app, New Inventor.StandIn.InventorApplication())), True)
        Return addIn
    End Function

    Private Shared Function Licence(addIn As Object) As String
        Return addIn.GetType().GetField("_lic", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(addIn)
    End Function

    Private Shared Function Ctl(form As Form, name As String) As Control
        Return form.Controls.Find(name, True).Single()
    End Function

    ''' <summary>The add-in's start once, with the trial dialog closed; its key is then in place.</summary>
    Private Shared Sub FirstStart()
        Using New DialogCloser()
            StartedAddIn().Deactivate()
        End Using
    End Sub

    <Fact>
    Public Sub FirstStartBeginsTheTrialAndLicensesThePublishTool()
        Dim addIn As Inventor.ApplicationAddInServer
        Using closer As New DialogCloser()
            addIn = StartedAddIn()
            Assert.Equal({3}, closer.States.ToArray())
        End Using
        Assert.Equal("True;False", Licence(addIn))
        addIn.Deactivate()

        Using k = Registry.CurrentUser.OpenSubKey(ToolKey)
            Dim started As Integer = k.GetValue("Version")
            Dim now As Integer = DateTime.Now.Subtract(New DateTime(1970, 1, 1)).TotalSeconds
            Assert.InRange(now - started, -5, 120)
            Assert.False(String.IsNullOrEmpty(k.GetValue("CL")))
            Assert.Null(k.GetValue("licenseKey"))
        End Using
        Assert.Null(Registry.CurrentUser.OpenSubKey(BatchKey))
    End Sub

    <Fact>
    Public Sub TrialOlderThanThirtyDaysGivesNoLicence()
        FirstStart()
        ' The trial as the code would have written it 31 days ago (its start and the code's own check value).
        Dim assy = Assembly.Load(File.ReadAllBytes(Path.Combine(AddInFolder, "TalvoVo.dll")))
        Dim security As Object = assy.CreateInstance("TalvoVo.SecurityManager")
        Using k = Registry.CurrentUser.OpenSubKey(ToolKey, True)
            Dim started As Integer = k.GetValue("Version") - 31 * 24 * 60 * 60
            k.SetValue("Version", started)
            k.SetValue("CL", security.EncryptVersion(CStr(started)))
        End Using

        Dim addIn As Inventor.ApplicationAddInServer
        Dim shown As String = Nothing
        Using closer As New DialogCloser(Sub(f) shown = Ctl(f, "txtActivationPT").Text)
            addIn = StartedAddIn()
            Assert.Equal({2}, closer.States.ToArray())
        End Using
        Assert.Equal("Trial expired", shown)
        Assert.Equal("False;False", Licence(addIn))
        addIn.Deactivate()
    End Sub

    <Fact>
    Public Sub TrialWithoutItsCheckValueGivesNoLicence()
        FirstStart()
        Using k = Registry.CurrentUser.OpenSubKey(ToolKey, True)
            k.DeleteValue("CL")
        End Using

        Dim addIn As Inventor.ApplicationAddInServer
        Using closer As New DialogCloser()
            addIn = StartedAddIn()
            Assert.Equal({4}, closer.States.ToArray())
        End Using
        Assert.Equal("False;False", Licence(addIn))
        addIn.Deactivate()
    End Sub

    ''' <summary>
    ''' After the first start, starts the add-in again (trial running: no dialog) and runs its About
    ''' button with a dialog action; returns what the action read.
    ''' </summary>
    Private Shared Function AboutDialog(act As Func(Of Form, List(Of String))) As List(Of String)
        FirstStart()
        Dim app As New Inventor.StandIn.InventorApplication()
        Dim seen As List(Of String) = Nothing
        Using closer As New DialogCloser(Sub(f) seen = act(f))
            Dim addIn = StartedAddIn(app)
            app.CommandManagerImpl.Definitions.Find("EldeVo:About").Execute()
            addIn.Deactivate()
            Assert.Equal({10}, closer.States.ToArray())
        End Using
        Return seen
    End Function

    Private Shared Function TryKey(f As Form, key As String) As String
        Ctl(f, "txtMail").Text = "user@example.com"
        Ctl(f, "txtKeyPT").Text = key
        CType(Ctl(f, "btnActivatePT"), Button).PerformClick()
        Return Ctl(f, "txtFoutcode").Text
    End Function

    <Fact>
    Public Sub AboutShowsTheTrialAndRefusesAnEmptyOrWrongProductKey()
        Dim seen = AboutDialog(Function(f) New List(Of String) From {
            Ctl(f, "txtActivationPT").Text, TryKey(f, ""), TryKey(f, "CDT-0000-0000")})

        Assert.Equal("Trial expires in 30 days", seen(0))
        Assert.Equal("Key is not valid for Publish Tool", seen(1))
        Assert.Equal("Key is not valid for Publish Tool", seen(2))
        Using k = Registry.CurrentUser.OpenSubKey(ToolKey)
            Assert.Null(k.GetValue("licenseKey"))
        End Using
    End Sub

    <Fact>
    Public Sub AboutRefusesAPublishToolKeyWhileTheLicenceServerIsUnreachable()
        Dim seen = AboutDialog(Function(f) New List(Of String) From {TryKey(f, "PT-0000-0000")})

        Assert.StartsWith("Unable to activate!", seen(0))
        Using k = Registry.CurrentUser.OpenSubKey(ToolKey)
            Assert.Null(k.GetValue("licenseKey"))
        End Using
    End Sub
End Class
