Imports Inventor
Imports iPDF.iPDF

Public Class AddInTests
    <Fact>
    Public Sub ActivatePutsThePdfButtonOnEveryRibbonOnce()
        Dim app As New Inventor.Application
        ' Another NORVIBEX add-in's tab: the panel joins it, found by its display name.
        app.UserInterfaceManager.Ribbons.Item("Drawing").RibbonTabs.Add("Norvibex", "id_otherTab", "other")
        Dim addIn As New StandardAddInServer
        addIn.Activate(New ApplicationAddInSite With {.Application = app}, True)

        addIn.CreateOrUpdateRibbonUserInterface()

        For Each name As String In {"Assembly", "Part", "Drawing", "ZeroDoc"}
            Dim tab As RibbonTab = Assert.Single(app.UserInterfaceManager.Ribbons.Item(name).RibbonTabs)
            Assert.Equal("norvibex", tab.DisplayName.ToLower())
            Assert.NotEmpty(tab.RibbonPanels)
            Assert.All(tab.RibbonPanels, Sub(panel)
                                             Assert.Equal("PDF erstellen", panel.DisplayName)
                                             Assert.Equal("PDF erstellen", panel.CommandControls(0).ControlDefinition.DisplayName)
                                         End Sub)
        Next
    End Sub
End Class
