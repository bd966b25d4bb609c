''' <summary>
''' The module's view in DNN: loads the view file chosen in the settings from the add-on folder.
''' </summary>
Public Class Dispatch
    Inherits PortalModuleBase

    Private Sub Page_Init(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Init
        Dim view As PortalModuleBase = CType(LoadControl(AddonSettings.ControlToLoad), PortalModuleBase)
        view.ModuleId = ModuleId
        view.PortalId = PortalId
        view.PortalSettings = PortalSettings
        Controls.Add(view)
    End Sub

End Class
