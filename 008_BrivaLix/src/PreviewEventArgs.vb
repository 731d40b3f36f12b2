''' <summary>
''' Carries the image, Inventor document and window title for one preview refresh.
''' </summary>
Public Class PreviewEventArgs
    Inherits EventArgs
    Public Property Image As Image
    Public Property Doc As Inventor.Document
    Public Property Title As String
End Class
