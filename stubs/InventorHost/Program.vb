' Example host for the add-in: a short program that does the CAD host's part and no more, on the
' stand-in API in stubs/Inventor. It is not the CAD host. It takes a workspace folder, loads the
' add-in as the host does and shows the buttons that the add-in put on the "ZeroDoc" ribbon.
Imports Inventor

Module Program
    <STAThread>
    Sub Main(ByVal args As String())
        Dim app As New Inventor.Application
        If args.Length > 0 Then app.DesignProjectManager.ActiveDesignProject.WorkspacePath = args(0)
        Dim addIn As New iPDF.iPDF.StandardAddInServer
        addIn.Activate(New ApplicationAddInSite With {.Application = app}, True)

        Dim window As New Form With {.Text = "Host: ZeroDoc", .Width = 400, .Height = 120}
        Dim row As New FlowLayoutPanel With {.Dock = DockStyle.Fill}
        For Each tab As RibbonTab In app.UserInterfaceManager.Ribbons.Item("ZeroDoc").RibbonTabs
            For Each panel As RibbonPanel In tab.RibbonPanels
                For Each control As CommandControl In panel.CommandControls
                    Dim definition As ButtonDefinition = control.ControlDefinition
                    If definition Is Nothing Then Continue For
                    Dim button As New Button With {.Text = definition.DisplayName, .Image = TryCast(definition.LargeIcon, Drawing.Image),
                        .AutoSize = True, .TextImageRelation = TextImageRelation.ImageAboveText}
                    AddHandler button.Click, Sub() definition.Execute()
                    row.Controls.Add(button)
                Next
            Next
        Next
        window.Controls.Add(row)
        System.Windows.Forms.Application.Run(window)
        addIn.Deactivate()
    End Sub
End Module
