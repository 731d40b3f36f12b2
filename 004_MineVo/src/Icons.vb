Imports System.Drawing

''' <summary>
''' Holds the toolbar bitmaps, read from .ico files in CommonFilesPath.
''' </summary>
Public Class Icons
    Private _CommonFilesPath As String

    Friend Property CommonFilesPath() As String
        Get
            Return _CommonFilesPath
        End Get
        Set(value As String)
            _CommonFilesPath = value
        End Set
    End Property

    Private _TextAlignLeft As Bitmap

    Friend Property TextAlignLeft() As Bitmap
        Get
            Return _TextAlignLeft
        End Get
        Set(value As Bitmap)
            _TextAlignLeft = value
        End Set
    End Property

    Private _TextAlignCenter As Bitmap

    Friend Property TextAlignCenter() As Bitmap
        Get
            Return _TextAlignCenter
        End Get
        Set(value As Bitmap)
            _TextAlignCenter = value
        End Set
    End Property

    Private _TextAlignRight As Bitmap

    Friend Property TextAlignRight() As Bitmap
        Get
            Return _TextAlignRight
        End Get
        Set(value As Bitmap)
            _TextAlignRight = value
        End Set
    End Property

    Private _UpdateText As Bitmap

    Friend Property UpdateText() As Bitmap
        Get
            Return _UpdateText
        End Get
        Set(value As Bitmap)
            _UpdateText = value
        End Set
    End Property

    Private _Rotate As Bitmap

    Friend Property Rotate() As Bitmap
        Get
            Return _Rotate
        End Get
        Set(value As Bitmap)
            _Rotate = value
        End Set
    End Property

    Private _Delete As Bitmap

    Friend Property Delete() As Bitmap
        Get
            Return _Delete
        End Get
        Set(value As Bitmap)
            _Delete = value
        End Set
    End Property

    Private _Selection As Bitmap

    Friend Property Selection() As Bitmap
        Get
            Return _Selection
        End Get
        Set(value As Bitmap)
            _Selection = value
        End Set
    End Property

    ''' <summary>
    ''' CommonFilesPath must be set first. Files load in the order below. The first missing or
    ''' unreadable file throws and leaves every later property unset; the earlier ones stay loaded.
    ''' </summary>
    Sub ReadMyImages()

        TextAlignLeft = LoadBitmapNoLock(IO.Path.Combine(CommonFilesPath, "TextAlignLeft.ico"))
        TextAlignCenter = LoadBitmapNoLock(IO.Path.Combine(CommonFilesPath, "TextAlignCenter.ico"))
        TextAlignRight = LoadBitmapNoLock(IO.Path.Combine(CommonFilesPath, "TextAlignRight.ico"))
        UpdateText = LoadBitmapNoLock(IO.Path.Combine(CommonFilesPath, "UpdateText.ico"))
        Rotate = LoadBitmapNoLock(IO.Path.Combine(CommonFilesPath, "Rotate.ico"))
        Delete = LoadBitmapNoLock(IO.Path.Combine(CommonFilesPath, "Delete.ico"))
        Selection = LoadBitmapNoLock(IO.Path.Combine(CommonFilesPath, "Selection.ico"))

    End Sub

    Function LoadBitmapNoLock(fullPath As String) As Bitmap
        ' loads a bitmap without locking the file
        ' used for icons files
        ' fullPath must point on a valid images file
        Dim filebits As Byte() = System.IO.File.ReadAllBytes(fullPath)
        Dim retVal As Bitmap
        ' Image.FromStream needs its stream to stay alive as long as the image. Copying into a new
        ' Bitmap lets the returned bitmap outlive both the stream and the temporary image.
        Using im As Image = Image.FromStream(New IO.MemoryStream(filebits))
            retVal = New Bitmap(im)
        End Using
        Return retVal
    End Function
    ''' <summary>Screen DPI; GetIconAsIcon scales the 16-pixel size by dpi / 96.</summary>
    Friend Property dpi As Integer = 96

    Private ReadOnly _files As New Dictionary(Of String, Byte())(StringComparer.OrdinalIgnoreCase)

    ''' <summary>
    ''' Reads every .ico of CommonFilesPath into memory (no file stays locked), by name without
    ''' extension. A missing folder leaves the set empty.
    ''' </summary>
    Sub LoadFolder()
        _files.Clear()
        If Not IO.Directory.Exists(CommonFilesPath) Then Return
        For Each file In IO.Directory.GetFiles(CommonFilesPath, "*.ico")
            _files(IO.Path.GetFileNameWithoutExtension(file)) = IO.File.ReadAllBytes(file)
        Next
    End Sub

    ''' <summary>The icon of that name at 16 * dpi / 96 pixels (the nearest size the file holds);
    ''' Nothing when LoadFolder found no such file.</summary>
    Function GetIconAsIcon(name As String) As Icon
        Dim bytes As Byte() = Nothing
        If Not _files.TryGetValue(name, bytes) Then Return Nothing
        Dim size As Integer = 16 * dpi \ 96
        Return New Icon(New IO.MemoryStream(bytes), size, size)
    End Function

    ''' <summary>GetIconAsIcon as a bitmap, for the images of buttons and menus.</summary>
    Function GetIcon(name As String) As Image
        Dim ico = GetIconAsIcon(name)
        If ico Is Nothing Then Return Nothing
        Return ico.ToBitmap()
    End Function
End Class
