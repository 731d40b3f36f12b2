Imports System.IO
Imports System.Reflection
Imports System.Xml.Linq

''' <summary>
''' The user settings of every tool, kept in one store: %APPDATA%\Eldevo\&lt;XmlFile&gt;, one element
''' per setting. Each part holds its own instance; a save writes back only the values this instance
''' changed since it read or last saved, so what another part saved meanwhile stays.
''' </summary>
Public Class Config
    ''' <summary>
    ''' Only the file name under %APPDATA%\Eldevo; StoreFile combines it on each access, so setting
    ''' it before ReadMySettings or SaveMySettings switches the store. Being a field, not a
    ''' property, it is never written into the store itself.
    ''' </summary>
    Public XmlFile As String = "PTconfig.xml"
    ''' <summary>
    ''' Property name to the text last read or saved by this instance; SaveMySettings compares
    ''' against it, so only values changed since then are written.
    ''' </summary>
    Private _read As New Dictionary(Of String, String)

    ''' <summary>
    ''' Every public writable property from here on is a setting, stored as an element named after
    ''' the property. The initial values are the defaults that stay whenever the store has no
    ''' element for that name.
    ''' </summary>
    Public Property A3AllColorsAsBlack As Boolean
    Public Property A4AllColorsAsBlack As Boolean
    Public Property A3PrintAllSheets As Boolean
    Public Property A4PrintAllSheets As Boolean
    Public Property A3ModelScale As Boolean
    Public Property A4ModelScale As Boolean
    Public Property PDFAllSheets As Boolean
    Public Property AcadColor As Integer = 1
    Public Property AcadIniFile As String = ""
    Public Property AllSheetsA4 As Boolean
    Public Property PrinterA3 As String = ""
    Public Property PrinterA4 As String = ""
    Public Property ApprenticeFolder As String = ""
    Public Property ApprenticePrinter As String = "NONE"
    Public Property AsideCheck As Boolean
    Public Property BendAngle As Boolean
    Public Property BendRadius As Boolean
    Public Property kFactor As Boolean
    Public Property BendDirection As Boolean
    Public Property BendColumnState As Boolean
    Public Property FeatColumnState As Boolean
    Public Property CheckFlatPattern As String = "000000000"
    Public Property CloseExcel As Boolean
    Public Property CreateBendLines As Boolean
    Public Property CreateExtends As Boolean
    Public Property CustomColumnProperty As String = ""
    Public Property DWGFormat As String = "2013"
    Public Property DXFMiddleText As Boolean
    Public Property DXFPropertyField As String = ""
    Public Property DXFtextHeight As Double = 3
    Public Property DXFtextHeightBend As Double = 3
    Public Property DXFtextPosX As Double
    Public Property DXFtextPosY As Double
    Public Property EldevoMark As Boolean
    Public Property SolraLio As Boolean
    Public Property PublishToolBatch As Boolean
    Public Property ExcludedParts As Boolean
    Public Property InseparableParts As Boolean
    Public Property InseparableParts2 As Boolean
    Public Property PhantomParts As Boolean
    Public Property PhantomParts2 As Boolean
    Public Property ReferenceParts As Boolean
    Public Property ReferenceParts2 As Boolean
    Public Property ExportMarkLinesByDefault As Boolean
    Public Property ExportPolyLinesByDefault As Boolean
    Public Property ExtendsDisplayPrecision As Integer = 1
    Public Property FilterIndex As Integer = 1
    Public Property InvisibleFilters As String = ""
    Public Property FindDrawings As Boolean
    Public Property FolderStructurePDF1 As Boolean
    Public Property FolderStructurePDF2 As Boolean
    Public Property FindInWindow As Boolean
    Public Property FolderPartFile As Boolean
    Public Property InverseCuttingAngle As Boolean
    Public Property ShowModal As Boolean
    Public Property HotReload As Boolean
    Public Property FormPositionSettings As String = "{X=100,Y=100}"
    Public Property FormSizeMarkTool As String = ""
    Public Property Fractions As Boolean
    Public Property HolesCreateMarker As Boolean
    Public Property HolesDecreaseSize As Boolean
    Public Property HolesMarkerCross As Boolean
    Public Property HolesDecrease As Double = 1
    Public Property HolesMarkerSize As Double = 1
    Public Property HolesPercentage As Integer = 80
    Public Property HolesThreadPercentage As Integer = 80
    Public Property InsertBendInfo As Boolean
    Public Property InsertFileName As Boolean
    Public Property LinkDXF As Boolean
    Public Property MarkFont As String = "monotxt"
    Public Property MarkFontSize As String = ""
    Public Property MarkFontSizes As String = "3,5,8,10"
    Public Property MarkProperty As String = "Part Number"
    Public Property MarkLayerName As String = "Mark"
    Public Property MarkTextPosition As Integer = 1
    Public Property RemoveFirstChars As Integer
    Public Property RemoveLastChars As Integer
    Public Property MergeModelStates As Boolean
    Public Property MergeModelStates2 As Boolean
    Public Property OverwriteDXF As Boolean
    Public Property SkipVaultDialog As Boolean
    Public Property PartsListSheetMetal As String = ""
    Public Property PartsListSheetMetalInsert As Boolean
    Public Property PDFColorsBlack As Integer
    Public Property PDFLineWeights As Integer
    Public Property PDFResolution As Integer = 400
    Public Property PDFSheetRange As Boolean
    Public Property PDFColorsBlack2 As Integer
    Public Property PDFLineWeights2 As Integer
    Public Property PDFResolution2 As Integer = 400
    Public Property Plaatuitslag As String = "=<G_L> x <XB>"
    Public Property PlaatuitslagField As String = "Plaatuitslag"
    Public Property QtyPropertyField As String = ""
    Public Property Plotter As String = ""
    Public Property Printer As String = ""
    Public Property PrefixBendDown As String = ""
    Public Property PrefixBendUp As String = ""
    Public Property PrintQTYtoPDF As Boolean
    Public Property PropertiesButtonPressed As Boolean
    Public Property SortingList As String = ""
    Public Property SortingListSM As String = ""
    Public Property ThreadHolesMarker34 As Boolean
    Public Property ThreadHolesMarkerCross As Boolean
    Public Property ThreadHolesMarkerDecrease As Boolean

    ''' <summary>
    ''' For example, with XmlFile "PTconfig.xml" this gives
    ''' &lt;ApplicationData&gt;\Eldevo\PTconfig.xml.
    ''' </summary>
    Private ReadOnly Property StoreFile As String
        Get
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Eldevo", XmlFile)
        End Get
    End Property

    ''' <summary>
    ''' Picks the settings by reflection. XmlFile is a field, not a property, and StoreFile is
    ''' private, so neither is returned.
    ''' </summary>
    Private Function Settings() As IEnumerable(Of PropertyInfo)
        Return Me.GetType().GetProperties(BindingFlags.Public Or BindingFlags.Instance).Where(Function(p) p.CanWrite)
    End Function

    ''' <summary>
    ''' A missing file gives an empty Settings root, so a read keeps all defaults and the next save
    ''' creates the file; a file that is not valid XML makes Load throw.
    ''' </summary>
    Private Function LoadStore() As XDocument
        If File.Exists(StoreFile) Then Return XDocument.Load(StoreFile)
        Return New XDocument(New XElement("Settings"))
    End Function

    Public Sub ReadMySettings()
        Dim store = LoadStore()
        For Each p In Settings()
            Dim el = store.Root.Element(p.Name)
            ' Converts with the invariant culture, matching Text, so "3.5" reads as 3.5 on any
            ' locale. Text that does not fit the type, such as "1.5" for an Integer, throws and
            ' leaves the remaining settings unread.
            If el IsNot Nothing Then p.SetValue(Me, Convert.ChangeType(el.Value, p.PropertyType, Globalization.CultureInfo.InvariantCulture))
            ' Recorded even when the store had no element, so an untouched default is not written
            ' on the next save.
            _read(p.Name) = Text(p)
        Next
    End Sub

    ''' <summary>Section names the form or group that saves; every changed value is written.</summary>
    Public Sub SaveMySettings(Optional section As String = Nothing)
        ' Reloads the file rather than reusing the read, so elements another instance saved since
        ' then are kept in what is written back.
        Dim store = LoadStore()
        For Each p In Settings()
            Dim value = Text(p)
            Dim before As String = Nothing
            ' A property never read or saved by this instance has no entry, so it is written.
            ' Example: A3ModelScale read as "False" and now True is written; an unchanged
            ' PrinterA3 is skipped, leaving another tool's value in place.
            If _read.TryGetValue(p.Name, before) AndAlso before = value Then Continue For
            ' Creates the element if it is missing, otherwise replaces its value.
            store.Root.SetElementValue(p.Name, value)
            ' Recording the saved text means a second save with no changes writes no elements.
            _read(p.Name) = value
        Next
        ' Creates the Eldevo folder on first save; it does nothing if the folder already exists.
        Directory.CreateDirectory(Path.GetDirectoryName(StoreFile))
        store.Save(StoreFile)
    End Sub

    ''' <summary>
    ''' A Nothing string becomes "", and numbers use "." as the decimal separator, so the text
    ''' round-trips through ReadMySettings.
    ''' </summary>
    Private Function Text(p As PropertyInfo) As String
        Return Convert.ToString(p.GetValue(Me), Globalization.CultureInfo.InvariantCulture)
    End Function
End Class
