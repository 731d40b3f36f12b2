Imports System.IO

''' <summary>
''' The texts of one language: &lt;folder&gt;\&lt;subFolder&gt;\&lt;name&gt;.lng holds one line per text, the
''' English text, a tab and its translation. A text with no translation is returned as it is.
''' The add-in (root namespace InventorEldeVoCore.InventorEldeVo) looks for it in
''' InventorEldeVoCore.LanguagesLib, the tools in &lt;root namespace&gt;.LanguagesLib.
''' </summary>
#If ADDIN Then
Namespace Global.InventorEldeVoCore.LanguagesLib
#Else
Namespace LanguagesLib
#End If
    Public Class Languages
        Private ReadOnly _folder As String
        Private ReadOnly _texts As New Dictionary(Of String, String)

        Public Sub New(folder As String, subFolder As String)
            _folder = Path.Combine(folder, subFolder)
        End Sub

        Public Sub FromLanguageName(name As String)
            _texts.Clear()
            Dim file = Path.Combine(_folder, name & ".lng")
            If String.IsNullOrEmpty(name) OrElse Not IO.File.Exists(file) Then Return
            For Each line In IO.File.ReadAllLines(file)
                Dim parts = line.Split(ControlChars.Tab)
                If parts.Length = 2 Then _texts(parts(0)) = parts(1)
            Next
        End Sub

        Default Public ReadOnly Property Item(key As String) As String
            Get
                Dim text As String = Nothing
                If key IsNot Nothing AndAlso _texts.TryGetValue(key, text) Then Return text
                Return key
            End Get
        End Property
    End Class
End Namespace
