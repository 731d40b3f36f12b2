' Stands in for Microsoft Excel, which the Publish Tool drives late-bound through
' CreateObject("Excel.Application") to fill parts lists from .xlsx templates. Only the members the
' code calls: Application {Workbooks, DisplayAlerts, Visible, Quit}, Workbooks {Open, Close},
' Workbook {SaveAs, Save, Close, AutoSaveOn, Worksheets}, Worksheet {Name, Delete, Cells, Rows,
' Range, UsedRange, Shapes.AddPicture}, Range {Value, Left, Top, EntireRow.Insert, Rows/Columns.Count}.
' The workbooks are read and written with ClosedXML. Nothing is shown: Visible is only kept.
Imports System.Runtime.InteropServices
Imports ClosedXML.Excel

Namespace Global.ExcelStandIn

    <ComVisible(True), ProgId("Excel.Application")>
    Public Class Application
        Public ReadOnly Property Workbooks As New Workbooks
        Public Property DisplayAlerts As Boolean = True
        Public Property Visible As Boolean

        ''' <summary>Ends Excel: every open workbook is closed without saving.</summary>
        Public Sub Quit()
            Workbooks.Close()
        End Sub
    End Class

    Public Class Workbooks
        Private ReadOnly _open As New List(Of Workbook)

        ''' <summary>Opens an .xlsx file; throws when it does not exist or is no workbook.</summary>
        Public Function Open(Filename As String, Optional UpdateLinks As Object = Nothing, Optional [ReadOnly] As Object = Nothing) As Workbook
            Filename = Workbook.Native(Filename)
            Dim wb As New Workbook(Me, New XLWorkbook(Filename), Filename)
            _open.Add(wb)
            Return wb
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return _open.Count
            End Get
        End Property

        ''' <summary>Closes every open workbook without saving.</summary>
        Public Sub Close()
            For Each wb In _open.ToList()
                wb.Close(False)
            Next
        End Sub

        Friend Sub Remove(wb As Workbook)
            _open.Remove(wb)
        End Sub
    End Class

    Public Class Workbook
        Private ReadOnly _owner As Workbooks
        Friend ReadOnly Book As XLWorkbook

        Friend Sub New(owner As Workbooks, book As XLWorkbook, file As String)
            _owner = owner
            Me.Book = book
            FullName = IO.Path.GetFullPath(file)
        End Sub

        Public Property FullName As String
        Public Property AutoSaveOn As Boolean

        ''' <summary>Writes the workbook to the file (silently over an existing one); the workbook
        ''' is then that file.</summary>
        Public Sub SaveAs(Filename As String)
            Filename = Native(Filename)
            Book.SaveAs(Filename)
            FullName = IO.Path.GetFullPath(Filename)
        End Sub

        ''' <summary>The path with this system's separator (callers build paths with "\").</summary>
        Friend Shared Function Native(file As String) As String
            Return file.Replace("\"c, IO.Path.DirectorySeparatorChar)
        End Function

        Public Sub Save()
            Book.SaveAs(FullName)
        End Sub

        Public Sub Close(Optional SaveChanges As Object = Nothing)
            If SaveChanges IsNot Nothing AndAlso CBool(SaveChanges) Then Save()
            _owner.Remove(Me)
        End Sub

        ''' <summary>A sheet by name or by 1-based position; throws when there is none.</summary>
        Public Function Worksheets(Index As Object) As Worksheet
            If TypeOf Index Is String Then Return New Worksheet(Book.Worksheet(CStr(Index)))
            Return New Worksheet(Book.Worksheet(CInt(Index)))
        End Function
    End Class

    Public Class Worksheet
        Friend ReadOnly Sheet As IXLWorksheet

        Friend Sub New(sheet As IXLWorksheet)
            Me.Sheet = sheet
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return Sheet.Name
            End Get
        End Property

        Public Sub Delete()
            Sheet.Delete()
        End Sub

        ''' <summary>The cell at row, column (1-based); assigning to it sets its value.</summary>
        Public Property Cells(RowIndex As Object, ColumnIndex As Object) As Object
            Get
                Return New Range(Sheet.Cell(CInt(RowIndex), CInt(ColumnIndex)).AsRange())
            End Get
            Set(value As Object)
                ExcelStandIn.Range.SetValue(Sheet.Cell(CInt(RowIndex), CInt(ColumnIndex)), value)
            End Set
        End Property

        Public ReadOnly Property Rows(RowIndex As Object) As Row
            Get
                Return New Row(Sheet.Row(CInt(RowIndex)))
            End Get
        End Property

        ''' <summary>A range by its address, e.g. "A5" or "A5:D5".</summary>
        Public Property Range(Cell1 As Object) As Object
            Get
                Return New Range(Sheet.Range(CStr(Cell1)))
            End Get
            Set(value As Object)
                For Each c In Sheet.Range(CStr(Cell1)).Cells()
                    ExcelStandIn.Range.SetValue(c, value)
                Next
            End Set
        End Property

        ''' <summary>From A1 to the last cell in use.</summary>
        Public ReadOnly Property UsedRange As Range
            Get
                Dim last = Sheet.LastCellUsed()
                If last Is Nothing Then Return New Range(Sheet.Range("A1"))
                Return New Range(Sheet.Range(Sheet.Cell(1, 1), last))
            End Get
        End Property

        Public ReadOnly Property Shapes As New Shapes(Me)
    End Class

    Public Class Row
        Private ReadOnly _row As IXLRow

        Friend Sub New(row As IXLRow)
            _row = row
        End Sub

        ''' <summary>Height in points.</summary>
        Public Property RowHeight As Double
            Get
                Return _row.Height
            End Get
            Set(value As Double)
                _row.Height = value
            End Set
        End Property
    End Class

    Public Class Range
        Private ReadOnly _range As IXLRange

        Friend Sub New(range As IXLRange)
            _range = range
        End Sub

        ''' <summary>The value of the first cell; assigning sets every cell of the range.</summary>
        Public Property Value As Object
            Get
                Dim c = _range.FirstCell()
                If c.IsEmpty() Then Return Nothing
                Return c.Value
            End Get
            Set(value As Object)
                For Each c In _range.Cells()
                    SetValue(c, value)
                Next
            End Set
        End Property

        ''' <summary>Distance of the range's left edge from column A, in points (a column of
        ''' width w characters is w * 7 + 5 pixels, 0.75 point each).</summary>
        Public ReadOnly Property Left As Double
            Get
                Dim sheet = _range.Worksheet
                Dim sum As Double = 0
                For c = 1 To _range.FirstCell().Address.ColumnNumber - 1
                    sum += (sheet.Column(c).Width * 7 + 5) * 0.75
                Next
                Return sum
            End Get
        End Property

        ''' <summary>Distance of the range's top edge from row 1, in points.</summary>
        Public ReadOnly Property Top As Double
            Get
                Dim sheet = _range.Worksheet
                Dim sum As Double = 0
                For r = 1 To _range.FirstCell().Address.RowNumber - 1
                    sum += sheet.Row(r).Height
                Next
                Return sum
            End Get
        End Property

        Public ReadOnly Property EntireRow As EntireRow
            Get
                Return New EntireRow(_range.Worksheet.Row(_range.FirstCell().Address.RowNumber))
            End Get
        End Property

        Public ReadOnly Property Rows As RangeRows
            Get
                Return New RangeRows(_range.RowCount())
            End Get
        End Property

        Public ReadOnly Property Columns As RangeRows
            Get
                Return New RangeRows(_range.ColumnCount())
            End Get
        End Property

        Friend Shared Sub SetValue(cell As IXLCell, value As Object)
            If TypeOf value Is Range Then value = DirectCast(value, Range).Value
            If value Is Nothing OrElse TypeOf value Is DBNull Then
                cell.Clear(XLClearOptions.Contents)
            Else
                cell.Value = value
            End If
        End Sub
    End Class

    Public Class RangeRows
        Public ReadOnly Property Count As Integer

        Friend Sub New(count As Integer)
            Me.Count = count
        End Sub
    End Class

    Public Class EntireRow
        Private ReadOnly _row As IXLRow

        Friend Sub New(row As IXLRow)
            _row = row
        End Sub

        ''' <summary>Inserts an empty row above this one; the rows below move down.</summary>
        Public Sub Insert()
            _row.InsertRowsAbove(1)
        End Sub
    End Class

    Public Class Shapes
        Private ReadOnly _sheet As Worksheet

        Friend Sub New(sheet As Worksheet)
            _sheet = sheet
        End Sub

        ''' <summary>Embeds the picture file at Left/Top with Width/Height (points).</summary>
        Public Function AddPicture(Filename As String, LinkToFile As Object, SaveWithDocument As Object, Left As Double, Top As Double, Width As Double, Height As Double) As Object
            Dim pic = _sheet.Sheet.AddPicture(Filename)
            pic.MoveTo(CInt(Left / 0.75), CInt(Top / 0.75))
            pic.WithSize(CInt(Width / 0.75), CInt(Height / 0.75))
            Return pic
        End Function
    End Class

End Namespace
