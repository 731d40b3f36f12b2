Imports System.Reflection
Imports System.IO
Imports Microsoft.Win32

Public Module EldevoUtilities

    ''' <summary>
    ''' Loads the activation assembly from bytes, so the file is not kept open. It then calls
    ''' StartActivation on TalvoVo.clsConnections and passes version, app and folder to its
    ''' constructor in that order. A wrong type name makes GetType return Nothing, and
    ''' CreateInstance then throws.
    ''' </summary>
    Public Sub frmAbout(_version As String, EldeVoActivationExist As String, AssemblyFolder As String, _App As String)
        Dim bytes As Byte() = File.ReadAllBytes(AssemblyFolder & "/" & EldeVoActivationExist)
        Dim asm As Assembly = Assembly.Load(bytes)
        Dim classname As String = "TalvoVo.clsConnections"
        Dim instance As Object = Activator.CreateInstance(asm.GetType(classname), {_version, _App, AssemblyFolder})
        classname = "StartActivation"

        instance.GetType().GetMethod(classname).Invoke(instance, Nothing)
    End Sub

    Class CLientLicense

        Dim regVersion As RegistryKey
        Dim _dateNow As Date = Date.Now
        Dim _App As String
        WriteOnly Property App() As String
            Set(value As String)
                _App = value
            End Set
        End Property

        ''' <summary>
        ''' App must be set first. The trial lasts 30 days (2,592,000 s) past the Version value,
        ''' read as seconds since 1970. Example: Version 1,700,000,000 and now 1,701,000,000 leave
        ''' 1,592,000 s, which is 18.43 days, stored as 18.
        ''' </summary>
        Public Function RemainingDays() As String
            regVersion = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\\EldeVo\\" & _App, False)
            Using regVersion

                If Not regVersion Is Nothing Then
                    Dim additionalSeconds As Integer = regVersion.GetValue("Version") + (30 * 24 * 3600)
                    Dim secondsSincePublicationDate As Integer = (Now.Subtract(New DateTime(1970, 1, 1)).Ticks / 10000000)
                    Dim Days As Integer
                    ' A missing licenseKey means trial. With a key, a past expiresAt gives a negative
                    ' day count instead of an expired message.
                    If CStr(regVersion.GetValue("licenseKey")) Is Nothing Then
                        Days = (additionalSeconds - secondsSincePublicationDate) / 86400
                        If Days >= 0 Then
                            Return "Trial expires in " & Days & " days"
                        Else
                            Return "Trial Expired"
                        End If
                    Else
                        Days = (Convert.ToDateTime(regVersion.GetValue("expiresAt")).Date - _dateNow.Date).Days
                        Return "License expires in " & Days & " days"
                    End If
                Else
                    Return "No License"

                End If
            End Using
        End Function
    End Class


    ' Set by a caller before the parameterless frmAbout.
    Public _version As String
    Public EldeVoActivationExist As String
    Public AssemblyFolder As String
    Public CommonFilesPath As String
    Public _App As String

    ''' <summary>frmAbout with the values set in the fields above.</summary>
    Public Sub frmAbout()
        frmAbout(_version, EldeVoActivationExist, AssemblyFolder, _App)
    End Sub

    ''' <summary>A window handle as an owner for Form.Show.</summary>
    Public Class WindowWrapper
        Implements System.Windows.Forms.IWin32Window

        Private ReadOnly _hwnd As IntPtr

        Public Sub New(handle As IntPtr)
            _hwnd = handle
        End Sub

        Public ReadOnly Property Handle As IntPtr Implements System.Windows.Forms.IWin32Window.Handle
            Get
                Return _hwnd
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Finds the tool's own libraries (EldevoLib.dll, Newtonsoft.Json.dll) in AssyFolder for a
    ''' tool loaded from bytes: LoadAssemblies loads them at once, MyResolveEventHandler when the
    ''' runtime asks for them.
    ''' </summary>
    Public Class Handelingen
        Public Property userMPFolder As String
        Public Property AssyFolder As String
        Public Property invVersion As Integer

        Public Sub LoadAssemblies()
            For Each name In {"Newtonsoft.Json", "EldevoLib"}
                Dim file = Path.Combine(AssyFolder, name & ".dll")
                If System.IO.File.Exists(file) Then Assembly.LoadFrom(file)
            Next
        End Sub

        Public Function MyResolveEventHandler(sender As Object, args As ResolveEventArgs) As Assembly
            Dim file = Path.Combine(AssyFolder, New AssemblyName(args.Name).Name & ".dll")
            If System.IO.File.Exists(file) Then Return Assembly.LoadFrom(file)
            Return Nothing
        End Function
    End Class

End Module
