Imports Inventor
Imports Microsoft.Win32
Imports iPDF
Imports iPDF.iPDF

Public Class AddInTests
    Private ReadOnly m_app As New Inventor.Application
    Private ReadOnly m_addIn As New StandardAddInServer

    Private Sub Activate()
        m_addIn.Activate(New ApplicationAddInSite With {.Application = m_app}, True)
    End Sub

    <Fact>
    Public Sub ActivatePutsThePdfButtonOnEveryRibbonOnce()
        ' Another NORVIBEX add-in's tab: the panel joins it, found by its display name.
        m_app.UserInterfaceManager.Ribbons.Item("Drawing").RibbonTabs.Add("Norvibex", "id_otherTab", "other")
        Activate()

        ' Activate has already built the ribbon, so this second call checks that rebuilding adds
        ' no second tab: Assert.Single fails on any ribbon left with two.
        m_addIn.CreateOrUpdateRibbonUserInterface()

        For Each name As String In {"Assembly", "Part", "Drawing", "ZeroDoc"}
            Dim tab As RibbonTab = Assert.Single(m_app.UserInterfaceManager.Ribbons.Item(name).RibbonTabs)
            ' On Drawing the only tab is the pre-made "Norvibex" one, so the add-in must have
            ' reused it; lower-casing lets the display name differ in case.
            Assert.Equal("norvibex", tab.DisplayName.ToLower())
            Assert.NotEmpty(tab.RibbonPanels)
            Assert.All(tab.RibbonPanels, Sub(panel)
                                             Assert.Equal("PDF erstellen", panel.DisplayName)
                                             Assert.Equal("PDF erstellen", panel.CommandControls(0).ControlDefinition.DisplayName)
                                         End Sub)
        Next
    End Sub

    <Fact>
    Public Sub ClickWithoutLicenceFilesOpensNoWindow()
        Activate()
        ' General.frm is shared and the window tests set it, so it is cleared first to see whether
        ' this click sets it.
        General.frm = Nothing

        ' Execute raises OnExecute as a click would; no licence files are written here, and the
        ' test expects neither a stored nor an open MainForm.
        m_app.UserInterfaceManager.Ribbons.Item("ZeroDoc").RibbonTabs(0).RibbonPanels(0).CommandControls(0).ControlDefinition.Execute()

        Assert.Null(General.frm)
        Assert.DoesNotContain(System.Windows.Forms.Application.OpenForms.Cast(Of Form)(), Function(f) TypeOf f Is MainForm)
    End Sub

    <Fact>
    Public Sub RegisterWritesTheClassKeysAndUnregisterClearsThem()
        ' Substring(6) drops the six characters of "CLSID\", leaving the braced GUID.
        Dim key As String = "CLSID\" & StandardAddInServer.AddInGuid(GetType(StandardAddInServer))
        Assert.Equal("{019C579E-BE20-4992-AA8F-33D25DEBBF0C}", key.Substring(6))

        ' Registration writes to the machine's HKEY_CLASSES_ROOT, so this test needs a Windows
        ' registry and the rights to write there.
        StandardAddInServer.Register(GetType(StandardAddInServer))
        Using ourKey As RegistryKey = Registry.ClassesRoot.OpenSubKey(key)
            Assert.Equal("iPDF", ourKey.GetValue(Nothing))
            Assert.Equal("Standard", ourKey.OpenSubKey("Settings").GetValue("AddInType"))
            Assert.Equal("iPDF", ourKey.OpenSubKey("Description").GetValue(Nothing))
            Assert.NotNull(ourKey.OpenSubKey("Implemented Categories\{E357129A-DB40-11D2-B783-0060B0F159EF}"))
        End Using

        StandardAddInServer.Unregister(GetType(StandardAddInServer))
        ' The class key itself survives Unregister, with an empty default value, an empty
        ' Implemented Categories and no Settings or Description subkeys.
        Using ourKey As RegistryKey = Registry.ClassesRoot.OpenSubKey(key)
            Assert.Equal("", ourKey.GetValue(Nothing))
            Assert.Empty(ourKey.OpenSubKey("Implemented Categories").GetSubKeyNames())
            Assert.Null(ourKey.OpenSubKey("Settings"))
            Assert.Null(ourKey.OpenSubKey("Description"))
        End Using
    End Sub
End Class
