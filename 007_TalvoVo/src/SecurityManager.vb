Option Compare Text

Imports System.IO
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports Microsoft.Win32
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

''' <summary>
''' Option Compare Text makes every string comparison in this class case-insensitive, including the
''' App name checks and the _errorCode tests.
''' </summary>
Public Class SecurityManager

    ''' <summary>
    ''' Current time in whole seconds since 1970-01-01, refreshed at the start of CheckDate and
    ''' compared against the stored trial start.
    ''' </summary>
    Private TrialStart%
    Private TrialStart1%
    ''' <summary>
    ''' One registry handle is shared by all methods. ValidateLicense reads licenseKey, token and
    ''' expiresAt through it, so it depends on CheckDate having opened the application key first.
    ''' </summary>
    Private regVersion As RegistryKey
    ''' <summary>
    ''' Trial start in seconds, read from the Version value. CheckDate also sets it when it creates
    ''' the trial.
    ''' </summary>
    Private TrialReg% = 0
    ''' <summary>
    ''' Encoded copy of the trial start, read from the CL value and checked against TrialReg.
    ''' </summary>
    Private TrialRegCheck$
    ''' <summary>
    ''' Trial length in days. CheckDate converts it to seconds, so 30 days becomes 2,592,000.
    ''' </summary>
    Private Trialdays% = 30
    Dim regGUID$ = ""
    ''' <summary>
    ''' Set by HttpClientRequest. It holds "404" when the license is not found, "999" for no
    ''' response or any other failure status, and otherwise the numeric status text such as "200".
    ''' </summary>
    Dim _errorCode$
    Dim LogFile$ = Nothing
    ''' <summary>
    ''' Base address for every request. Relative URLs such as the key or "activate/" plus the key
    ''' are resolved against it.
    ''' </summary>
    Private ReadOnly srvString As String = "https://licenses.example/wp-json/lmfwc/v2/licenses/"
    ''' <summary>
    ''' Query string appended to every license request.
    ''' </summary>
    Private ReadOnly S$ = "consumer_key=YOUR_CONSUMER_KEY&consumer_secret=YOUR_CONSUMER_SECRET"
    Public Property InventorVersion$
    Public Property AppPath$
    Public Property CommonAppPath$
    Public Property App$
    Public Property Key$
    Public Property Mail$
    ''' <summary>
    ''' License status stored after activation. HttpClientRequestPut sends nothing when it is 3.
    ''' </summary>
    Public Property Status%


    ''' <summary>
    ''' Decides whether the app may run. With no application key it creates a trial and returns
    ''' True. With a stored licenseKey it defers to ValidateLicense. Otherwise it checks the trial
    ''' record's integrity and age, showing the activation form (skipped for the batch app name)
    ''' before returning False.
    ''' </summary>
    Public Function CheckDate() As Boolean
        ' Ticks divided by 10,000,000 gives seconds as a Double, which is rounded into the Integer
        ' field.
        TrialStart = DateAndTime.Now.Subtract(New DateTime(1970, 1, 1)).Ticks / 10000000
        ' Opened read-only. Nothing here means first run and selects the trial-creation branch.
        regVersion = Registry.CurrentUser.OpenSubKey("SOFTWARE\\EldeVo\\" + App, False)
        If Not regVersion Is Nothing Then '''''check if file exists
            Key = regVersion.GetValue("licenseKey")
            If Key Is Nothing Then  '''''check if license Key exists
                TrialReg = CInt(regVersion.GetValue("Version"))
                TrialRegCheck = CStr(regVersion.GetValue("CL"))
                regGUID = CStr(regVersion.GetValue("GUID"))
                If regGUID Is Nothing Then
                    ' Reopened writable because the handle from the earlier open cannot be
                    ' written. The Guid is stored through SetValue as an object.
                    regVersion = Registry.CurrentUser.OpenSubKey("SOFTWARE\\EldeVo\\" + App, True)
                    Dim _GUID As Guid = Guid.NewGuid
                    regVersion.SetValue("GUID", _GUID)
                End If

                ' The trial check below uses only the values already read into fields, so the key
                ' can be closed here.
                regVersion.Close()

            Else '''''check if license Key is valid
                Return ValidateLicense()
            End If

        Else '''''create trial registries
            Dim _GUID As Guid = Guid.NewGuid
            TrialReg = TrialStart
            ' Version and CL are written together from the same start time. Changing one without
            ' the other makes the comparison in the trial check fail.
            regVersion = Registry.CurrentUser.CreateSubKey("SOFTWARE\\EldeVo\\" + App)
            Dim strVersion = TrialStart
            Dim strRegCheck = EncryptVersion(strVersion)
            regVersion.SetValue("Version", strVersion)
            regVersion.SetValue("CL", strRegCheck)
            regVersion.SetValue("GUID", _GUID)
            regVersion.Close()
            If Not App = "Publish Tool Batch" Then
                Dim FRM As New frmActivate
                FRM.Version = InventorVersion
                FRM.AppName = App
                ' State tells the activation form which case it is shown for. This branch uses 3,
                ' for a freshly created trial.
                FRM.State = 3
                FRM.AppPath = AppPath
                FRM.CommonAppPath = CommonAppPath
                FRM.StartActivationForm()
                FRM.ShowDialog()
            End If
            ' A first run is always allowed, whether or not the form was shown.
            Return True

        End If

        ' CL is decoded back to digits and must equal Version exactly. A missing CL or a mismatch
        ' goes to the State 4 branch and returns False.
        If TrialRegCheck IsNot Nothing AndAlso CDbl(DecryptVersion(TrialRegCheck)) - TrialReg = 0 Then  '''''check clearence Code
            ' The trial ends at start plus 2,592,000 seconds. For a start of 1,000,000,000 the end
            ' is 1,002,592,000, so a current time of 1,002,591,999 passes and 1,002,592,000 fails.
            Dim TrialDays1% = TrialReg + Trialdays * (24 * 60 * 60)
            If TrialStart < TrialDays1 Then
                Return True
            Else
                If Not App = "Publish Tool Batch" Then
                    Dim FRM As New frmActivate
                    FRM.Version = InventorVersion
                    FRM.AppName = App
                    FRM.State = 2
                    FRM.AppPath = AppPath
                    FRM.CommonAppPath = CommonAppPath
                    FRM.StartActivationForm()
                    FRM.ShowDialog()
                End If
                Return False
            End If

        Else

            If Not App = "Publish Tool Batch" Then
                Dim FRM As New frmActivate
                FRM.Version = InventorVersion
                FRM.AppName = App
                FRM.State = 4
                FRM.AppPath = AppPath
                FRM.CommonAppPath = CommonAppPath
                FRM.StartActivationForm()
                FRM.ShowDialog()
            End If
            Return False

        End If

    End Function

    ''' <summary>
    ''' Maps each digit character through a fixed substitution table, one output character per input
    ''' character. DecryptVersion is its inverse, so a digit string survives the round trip. The
    ''' Integer passed in at creation is implicitly converted to its decimal text.
    ''' </summary>
    Function EncryptVersion(ByVal key As String) As String
        Dim i As Integer
        Dim strTemp As String = String.Empty
        Dim strCheck As Char
        Dim strKey As String = key
        For i = 0 To strKey.Length - 1
            ' Without a Case Else, a non-digit character repeats the previous output character, or
            ' a null character if it comes first.
            Select Case strKey.Chars(i)
                Case "0"c
                    strCheck = "X"
                Case "1"c
                    strCheck = "5"
                Case "2"c
                    strCheck = "Y"
                Case "3"c
                    strCheck = "G"
                Case "4"c
                    strCheck = "K"
                Case "5"c
                    strCheck = "M"
                Case "6"c
                    strCheck = "2"
                Case "7"c
                    strCheck = "R"
                Case "8"c
                    strCheck = "0"
                Case "9"c
                    strCheck = "A"
            End Select
            strTemp = strTemp + strCheck
        Next
        Return strTemp
    End Function

    ''' <summary>
    ''' Reverses EncryptVersion character by character. The result is parsed as a number in
    ''' CheckDate.
    ''' </summary>
    Function DecryptVersion(ByVal key As String) As String
        Dim i As Integer
        Dim strTemp As String = String.Empty
        Dim strCheck As Char
        Dim strKey As String = key
        For i = 0 To strKey.Length - 1
            Select Case strKey.Chars(i)
                Case "X"c
                    strCheck = "0"
                Case "5"c
                    strCheck = "1"
                Case "Y"c
                    strCheck = "2"
                Case "G"c
                    strCheck = "3"
                Case "K"c
                    strCheck = "4"
                Case "M"c
                    strCheck = "5"
                Case "2"c
                    strCheck = "6"
                Case "R"c
                    strCheck = "7"
                Case "0"c
                    strCheck = "8"
                Case "A"c
                    strCheck = "9"
            End Select
            strTemp = strTemp + strCheck
        Next
        Return strTemp
    End Function

    ''' <summary>
    ''' Looks up the stored Key on the server and activates it when it has never been activated. It
    ''' returns 9 for not found, 8 for no server, 0 when success is false, 4 for no expiry, 3 for
    ''' expired, 2 when already activated and 1 for valid. On activation it writes expiresAt,
    ''' licenseKey, status and token under the application key.
    ''' </summary>
    Public Function CheckLicense(_changeMail$) As Integer
        If Not _changeMail = Mail Then
            ' The mail value goes to the parent key, not the per-application key, and is written
            ' only when the argument differs from Mail.
            regVersion = Registry.CurrentUser.OpenSubKey("SOFTWARE\\EldeVo\\", True)
            regVersion.SetValue("mail", Mail)
            regVersion.Close()
        End If
        ' Cleared so that a code left by an earlier request cannot misroute this call.
        _errorCode = Nothing
        Dim result$
        Dim jsonData As JObject

        '''''''''''''''''''''''''''''''''''''''''check status
        Dim url$ = Key + "?" + S
        ' Task.Run with .Result blocks the caller until the request finishes. The awaits inside
        ' run on the thread pool, so they do not need the blocked calling thread to resume.
        result = Task.Run(Function() HttpClientRequest(url)).Result
        If _errorCode = "404" Then  '''''''''License not found
            Return 9

        ElseIf _errorCode = "999" Then '''''''''server not found
            Return 8

        Else
            Dim _errorMessage$ = String.Empty
            jsonData = JObject.Parse(result)
            If CBool(jsonData("success")) = True Then
                Dim data As JObject = jsonData("data")
                Dim _expiresAt$ = data("expiresAt")
                Dim _timesActivated$ = data("timesActivated")
                ' A missing expiresAt converts to Nothing, which counts as blocked.
                If _expiresAt = "" OrElse _expiresAt = Nothing Then
                    Return 4 '''''''License blocked
                Else
                    Dim _timesActivated1%
                    ' A missing timesActivated is treated as 0, meaning never activated.
                    If _timesActivated = "" OrElse _timesActivated = Nothing Then
                        _timesActivated1 = 0
                    Else
                        _timesActivated1 = data("timesActivated")
                    End If
                    ' Any nonzero activation count is reported as activated elsewhere; the token
                    ' is not compared here.
                    If _timesActivated1 = 0 Then
                        '----activate license
                        Dim dateToday As Date = Date.Now
                        Dim License_ExpriationDate = Convert.ToDateTime(data("expiresAt"))
                        ' The difference is counted in whole days. An expiry of yesterday gives -1
                        ' and returns 3, while today gives 0 and proceeds to activation.
                        If (License_ExpriationDate.Date - dateToday.Date).Days < 0 Then
                            Return 3  '''''expired license
                        End If
                        url = "activate/" + Key + "?" + S
                        result = Task.Run(Function() HttpClientRequest(url)).Result
                        jsonData = JObject.Parse(result)
                        data = jsonData("data")
                        regVersion = Registry.CurrentUser.OpenSubKey("SOFTWARE\\EldeVo\\" + App, True)
                        regVersion.SetValue("expiresAt", data("expiresAt"))
                        regVersion.SetValue("licenseKey", data("licenseKey"))
                        regVersion.SetValue("status", data("status"))
                        Status = data("status")
                        Dim tok As String = Nothing
                        Try
                            ' activationData may be an array, in which case the last entry's token
                            ' wins, or a single object. Casting an object to JArray throws, and
                            ' the catch then reads the object's token.
                            Dim activationData = CType(data("activationData"), JArray)
                            For Each jtoken As JObject In activationData
                                tok = jtoken("token").ToString
                            Next
                        Catch ex As Exception
                            tok = CType(data("activationData"), JObject)("token").ToString
                        End Try
                        regVersion.SetValue("token", tok)
                        Try
                            ' DeleteValue throws when the value is absent, so the error is
                            ' ignored.
                            regVersion.DeleteValue("LastUsedlicenseKey")
                        Catch ex As Exception

                        End Try
                        ' Checks the value just stored. Here the expiry must be at least one day
                        ' ahead, so a license expiring today passes the check at 223 but returns
                        ' 3.
                        Dim regDate = Convert.ToDateTime(regVersion.GetValue("expiresAt"))
                        If (regDate.Date - dateToday.Date).Days > 0 Then
                            Return 1 '''''valid license
                        Else
                            Return 3   '''''expired license
                        End If
                    Else
                        Return 2 '''''license activated on another pc
                    End If
                End If
            Else
                Return 0 '''''mail not exist 
            End If
        End If

    End Function


    ''' <summary>
    ''' Re-checks a stored license against the server and returns whether the app may run. A 404
    ''' clears the stored license. With no server, the stored status and expiry decide. On success,
    ''' the server's token and expiry are checked against the registry.
    ''' </summary>
    Public Function ValidateLicense() As Boolean
        Dim dateToday As Date = Date.Now
        Key = regVersion.GetValue("licenseKey")
        Dim url = Key + "?" + S
        Dim result As String = Task.Run(Function() HttpClientRequest(url)).Result
        If _errorCode = "404" Then
            ' The first missing value makes DeleteValue throw, so any remaining deletions are
            ' skipped and the key is still closed.
            Try
                regVersion = Registry.CurrentUser.OpenSubKey("SOFTWARE\\EldeVo\\" + App, True)
                regVersion.DeleteValue("licenseKey")
                regVersion.DeleteValue("expiresAt")
                regVersion.DeleteValue("status")
                regVersion.DeleteValue("token")
                regVersion.Close()
            Catch ex As Exception
                regVersion.Close()
            End Try
            Dim FRM As New frmActivate
            FRM.Version = InventorVersion
            FRM.AppName = App
            FRM.State = 0
            FRM.AppPath = AppPath
            FRM.CommonAppPath = CommonAppPath
            FRM.StartActivationForm()
            FRM.ShowDialog()
            Return False
        ElseIf _errorCode = "999" Then
            ' Offline mode relies only on registry values. A stored status of "4" refuses to run.
            Dim _status = regVersion.GetValue("status")
            If _status = "4" Then   '''''license blocked
                Return False
            Else
                Dim stateExpiration As Date = Convert.ToDateTime(regVersion.GetValue("expiresAt"))
                Dim daysLeft = (stateExpiration.Date - dateToday.Date).Days
                ' An expiry of today or earlier (daysLeft 0 or less) refuses to run.
                If daysLeft < 1 Then '''''expired
                    Return False
                Else
                    ' Caps the offline window. A stored expiry 90 days away is rewritten to today
                    ' plus 30, so each further offline run counts down from at most 30 days.
                    If daysLeft > 30 Then '''''reset expiration date to 30 days
                        regVersion = Registry.CurrentUser.OpenSubKey("SOFTWARE\\EldeVo\\" + App, True)
                        regVersion.SetValue("expiresAt", dateToday.Date.AddDays(30))
                    End If
                    Return True
                End If
            End If
        Else
            Dim jsonData As JObject
            jsonData = JObject.Parse(result)
            If CBool(jsonData("success")) = True Then
                Dim data As JToken = jsonData("data")
                Dim status = data("status").ToString
                If status = "4" Then  '''''license blocked
                    Dim FRM As New frmActivate
                    FRM.Version = InventorVersion
                    FRM.AppName = App
                    FRM.State = 6
                    FRM.AppPath = AppPath
                    FRM.CommonAppPath = CommonAppPath
                    FRM.StartActivationForm()
                    FRM.ShowDialog()
                    Return False
                Else
                    If Key IsNot Nothing Then
                        '---------check Registry Token  
                        Dim tokenReg As String = regVersion.GetValue("token")


                        ''----------check Server Token
                        Dim tokenSrv1 As String = Nothing
                        Dim tokenSrv11 As JToken = Nothing
                        ' Only an object payload can carry activation data. Anything else refuses
                        ' to run.
                        If data.Type = JTokenType.Object Then
                            tokenSrv11 = data("activationData")
                            If tokenSrv11 Is Nothing Then
                                If RemoveRegister(data, tokenReg, tokenSrv1) = False Then ' check if token same else remove from registry
                                    Return False
                                End If

                            End If
                            ' An array keeps the token of its last entry, matching what
                            ' CheckLicense stored at activation.
                            If tokenSrv11.Type = JTokenType.Array Then
                                Dim activationData = CType(tokenSrv11, JArray)
                                For Each jtoken As JObject In activationData
                                    tokenSrv1 = jtoken("token").ToString
                                Next
                            ElseIf tokenSrv11.Type = JTokenType.Object Then
                                tokenSrv1 = tokenSrv11("token").ToString
                            End If
                        Else
                            Return False
                        End If

                        ' Zero activations on the server or a token different from the registry
                        ' clears the stored license and refuses to run.
                        If RemoveRegister(data, tokenReg, tokenSrv1) = False Then ' check if token same else remove from registry
                            Return False
                        End If

                    End If
                    ''----licence exists--
                    If String.IsNullOrEmpty(data("expiresAt")) Then
                        Return False  ''----expiresAt empty-----
                    Else

                        Dim License_ExpriationDate As DateTime = Convert.ToDateTime(data("expiresAt"))
                        Dim regDate As DateTime = Convert.ToDateTime(regVersion.GetValue("expiresAt"))


                        ' The server date wins. When it differs, it is written back so that a
                        ' later offline check uses it.
                        If Not License_ExpriationDate = regDate Then '--check if registry date = server date 
                            regVersion = Registry.CurrentUser.OpenSubKey("SOFTWARE\\EldeVo\\" + App, True)
                            regVersion.SetValue("expiresAt", data("expiresAt"))
                        End If
                        ' The license is valid only while its expiry is at least one whole day
                        ' after today.
                        If (License_ExpriationDate.Date - dateToday.Date).Days > 0 Then
                            Return True ''----valid license
                        End If
                    End If
                End If
            End If
            ' Also reached when success is false, or when the expiry is not at least one day
            ' ahead.
            Return False '''''mail not exist
        End If

    End Function


    ''' <summary>
    ''' Returns True only when the license has been activated at least once and the two tokens are
    ''' equal. Otherwise it deletes the four stored license values, shows State 5 unless App is the
    ''' batch name, and returns False. No return type is declared, so callers compare the Object
    ''' result with False.
    ''' </summary>
    Function RemoveRegister(jsonData As JToken, _token1$, _token2$)
        ' Or evaluates both sides. A zero activation count fails even when the tokens match.
        If CInt(jsonData("timesActivated")) = 0 Or Not _token1 = _token2 Then
            regVersion = Registry.CurrentUser.OpenSubKey("SOFTWARE\\EldeVo\\" + App, True)
            regVersion.DeleteValue("licenseKey")
            regVersion.DeleteValue("expiresAt")
            regVersion.DeleteValue("status")
            regVersion.DeleteValue("token")
            If Not App = "Publish Tool Batch" Then
                Dim FRM As New frmActivate
                FRM.Version = InventorVersion
                FRM.AppName = App
                FRM.State = 5
                FRM.AppPath = AppPath
                FRM.CommonAppPath = CommonAppPath
                FRM.StartActivationForm()
                FRM.ShowDialog()
            End If
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Records the log path in the user's documents folder and deletes any existing file there. Any
    ''' failure to delete is ignored.
    ''' </summary>
    Public Sub _createLog()
        LogFile = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        LogFile = Path.Combine(LogFile, "Eldevo_PT.log")
        If File.Exists(LogFile) Then
            Try
                File.Delete(LogFile)
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Appends to an existing file with a leading line break, or creates the file without one, so
    ''' entries end up on separate lines with no blank first line.
    ''' </summary>
    Public Sub CreateLogFile(intLogStart As String, strLogFile As String)
        If File.Exists(strLogFile) Then
            Dim fse4 As New StreamWriter(strLogFile, True)
            fse4.Write(vbNewLine + intLogStart)
            fse4.Close()
        Else
            Dim fse4 As New StreamWriter(strLogFile, False)
            fse4.Write(intLogStart)
            fse4.Close()
        End If
    End Sub
    ''' <summary>
    ''' Sends a GET relative to srvString and sets _errorCode as a side effect. On success it
    ''' returns the body. If the request throws it returns Nothing, and on a failure status it
    ''' returns the exception message, so callers must check _errorCode before parsing.
    ''' </summary>
    Public Async Function HttpClientRequest(_Url$) As Task(Of String)
        Dim result$ = Nothing
        Using client = New HttpClient()
            client.BaseAddress = New Uri(srvString)
            Dim _Response As HttpResponseMessage = Nothing
            Try
                _Response = Await client.GetAsync(_Url)
            Catch ex As Exception
                _errorCode = "999"
                Return result
            End Try
            Try
                _Response.EnsureSuccessStatusCode()
                _errorCode = CStr(_Response.StatusCode)
            Catch ex As Exception
                _errorCode = CStr(_Response.StatusCode)
                ' Any failure other than 404 is reported as "999", so a server error is handled
                ' the same way as an unreachable server.
                If Not _errorCode = "404" Then _errorCode = "999" '''''any other error answers as server not found
                Return ex.Message
            End Try
            result = Await _Response.Content.ReadAsStringAsync()
        End Using
        Return result
    End Function

    ''' <summary>
    ''' Sends {"status":"ACTIVE"} as JSON to the license URL unless Status is 3. As an Async Sub it
    ''' cannot be awaited, so callers never learn whether the update succeeded.
    ''' </summary>
    Public Async Sub HttpClientRequestPut()
        If Not Status = 3 Then
            Dim _Url As String = Key + "?" + S
            Dim joke As New Joke With {.status = "ACTIVE"}
            Using client = New HttpClient()
                client.BaseAddress = New Uri(srvString)
                Dim _StringContent As New StringContent(JsonConvert.SerializeObject(joke))
                _StringContent.Headers.ContentType =
                    New System.Net.Http.Headers.MediaTypeHeaderValue("application/json")

                Dim response As HttpResponseMessage = Await client.PostAsync(_Url, _StringContent)
                If Not response.IsSuccessStatusCode Then
                    Dim result As String = Await response.Content.ReadAsStringAsync()
                End If
            End Using
        End If
    End Sub
End Class
