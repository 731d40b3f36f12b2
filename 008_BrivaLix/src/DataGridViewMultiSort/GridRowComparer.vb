' Sorts DataGridView rows by a prioritized list of columns, each paired with an ascending flag,
' and is used as an IComparer. Compare starts at the first entry, and compareResult moves on to
' the next entry only while the rows tie, so earlier columns win. Blank cells always sort after
' filled ones in either direction; Double columns compare as numbers and all other columns compare
' as text.
Imports System.Collections
Imports System.Windows.Forms

Namespace DataGridViewMultiSort
Public Class GridRowComparer
    Implements IComparer
    ''' <summary>
    ''' Sort keys in priority order, where True in Value means ascending. Compare reads entry 0, so
    ''' the list must hold at least one entry.
    ''' </summary>
    Private _columnList As List(Of KeyValuePair(Of DataGridViewColumn, Boolean))

    Public Sub New(columnList As List(Of KeyValuePair(Of DataGridViewColumn, Boolean)))
        _columnList = columnList
    End Sub

    Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
        Dim DataGridViewRow1 As DataGridViewRow = CType(x, DataGridViewRow)
        Dim DataGridViewRow2 As DataGridViewRow = CType(y, DataGridViewRow)

        Return compareResult(DataGridViewRow1, DataGridViewRow2, 0)
    End Function

    ''' <summary>
    ''' i is the index of the sort key being tried. Each tie moves on to i + 1 until the last key,
    ''' whose result is returned even when it is zero.
    ''' </summary>
    Public Function compareResult(DataGridViewRow1 As DataGridViewRow, DataGridViewRow2 As DataGridViewRow, i As Integer) As Integer
        Dim dataGridViewColumn As DataGridViewColumn = _columnList.Item(i).Key
        Dim ascendingFlag As Integer = 0 '1:ascending, -1:Descending
        If _columnList.Item(i).Value = True Then
            ascendingFlag = 1
        Else
            ascendingFlag = -1
        End If

        Dim lValue As Object = DataGridViewRow1.Cells(dataGridViewColumn.Index).Value
        Dim rValue As Object = DataGridViewRow2.Cells(dataGridViewColumn.Index).Value

        'Blank is always at bottom
        Dim leftValue As String = Convert.ToString(DataGridViewRow1.Cells(dataGridViewColumn.Index).Value)
        Dim rightValue As String = Convert.ToString(DataGridViewRow2.Cells(dataGridViewColumn.Index).Value)
        Dim returnValue As Integer

        ' Convert.ToString turns a null cell value into an empty string, so these checks treat
        ' null and empty the same way. They return before the direction is applied, which keeps
        ' blanks at the bottom in both directions: a blank left and a filled right gives 1 either
        ' way.
        If leftValue Is Nothing OrElse leftValue = String.Empty Then
            If rightValue IsNot Nothing AndAlso rightValue <> String.Empty Then
                Return 1
            End If
        End If

        If leftValue IsNot Nothing AndAlso leftValue <> String.Empty Then
            If rightValue Is Nothing OrElse rightValue = String.Empty Then
                Return -1
            End If
        End If

        If leftValue Is Nothing OrElse leftValue = String.Empty Then
            If rightValue Is Nothing OrElse rightValue = String.Empty Then
                Return 0 'Ignore ascending flag, fixed to bottom
            End If
        End If

        If dataGridViewColumn.ValueType Is GetType(Double) Then
            'sort by numeric order.
            Dim leftNumeric As Double = Convert.ToDouble(leftValue)
            Dim rightNumeric As Double = Convert.ToDouble(rightValue)

            If leftNumeric > rightNumeric Then
                returnValue = 1
            ElseIf leftNumeric < rightNumeric Then
                returnValue = -1
            Else
                returnValue = 0
            End If
        Else
            'sort by alphabet order.
            returnValue = String.Compare(leftValue, rightValue)
        End If

        ' For example, in a descending sort the values 3 and 5 give -1 times -1 = 1, so the row
        ' holding 5 comes first.
        returnValue = returnValue * ascendingFlag 'invert the order by the direction

        If returnValue = 0 AndAlso i <> _columnList.Count - 1 Then
            'compare next sorting criteria
            i += 1
            returnValue = compareResult(DataGridViewRow1, DataGridViewRow2, i)
        End If

        Return returnValue

    End Function

End Class
End Namespace
