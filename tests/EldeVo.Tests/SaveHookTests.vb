Imports System.IO
Imports Inventor
Imports Inventor.StandIn

Public Class SaveHookTests
    ''' <summary>
    ''' String.Format fills {0} with True or False; the escaped brackets make the stored expression
    ''' =&lt;G_L&gt; x &lt;XB&gt;, whose result is written to the Flat Size custom property.
    ''' </summary>
    Private Const Settings As String = "<Settings><CreateExtends>{0}</CreateExtends><PlaatuitslagField>Flat Size</PlaatuitslagField><Plaatuitslag>=&lt;G_L&gt; x &lt;XB&gt;</Plaatuitslag></Settings>"

    ''' <summary>Opens a copy of the sample with the add-in started, saves it and opens the saved file again.</summary>
    Private Shared Function SavedCopy(sample As String, createExtends As Boolean) As PartDocument
        Dim folder = Path.Combine(Path.GetTempPath(), "EldeVoSaveHook")
        Directory.CreateDirectory(folder)
        Dim file = Path.Combine(folder, sample)
        IO.File.Copy(TestEnv.Sample(sample), file, True)
        ' The settings file is written before StartAddIn, so the add-in picks up this
        ' CreateExtends value when it starts.
        Directory.CreateDirectory(Path.GetDirectoryName(SettingsFile))
        IO.File.WriteAllText(SettingsFile, String.Format(Settings, createExtends))
        Dim app As New InventorApplication()
        Dim doc As Document = app.Documents.Open(file, True)
        StartAddIn(app)
        ' Saving is what triggers the add-in's save hook.
        WithDialogsClosed(Sub() doc.Save())
        ' Deleting the settings afterwards stops later tests from inheriting them.
        IO.File.Delete(SettingsFile)
        ' A fresh application reads the file from disk, so the assertions see only what was
        ' actually saved.
        Return New InventorApplication().Documents.Open(file, True)
    End Function

    Private Shared Function UserParameterNames(doc As PartDocument) As List(Of String)
        Return doc.ComponentDefinition.Parameters.UserParameters.Cast(Of Parameter).Select(Function(p) p.Name).ToList()
    End Function

    <Fact>
    Public Sub SavingASheetMetalPartWritesTheFlatPatternExtents()
        Dim doc = SavedCopy("Bracket.ipt", True)
        Dim params = doc.ComponentDefinition.Parameters.UserParameters
        Dim flat = CType(doc.ComponentDefinition, SheetMetalComponentDefinition).FlatPattern
        ' Compared to 6 decimal places, since the parameters hold the flat pattern's measured size
        ' as doubles.
        Assert.Equal(flat.Length, CDbl(params.Item("G_L").Value), 6)
        Assert.Equal(flat.Width, CDbl(params.Item("XB").Value), 6)
        Dim custom = doc.PropertySets.Item("Inventor User Defined Properties")
        ' The custom properties are text with one decimal, so the 120 by 80 flat pattern gives
        ' 120.0 x 80.0 through the expression.
        Assert.Equal("120.0", CStr(custom.Item("G_L").Value))
        Assert.Equal("80.0", CStr(custom.Item("XB").Value))
        Assert.Equal("120.0 x 80.0", CStr(custom.Item("Flat Size").Value))
    End Sub

    <Fact>
    Public Sub NothingIsWrittenWithTheSettingOffOrOnAPlainPart()
        ' A false CreateExtends and a part that is not sheet metal must each leave the part
        ' without user parameters.
        Assert.Empty(UserParameterNames(SavedCopy("Bracket.ipt", False)))
        Assert.Empty(UserParameterNames(SavedCopy("Shaft.ipt", True)))
    End Sub
End Class
