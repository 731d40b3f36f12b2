Imports System.IO
Imports System.Reflection

Public Class PublishToolBatchTests
    Private Shared Function NewForm2() As Form
        ' Loads the batch tool's executable from the add-in's Lib folder and creates its Form2 by
        ' reflection; the Object it returns is narrowed to Form implicitly.
        Dim assy = Assembly.LoadFrom(Path.Combine(AddInFolder, "Lib", "PublishToolBatch.exe"))
        Return Activator.CreateInstance(assy.GetType("PublishToolBatch.Form2"))
    End Function

    Private Shared Function Box(form As Form, name As String) As TextBox
        ' Find with True also searches nested containers, and Single fails the test if the name
        ' matches no control or more than one.
        Return form.Controls.Find(name, True).Single()
    End Function

    Private Shared Sub ClickButton3(form As Form)
        ' The handler is not public, so it is reached by reflection and called with the form
        ' itself as sender.
        form.GetType().GetMethod("Button3_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, {form, EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub Button3ConvertsTheDecimalToAnInchFraction()
        Using form = NewForm2()
            ' 2.375 is formatted with the current culture's decimal separator; its fractional part
            ' 0.375 is the 3/8 expected below.
            Box(form, "txtF1").Text = (2.375).ToString()
            ClickButton3(form)
            Assert.Equal("2 3/8 in", Box(form, "txtFractions").Text)
        End Using
    End Sub

    <Fact>
    Public Sub Button3LeavesTheResultAloneForTextThatIsNotANumber()
        Using form = NewForm2()
            For Each typed In {"abc", ""}
                Box(form, "txtF1").Text = typed
                ClickButton3(form)
                Assert.Equal("", Box(form, "txtFractions").Text)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub Calculate2GivesTheWholeNumberOrTheReducedFraction()
        ' The + in the type name is how reflection names FractionCalculator nested inside
        ' Fraction2; Calculate2 is then called late-bound on the Object.
        Dim calc As Object = Activator.CreateInstance(Assembly.LoadFrom(Path.Combine(AddInFolder, "Lib", "PublishToolBatch.exe")).GetType("PublishToolBatch.Fraction2+FractionCalculator"))
        Dim results As New List(Of String)
        WithDialogsClosed(Sub() results.AddRange({calc.Calculate2(3D), calc.Calculate2(2.5D)}))
        Assert.Equal({"3", "2 1/2"}, results)
    End Sub
End Class
