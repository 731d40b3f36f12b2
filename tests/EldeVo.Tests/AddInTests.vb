Imports System.IO
Imports Inventor.StandIn

Public Class AddInTests
    Private Shared Function Panel(app As InventorApplication, ribbon As String, tab As String) As RibbonPanelImpl
        Return app.UserInterfaceManager.Ribbons.Item(ribbon).RibbonTabs.Item(tab).RibbonPanels.Item("RibbonUIEldeVoPanel")
    End Function

    Private Shared Function Names(controls As CommandControlsImpl) As List(Of String)
        Return controls.Controls.Select(Function(c) c.Definition.DisplayName).ToList()
    End Function

    Private Shared Function Started(settings As String) As InventorApplication
        ' Deleting first means a Nothing argument leaves no store behind from an earlier test.
        File.Delete(SettingsFile)
        If settings IsNot Nothing Then
            ' CreateDirectory does nothing when the folder already exists.
            Directory.CreateDirectory(Path.GetDirectoryName(SettingsFile))
            File.WriteAllText(SettingsFile, settings)
        End If
        Dim app As New InventorApplication()
        app.Documents.Open(Sample("Frame.iam"), True)
        StartAddIn(app)
        Return app
    End Function

    <Fact>
    Public Sub ActivatePutsThePublishToolOnEveryEldeVoPanel()
        Dim app = Started(Nothing)
        ' Each entry is "ribbon/tab" and is split at the slash into the ribbon name and the tab
        ' name.
        For Each place In {"ZeroDoc/id_TabTools", "Assembly/id_TabAssemble", "Assembly/id_TabWeld", "Part/id_TabSheetMetal", "Part/id_TabFlatPattern"}
            Dim p = Panel(app, place.Split("/"c)(0), place.Split("/"c)(1))
            ' Only the first command is checked, because further commands depend on settings, as
            ' the next test shows.
            Assert.Equal("Publish Tool", Names(p.Commands).First())
            Assert.Equal({"Settings", "Help", "About"}, Names(p.Slideouts))
        Next
        ' The Drawing panel holds only the Print Tool, and only with its setting on.
        Assert.Empty(Names(Panel(app, "Drawing", "id_TabPlaceViews").Commands))
        ' The Model tab gets a panel only when the property tool's DLL is there.
        Assert.ThrowsAny(Of Exception)(Function() Panel(app, "Part", "id_TabModel"))
    End Sub

    <Fact>
    Public Sub MarkAndPrintButtonsFollowTheirSettings()
        Dim app = Started(Nothing)
        Assert.DoesNotContain("Mark Tool", Names(Panel(app, "Assembly", "id_TabAssemble").Commands))
        ' Calling Started again builds a new application, so the add-in reads this store with
        ' EldevoMark and SolraLio set to True.
        app = Started("<Settings><EldevoMark>True</EldevoMark><SolraLio>True</SolraLio></Settings>")
        For Each place In {"Assembly/id_TabAssemble", "Assembly/id_TabWeld", "Part/id_TabSheetMetal"}
            Assert.Contains("Mark Tool", Names(Panel(app, place.Split("/"c)(0), place.Split("/"c)(1)).Commands))
        Next
        Assert.Equal({"Print Tool"}, Names(Panel(app, "Drawing", "id_TabPlaceViews").Commands))
        ' The store is deleted so these settings do not reach later tests that read the same file.
        File.Delete(SettingsFile)
    End Sub
End Class
