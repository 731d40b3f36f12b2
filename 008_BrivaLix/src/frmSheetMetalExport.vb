' Holds the state of a Windows Forms dialog that works with the Inventor API: flags, lists, a BOM
' row dictionary and settings objects, all created with the form. The constructor builds the
' designer controls, and Dispose releases the designer component container before the base form
' cleans up.
Imports System.Text
Imports System.Security.Permissions
Imports System.Drawing
Imports System.Globalization


Imports Inventor
Imports EldevoHV23


Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

    Private iProps As New Properties

    Private bExitFlag As Boolean = False
    Friend Property oSS As SelectSet = Nothing
    Private pdfFlag As Boolean = False
    Private partFlag As Boolean = False
    Private FolderPartsFlag As Boolean = False
    Private FilterUpdate As Boolean = False
    Private Parameter As New Parameters
    Friend Property BatchInfo As String = Nothing
    Friend Property CommonFilesPath As String = Nothing
    Private AllPartsList As New ArrayList
    Private FindDrawingList As New ArrayList
    Private MultiBodylist As New ArrayList
    Private VaultDrawingList As New ArrayList
    Private ChangeList As New List(Of String)
    Private strAppName As String = "Publish Tool Lite"

    'neue oject definition
    Private ActiveSelectionPriority As Inventor.SelectionPriorityEnum = CType(0, Inventor.SelectionPriorityEnum)
    Private bBOMstructure As Integer = 1
    Private intCountRowsBom As Integer = 0
    Private oDesignProjectMgr As Inventor.DesignProjectManager = Nothing
    Private iJobNumber As Integer = 1
    ''' <summary>
    ''' Passing False makes this UTF-8 encoder write no byte order mark, so text written with it
    ''' starts directly with content bytes.
    ''' </summary>
    Private utf8WithoutBom As New System.Text.UTF8Encoding(False)
    Private strAblaufFile As String = Nothing
    Private oAblaufDoc As Inventor.AssemblyDocument = Nothing
    Private DXFformatMessage As String = Nothing
    ''' <summary>
    ''' Read once when the form is built from the current culture, so it is "," under a German
    ''' culture and "." under en-US; later culture changes are not picked up.
    ''' </summary>
    Private sep As String = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
    Private oLayerXMLfile As String = Nothing
    Private oMasterDrawing As String = Nothing
    Private _selectedColumn As Integer = 0
    Private mySettings As New Config
    Private myIcons As New Icons

#Region "Global Data"
    '#############################################################################
    '#################### BOM Model Items ########################################
    '#############################################################################

    Private ReadOnly BomItems As New Dictionary(Of String, Inventor.BOMRow)
    Private CheckedItems As New List(Of String)
    Private oDocThumb As Inventor.Document = Nothing


    '#############################################################################
    '#############################################################################
#End Region

    ''' <summary>
    ''' InitializeComponent must run first so the designer controls exist before any code touches
    ''' them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes sure the base form is always disposed, even if disposing the
        ' component container throws.
        Try
            ' When disposing is False the call comes from finalization, so managed components are
            ' left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

End Class
