' Stands in for SHDocVw (Microsoft Internet Controls, COM): the list of the desktop shell's open
' Explorer windows. This machine has no Windows shell, so the list holds the windows that exist
' here: none. Only the members the code calls.
Namespace Global.SHDocVw

    ''' <summary>An open shell window: its program, the location it shows and its handle.</summary>
    Public Class InternetExplorer
        Public Property FullName As String
        Public Property LocationURL As String
        Public Property HWND As Integer
    End Class

    ''' <summary>The open shell windows.</summary>
    Public Class ShellWindows
        Implements IEnumerable

        Private ReadOnly _windows As New List(Of InternetExplorer)

        Public ReadOnly Property Count As Integer
            Get
                Return _windows.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _windows.GetEnumerator()
        End Function
    End Class

End Namespace
