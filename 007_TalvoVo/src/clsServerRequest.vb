Imports System.Net.Http
Imports Newtonsoft.Json

''' <summary>
''' Declares a public class with no members, so instances hold no state.
''' </summary>
Public Class clsServerRequest
End Class
