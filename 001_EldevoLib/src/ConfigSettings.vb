Imports System.ComponentModel

Namespace SheetMetal

    ''' <summary>
    ''' One configuration of DXFlayers.xml in memory (the child of /Configurations named after it).
    ''' Every nested object exists after construction, so a missing file or element reads as the
    ''' defaults below.
    ''' </summary>
    Public Class ConfigSettings
        Public Property Layers As New List(Of LayerItem)
        Public Property SheetMetalFileNaming As New List(Of FileNamingItem)
        Public Property PdfFileNaming As New List(Of FileNamingItem)
        Public Property StepFileNaming As New List(Of FileNamingItem)
        Public Property TextOnDXF As New List(Of TextOnDxfItem)
        Public Property DrawingTemplates As New List(Of DrawingTemplateItem)
        Public Property AvailableConfigInfo As New AvailableConfigInfo
        Public Property JobSettings As New JobSettings
        Public Property Font As String = ""
        Public Property SplineSimplification As String = "None"
        ''' <summary>0 switches the length check off.</summary>
        Public Property MaxLengthFlatPattern As Integer
        Public Property UnfoldCheck As Boolean
        Public Property ExportCSV As Boolean
        Public Property ExportOrd As Boolean
        Public Property TrimCenterLines As Boolean
        Public Property TrimBendLines As New TrimBendLines
        Public Property CreateFolderStructure As New CreateFolderStructure
        Public Property CreateFolderStructureSTEP As New CreateFolderStructure
        Public Property FormatSettings As New FormatSettings
        Public Property InsertFileNameonExport As New InsertFileNameonExport
        Public Property FileLocationJobs As String = ""
    End Class

    ''' <summary>Layer element: Status 1 = on, Color = AutoCAD colour index.</summary>
    Public Class LayerItem
        Public Property Status As Integer
        Public Property InternalName As String
        Public Property Name As String
        Public Property Color As Integer
    End Class

    ''' <summary>One naming rule: ID is the prefix, Value the property. The record with ID
    ''' "#settings#" holds the delimiter in Value and, for PDF, "Model" or "Drawing" in Suffix.</summary>
    Public Class FileNamingItem
        Public Property ID As String
        Public Property Value As String
        Public Property Suffix As String
    End Class

    Public Class TextOnDxfItem
        Public Property ID As String
        Public Property Value As String
        Public Property Suffix As String
    End Class

    ''' <summary>Type "SheetMetal" or "Standard"; Config "Standard" or "Flat Pattern".</summary>
    Public Class DrawingTemplateItem
        Public Property Type As String
        Public Property Config As String
        Public Property File As String
    End Class

    ''' <summary>The configuration element's own attributes Code, Property and Value (a ";"-list)
    ''' that pick it per material or iProperty.</summary>
    Public Class AvailableConfigInfo
        Public Property Code As String = ""
        Public Property PropertyName As String = ""
        Public Property Value As String = ""
    End Class

    Public Class JobSettings
        Public Property ShowOnTop As Boolean
        ''' <summary>The iProperty that holds the job number.</summary>
        Public Property JobNumber As String = ""
    End Class

    Public Class TrimBendLines
        Public Property SetValue As Boolean
        Public Property BendOffset As String = "4"
        Public Property BendUpLength As String = "10"
        Public Property BendDownLength As String = "6"
    End Class

    ''' <summary>SubFolder "Nothing" means files go straight into the top folder; Suffix keeps the
    ''' thickness unit (XML attribute ThicknessSuffix).</summary>
    Public Class CreateFolderStructure
        Public Property SetValue As Boolean
        Public Property TopFolder As String = ""
        Public Property SubFolder As String = "Nothing"
        Public Property Suffix As Boolean
    End Class

    Public Class FormatSettings
        Public Property DXF As String = "2018"
        Public Property STEP1 As String = "214"
        Public Property STEP2 As String = "214"
    End Class

    Public Class InsertFileNameonExport
        Public Property InsertDXFlink As Boolean
        Public Property InsertSTEPlink As Boolean
        Public Property InsertSTEP2link As Boolean
    End Class

End Namespace
