' Declares, in one part of a partial Windows Forms class marked as designer generated, the
' controls the settings form holds and the private fields that keep its state. The controls are
' labels, text boxes, combo boxes, check and radio buttons, buttons, list views, group boxes, a
' panel and typed grid columns. Below them come plain fields for flags, file paths, XML and data
' tables, an Inventor project manager and a helper and settings object. The class inherits Form,
' so every field lives for the lifetime of one form instance.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmSheetMetalSettings
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend makes these controls reachable from other code in the same assembly. WithEvents lets
    ''' methods bind to their events through Handles clauses, and assigning a new instance to one of
    ''' these fields moves those handlers to the new object.
    ''' </summary>
    Friend WithEvents lvwPdfFileNaming As ListView
    Friend WithEvents Label15 As Label
    Friend WithEvents txtPrefixPdfFileNaming As TextBox
    Friend WithEvents Label36 As Label
    Friend WithEvents txtSeparatorPdf As TextBox
    Friend WithEvents Label37 As Label
    Friend WithEvents txtSuffixPdfFileNaming As TextBox
    Friend WithEvents cboPropertyPdfFileNaming As ComboBox
    Friend WithEvents Label38 As Label
    Friend WithEvents chkFormTitle As CheckBox
    ''' <summary>
    ''' Grid column objects are kept as fields alongside the controls. The column type fixes the
    ''' cell kind: check box columns hold check cells, while text box columns hold editable text.
    ''' </summary>
    Friend WithEvents DataGridViewCheckBoxColumn1 As DataGridViewCheckBoxColumn
    Friend WithEvents DataGridViewCheckBoxColumn2 As DataGridViewCheckBoxColumn
    Friend WithEvents rbnModelProps As RadioButton
    Friend WithEvents rbnDrawingProps As RadioButton
    Friend WithEvents chkTrimCenterlines As CheckBox
    Friend WithEvents dgvLayersColumn1 As DataGridViewCheckBoxColumn
    Friend WithEvents dgvLayersColumn2 As DataGridViewTextBoxColumn
    Friend WithEvents dgvLayersColumn3 As DataGridViewTextBoxColumn
    Friend WithEvents dgvLayersColumn4 As DataGridViewTextBoxColumn
    Friend WithEvents btnPDF24 As Button
    Friend WithEvents DataGridViewCheckBoxColumn3 As DataGridViewCheckBoxColumn
    Friend WithEvents dgvWorkCentersColumnActive As DataGridViewCheckBoxColumn
    Friend WithEvents Column1 As DataGridViewCheckBoxColumn
    Friend WithEvents dgvWorkCentersColumn1 As DataGridViewTextBoxColumn
    Friend WithEvents dgvWorkCentersColumn2 As DataGridViewTextBoxColumn
    Friend WithEvents dgvWorkCentersColumn3 As DataGridViewTextBoxColumn
    Friend WithEvents grpLayerConfig As GroupBox
    Friend WithEvents lblInvProperty As Label
    Friend WithEvents btnDesignData As Button
    Friend WithEvents btnDeleteConfig As Button
    Friend WithEvents txtLayerConfigName As TextBox
    Friend WithEvents btnNewConfig As Button
    Friend WithEvents cboInvPropertyValue As ComboBox
    Friend WithEvents cboLayerConfig As ComboBox
    Friend WithEvents Panel3 As Panel
    Friend WithEvents chkCreateFoldersSuffix As CheckBox
    Friend WithEvents grpAcadTemplateFile As GroupBox
    Friend WithEvents btnAcadTemplateFile As Button
    Friend WithEvents txtAcadTemplateFile As TextBox
    Friend WithEvents GroupBox11 As GroupBox
    Friend WithEvents cboSTEPFormat2 As ComboBox
    Friend WithEvents btnHelpAcadIni As Button
    Friend WithEvents grpPartsList As GroupBox
    Friend WithEvents chkOrd As CheckBox
    Friend WithEvents chkCSV As CheckBox
    Friend WithEvents btnConfigPartsList As Button
    Friend WithEvents GroupBox12 As GroupBox
    Friend WithEvents Label6 As Label
    Friend WithEvents txtPrefixStepFileNaming As TextBox
    Friend WithEvents Label12 As Label
    Friend WithEvents txtSeparatorStp As TextBox
    Friend WithEvents Label20 As Label
    Friend WithEvents txtSuffixStepFileNaming As TextBox
    Friend WithEvents cboPropertyStepFileNaming As ComboBox
    Friend WithEvents Label22 As Label
    Friend WithEvents btnStepFileNamingRemove As Button
    Friend WithEvents btnStepFileNamingMoveUp As Button
    Friend WithEvents btnStepFileNamingMoveDown As Button
    Friend WithEvents btnStepFileNamingLeft As Button
    Friend WithEvents lvwStepFileNaming As ListView

    ''' <summary>
    ''' The fields from here on carry no WithEvents, so no Handles clause can bind to their objects.
    ''' They keep state across calls on a single form instance.
    ''' </summary>
    Private ToevoegenUser As Boolean
    Private ColorIndex As String
    Private bCustom As Boolean
    ''' <summary>
    ''' This field is typed from the Inventor API, so the form needs that object model referenced to
    ''' compile.
    ''' </summary>
    Private oDesignProjectMgr As Inventor.DesignProjectManager
    Private CSVfileLinear As String
    Private bCheckLinearCSV As Boolean
    Private bCheckWorkCenterCSV As Boolean
    ''' <summary>
    ''' The parsed XML document is kept in memory, separate from workcentersXMLFile, which is only a
    ''' String.
    ''' </summary>
    Private XmlWorkCenters As Xml.XmlDocument
    Private workcentersXMLFile As String
    ''' <summary>
    ''' At class level Dim declares a Private field. Because it is typed as Object, any member
    ''' access through it is late bound and resolved at run time.
    ''' </summary>
    Dim lng As Object
    Private myTable As Data.DataTable
    Private myTableSTEP As Data.DataTable
    Private bHoles As Boolean
    Private bHolesCreateMarker As Boolean
    Private bHolesDecreaseSize As Boolean
    ''' <summary>
    ''' Despite the txt prefix, these two Dim fields are private numbers, not text boxes.
    ''' txtPercentageHole is an Integer, so it keeps only whole values.
    ''' </summary>
    Dim txtDecreaseHole As Double
    Dim txtPercentageHole As Integer
    Dim dHolesMarkerSize As Double
    Private bLayers As Boolean ' Layer config check
    Private oLayerXMLfile As String
    Private iVersion As Integer
    Private _isVaultProject As Boolean
    Private WelkeHandler As Boolean
    Dim tPath As String
    Private helper As Helper
    Private cfg As ConfigSettings
    ''' <summary>
    ''' A DataSet can hold several related tables. dsPdfFontsXmlFile is declared on its own as a
    ''' plain String.
    ''' </summary>
    Private dsPdfFonts As System.Data.DataSet
    Private dsPdfFontsXmlFile As String
    'Settings file settings
End Class
