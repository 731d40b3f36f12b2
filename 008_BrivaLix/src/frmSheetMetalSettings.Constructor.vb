Option Explicit On

Imports EldevoDXF.DXFDocument ' library aan API van Eldevo-DXFExtractor 
Imports System.Text
Imports System.Xml
Imports System.Runtime.InteropServices
Imports VaSearch
Imports System.Collections
Imports System.IO.Compression
Imports System.Diagnostics.FileVersionInfo
Imports EldevoHV23

Partial Public Class frmSheetMetalSettings
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Dim bExitFlag As Boolean = False

    Dim strProperties As New ArrayList
    Dim iProps As New Properties
    Dim bTrial As Boolean = False

    Dim utf8WithoutBom As New UTF8Encoding(encoderShouldEmitUTF8Identifier:=False)  ' om de BOM te voorkomen in de ouput xml files
    Dim WelkeFilesVault As New List(Of String)
    Dim mySettings As New Config
    Dim myIcons As New Icons

    Dim CI As New frmColor

    Friend Property TabPageSelect As Integer = 1
    Friend Property CommonFilesPath As String = Nothing
    Friend Property oLconfig As String = "Default"

    ''' <summary>
    ''' Controls exist only after InitializeComponent, so any setup must follow that call.
    ''' </summary>
    Public Sub New()
        'This call is required by the designer.
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes sure the base form still releases its handle and controls even when
        ' disposing the component container throws.
        Try
            ' Managed components are released only on an explicit Dispose; from the finalizer
            ' (disposing False) they may already be finalized. components stays Nothing when the
            ' designer adds no container-held components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
