' Registers a COM add-in with the host CAD application and, once loaded, puts one "PDF erstellen"
' button on the assembly, part, drawing and no-document ribbons. Pressing the button opens
' MainForm after a license check. Activate stores the host Application in the shared General.oApp,
' creates the button definition and then calls CreateOrUpdateRibbonUserInterface; the ribbon-reset
' event calls that method again to rebuild the tabs and panels. Register and Unregister write and
' remove the registry keys under the class GUID, which AddInGuid reads from the class's
' GuidAttribute. Deactivate releases the Application reference that Activate stored.
Imports Inventor
Imports System.Runtime.InteropServices
Imports Microsoft.Win32

Namespace iPDF
''' <summary>
''' Register and Unregister both build their registry path from this GUID through AddInGuid, and
''' Activate uses it as the client ID, so all of them must see the same value.
''' </summary>
<GuidAttribute("019C579E-BE20-4992-AA8F-33D25DEBBF0C"), _
 ProgIdAttribute("iPDF.AddInServer")> _
Public Class StandardAddInServer
    Implements Inventor.ApplicationAddInServer

    ''' <summary>
    ''' Holds the braced GUID from AddInGuid, which is passed as the owner of the button definition
    ''' and of every tab and panel this add-in creates.
    ''' </summary>
    Dim m_ClientID As String
    Dim largeIconSize As Integer
    ''' <summary>
    ''' Declared WithEvents so that m_buttonDef_OnExecute receives the button's clicks.
    ''' </summary>
    Private WithEvents m_buttonDef As ButtonDefinition
    ''' <summary>
    ''' Declared WithEvents so that oUInterEvents_OnResetRibbonInterface can rebuild the ribbons.
    ''' </summary>
    Private WithEvents oUInterEvents As UserInterfaceEvents
    Private WithEvents oAppEvents As ApplicationEvents
    Private UIManager As UserInterfaceManager
    ''' <summary>
    ''' In this file it is used only to log exception messages through ErrLog.
    ''' </summary>
    Dim MySetting As New Settings(Nothing)

#Region "ApplicationAddInServer Members"

    ''' <summary>
    ''' The host calls this when it loads the add-in: it keeps the host's Application, creates the
    ''' "PDF erstellen" button and puts it on the ribbons.
    ''' </summary>
    Public Sub Activate(ByVal addInSiteObject As Inventor.ApplicationAddInSite, ByVal firstTime As Boolean) Implements Inventor.ApplicationAddInServer.Activate
        Try
            ' Kept in the shared General field; Deactivate releases the object and clears the
            ' field.
            General.oApp = addInSiteObject.Application
            ' Must be computed before the button and ribbons are built, because each of those
            ' calls passes it.
            m_ClientID = AddInGuid(Me.GetType)
            UIManager = General.oApp.UserInterfaceManager
            oUInterEvents = UIManager.UserInterfaceEvents
            oAppEvents = General.oApp.ApplicationEvents

            ' The same bitmap resource is used for both the small and the large icon.
            m_buttonDef = General.oApp.CommandManager.ControlDefinitions.AddButtonDefinition("PDF erstellen", "id_buttonPDF", CommandTypesEnum.kQueryOnlyCmdType, m_ClientID, "PDF erstellen", "PDF erstellen", My.Resources.Resources.pdf, My.Resources.Resources.pdf)

            CreateOrUpdateRibbonUserInterface()
        Catch ex As Exception
            ' Activation errors are only logged, so the add-in may load without its button or
            ' ribbon entries.
            MySetting.ErrLog(ex.Message)
        End Try
    End Sub

    Public ReadOnly Property Automation() As Object Implements Inventor.ApplicationAddInServer.Automation


        Get
            ' No automation object is exposed to other clients of the add-in.
            Return Nothing
        End Get

    End Property

    Public Sub Deactivate() Implements Inventor.ApplicationAddInServer.Deactivate
        Try
            ' Any error from releasing or clearing the reference is swallowed.
            Marshal.ReleaseComObject(General.oApp)
            General.oApp = Nothing
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Left empty because the button's work is done in the OnExecute event handler instead.
    ''' </summary>
    Public Sub ExecuteCommand(ByVal CommandID As Integer) Implements Inventor.ApplicationAddInServer.ExecuteCommand

    End Sub


    ''' <summary>
    ''' Runs the same steps for each of four ribbons: find or create the target tab, then add a new
    ''' panel to it and place the shared button on that panel. It is called at activation and on
    ''' every ribbon reset.
    ''' </summary>
    Public Sub CreateOrUpdateRibbonUserInterface()
        Try

            ' "ZeroDoc" is the ribbon the host shows when no document is open.
            Dim oAssRibbon As Ribbon = UIManager.Ribbons.Item("Assembly")
            Dim oPrtRibbon As Ribbon = UIManager.Ribbons.Item("Part")
            Dim oDrwRibbon As Ribbon = UIManager.Ribbons.Item("Drawing")
            Dim oNoneRibbon As Ribbon = UIManager.Ribbons.Item("ZeroDoc")

            ' These default internal names are used unless the search below finds an existing tab
            ' with the shared display name.
            Dim assTabName As String = "id_assTabPDF"
            Dim prtTabName As String = "id_prtTabPDF"
            Dim drwTabName As String = "id_drwTabPDF"
            Dim noneTabName As String = "id_noneTabPDF"

            Dim oAssRibbonTab As RibbonTab = Nothing
            Dim oPrtRibbonTab As RibbonTab = Nothing
            Dim oDrwRibbonTab As RibbonTab = Nothing
            Dim oNoneRibbonTab As RibbonTab = Nothing
            ' Reuses an existing tab whose display name is "norvibex" in any letter case, so the
            ' panel joins it instead of adding a second tab. If several match, the last one wins.
            For Each oRibbonTab As RibbonTab In oAssRibbon.RibbonTabs
                If oRibbonTab.DisplayName.ToLower() = "norvibex" Then
                    assTabName = oRibbonTab.InternalName
                End If
            Next

            For Each oRibbonTab As RibbonTab In oPrtRibbon.RibbonTabs
                If oRibbonTab.DisplayName.ToLower() = "norvibex" Then
                    prtTabName = oRibbonTab.InternalName
                End If
            Next

            For Each oRibbonTab As RibbonTab In oDrwRibbon.RibbonTabs
                If oRibbonTab.DisplayName.ToLower() = "norvibex" Then
                    drwTabName = oRibbonTab.InternalName
                End If
            Next

            For Each oRibbonTab As RibbonTab In oNoneRibbon.RibbonTabs
                If oRibbonTab.DisplayName.ToLower() = "norvibex" Then
                    noneTabName = oRibbonTab.InternalName
                End If
            Next

            ' RibbonTabs.Item throws when no tab has this internal name, and the Catch then
            ' creates the tab under that same name.
            Try
                oAssRibbonTab = oAssRibbon.RibbonTabs.Item(assTabName)
            Catch
                ' The display name "NORVIBEX" matches the lower-case search above, so later
                ' rebuilds find this tab again.
                oAssRibbonTab = oAssRibbon.RibbonTabs.Add("NORVIBEX", assTabName, m_ClientID)

            End Try


            Try
                oPrtRibbonTab = oPrtRibbon.RibbonTabs.Item(prtTabName)
            Catch
                oPrtRibbonTab = oPrtRibbon.RibbonTabs.Add("NORVIBEX", prtTabName, m_ClientID)

            End Try

            Try
                oDrwRibbonTab = oDrwRibbon.RibbonTabs.Item(drwTabName)
            Catch
                oDrwRibbonTab = oDrwRibbon.RibbonTabs.Add("NORVIBEX", drwTabName, m_ClientID)

            End Try

            Try
                oNoneRibbonTab = oNoneRibbon.RibbonTabs.Item(noneTabName)
            Catch
                oNoneRibbonTab = oNoneRibbon.RibbonTabs.Add("NORVIBEX", noneTabName, m_ClientID)

            End Try


            Dim oAssRibbonPanel As RibbonPanel = Nothing
            Dim oPrtRibbonPanel As RibbonPanel = Nothing
            Dim oDrwRibbonPanel As RibbonPanel = Nothing
            Dim oNoneRibbonPanel As RibbonPanel = Nothing

            ' Assembly Panel-PDF erstellen
            oAssRibbonPanel = oAssRibbonTab.RibbonPanels.Add("PDF erstellen", "id_assPanelPDF", m_ClientID)
            ' Each ribbon gets its own internal panel name, and each panel is added on every call.
            oPrtRibbonPanel = oPrtRibbonTab.RibbonPanels.Add("PDF erstellen", "id_prtPanelPDF", m_ClientID)
            oDrwRibbonPanel = oDrwRibbonTab.RibbonPanels.Add("PDF erstellen", "id_drwPanelPDF", m_ClientID)
            oNoneRibbonPanel = oNoneRibbonTab.RibbonPanels.Add("PDF erstellen", "id_nonePanelPDF", m_ClientID)

            ' If AddButton fails on one ribbon, the ribbons after it in this block get no button,
            ' and only the message is logged.
            Try
                ' Create the button.
                oAssRibbonPanel.CommandControls.AddButton(m_buttonDef, True, True, "", False)
                oAssRibbonPanel.CommandControls.AddSeparator()

                oPrtRibbonPanel.CommandControls.AddButton(m_buttonDef, True, True, "", False)
                oPrtRibbonPanel.CommandControls.AddSeparator()

                oDrwRibbonPanel.CommandControls.AddButton(m_buttonDef, True, True, "", False)
                oDrwRibbonPanel.CommandControls.AddSeparator()

                oNoneRibbonPanel.CommandControls.AddButton(m_buttonDef, True, True, "", False)
                oNoneRibbonPanel.CommandControls.AddSeparator()

            Catch ex As Exception
                MySetting.ErrLog(ex.Message)
            End Try
        Catch ex As Exception
            ' A failure before this point, such as a ribbon name that is not found, stops the
            ' remaining setup and is only logged.
            MySetting.ErrLog(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Subscribed but does nothing, so opening a document has no effect on the add-in.
    ''' </summary>
    Private Sub oAppEvents_OnOpenDocument(ByVal DocumentObject As _Document, ByVal FullDocumentName As String, ByVal BeforeOrAfter As EventTimingEnum, ByVal Context As NameValueMap, ByRef HandlingCode As HandlingCodeEnum) Handles oAppEvents.OnOpenDocument

    End Sub


    ''' <summary>
    ''' The host raises this event when its ribbon interface is reset, which drops the custom tabs
    ''' and panels, so they are built again here.
    ''' </summary>
    Private Sub oUInterEvents_OnResetRibbonInterface(ByVal Context As NameValueMap) Handles oUInterEvents.OnResetRibbonInterface
        'Re-create the user interface.
        CreateOrUpdateRibbonUserInterface()
    End Sub


    Private Sub m_buttonDef_OnExecute(ByVal Context As NameValueMap) Handles m_buttonDef.OnExecute

        ' MainForm is created only when CheckLizenz returns True. The new form replaces any
        ' earlier reference in General.frm and is shown modelessly.
        If General.CheckLizenz("2016", 10) Then
            General.frm = New MainForm
            General.frm.Show()
        End If

    End Sub
    ''' <summary>
    ''' Called during COM registration with the type being registered.
    ''' </summary>
    <ComRegisterFunction()> _
        Public Shared Sub Register(ByVal t As Type)
        Dim clsid As RegistryKey = Registry.ClassesRoot
        Dim ourKey As RegistryKey = Nothing
        Dim ourSubKey As RegistryKey = Nothing
        Try
            ' CreateSubKey also opens an existing key, so registering again overwrites the values
            ' below instead of failing.
            ourKey = clsid.CreateSubKey("CLSID\" + AddInGuid(t))
            ourKey.SetValue(Nothing, "iPDF")
            ourSubKey = ourKey.CreateSubKey("Implemented Categories\{E357129A-DB40-11D2-B783-0060B0F159EF}")
            'Standard Add-In
            ourSubKey.Close()

            ourSubKey = ourKey.CreateSubKey("Settings")
            ourSubKey.SetValue("AddInType", "Standard") 'Standard or Extension
            ourSubKey.SetValue("LoadOnStartUp", "1") '0 - Do Not Load, 1 - Load
            ourSubKey.SetValue("SupportedSoftwareVersionGreaterThan", "15..")
            ' Written as an integer, whereas the other settings are written as strings.
            ourSubKey.SetValue("Version", 0)

            ourSubKey.Close()

            ' Add description
            ourSubKey = ourKey.CreateSubKey("Description")
            ourSubKey.SetValue(Nothing, "iPDF")

        Catch ex As Exception
            ' A registry failure raises a Trace assertion instead of an exception, so registration
            ' itself does not throw.
            Trace.Assert(False)
        Finally
            ' ourSubKey holds only the last subkey opened here, because the earlier ones were
            ' already closed.
            If ourSubKey IsNot Nothing Then ourSubKey.Close()
            If ourKey IsNot Nothing Then ourKey.Close()
            If clsid IsNot Nothing Then clsid.Close()
        End Try
    End Sub

    <ComUnregisterFunction()> _
    Public Shared Sub Unregister(ByVal t As Type)
        Dim clsid As RegistryKey = Registry.ClassesRoot
        Dim ourKey As RegistryKey = Nothing

        Try
            clsid = Registry.ClassesRoot
            ' CreateSubKey is used instead of opening the key, so the CLSID key exists even if it
            ' was never registered.
            ourKey = clsid.CreateSubKey("CLSID\" & AddInGuid(t))

            ' The CLSID key itself is kept; only its default value is cleared.
            ourKey.SetValue(Nothing, "")

            ' DeleteSubKeyTree throws if a subkey is missing, and with no Catch the exception
            ' reaches the caller after Finally closes the keys.
            ourKey.DeleteSubKeyTree("Implemented Categories\{E357129A-DB40-11D2-B783-0060B0F159EF}")
            ourKey.DeleteSubKeyTree("Settings")
            ourKey.DeleteSubKeyTree("Description")
        Finally
            If ourKey IsNot Nothing Then
                ourKey.Close()
            End If

            If clsid IsNot Nothing Then
                clsid.Close()
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Reads the GuidAttribute placed directly on the type. If the type has none, indexing the
    ''' empty array throws, and the Finally assignment does not stop that exception from reaching
    ''' the caller.
    ''' </summary>
    Public Shared ReadOnly Property AddInGuid(ByVal t As Type) As String
        Get
            Dim Guid As String = ""

            Try
                Dim customAttributes As Object() = t.GetCustomAttributes(GetType(GuidAttribute), False)
                Dim guidAttr As GuidAttribute = CType(customAttributes(0), GuidAttribute)
                ' For this class the result is "{019C579E-BE20-4992-AA8F-33D25DEBBF0C}", the
                ' attribute value wrapped in braces.
                Guid = "{" + guidAttr.Value.ToString() + "}"
            Finally
                AddInGuid = Guid

            End Try
        End Get
    End Property

#End Region

End Class
End Namespace
