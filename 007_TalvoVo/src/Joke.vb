''' <summary>
''' Holds the status value that is serialized as the JSON body of the license update request.
''' </summary>
Public Class Joke
    Public Property status As String
End Class
