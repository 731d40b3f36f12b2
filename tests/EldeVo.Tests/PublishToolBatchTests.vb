Imports System.IO
Imports System.Reflection

Public Class PublishToolBatchTests
    Private Shared Function NewForm2() As Form
        Dim assy = Assembly.LoadFrom(Path.Combine(AddInFolder, "Lib", "PublishToolBatch.exe"))
        Return Activator.CreateInstance(assy.GetType("PublishToolBatch.Form2"))
    End Function

    Private Shared Function Box(form As Form, name As String) As TextBox
        Return form.Controls.Find(name, True).Single()
    End Function

    Private Shared Sub ClickButton3(form As Form)
        form.GetType().GetMethod("Button3_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, {form, EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub Button3ConvertsTheDecimalToAnInchFraction()
        Using form = NewForm2()
            Box(form, "txtF1").Text = (2.375).ToString()
            ClickButton3(form)
            Assert.Equal("2 3/8 in", Box(form, "txtFractions").Text)
        End Using
    End Sub

    <Fact>
    Public Sub Button3RefusesTextThatIsNotANumber()
        Using form = NewForm2()
            Box(form, "txtF1").Text = "abc"
            Dim ex = Assert.Throws(Of TargetInvocationException)(Sub() ClickButton3(form))
            Assert.IsType(Of InvalidCastException)(ex.InnerException)
            Assert.Equal("", Box(form, "txtFractions").Text)
        End Using
    End Sub
End Class
