' Plain stand-in for DNN's host page: sets up portal 0 and loads the module of the query string's
' mid, its view or, with ctl=Settings, its settings with an Update button.

Namespace DotNetNuke.Framework
    Public Class DefaultPage
        Inherits Page

        Protected WithEvents phPane As PlaceHolder
        Protected WithEvents cmdUpdate As Button
        Private _module As Entities.Modules.PortalModuleBase

        Private Sub Page_Init(sender As Object, e As EventArgs) Handles Me.Init
            Dim control As String = If(Request("ctl") = "Settings", "Settings", "Dispatch")
            _module = LoadControl("~/DesktopModules/Welnovel/DMX/Addons/ShortList/" + control + ".ascx")
            _module.ModuleId = CInt(Request("mid"))
            _module.PortalSettings = New Entities.Portals.PortalSettings
            phPane.Controls.Add(_module)
            cmdUpdate.Visible = TypeOf _module Is Entities.Modules.ModuleSettingsBase
        End Sub

        Private Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
            If cmdUpdate.Visible Then CType(_module, Entities.Modules.ModuleSettingsBase).LoadSettings()
        End Sub

        Private Sub cmdUpdate_Click(sender As Object, e As EventArgs) Handles cmdUpdate.Click
            CType(_module, Entities.Modules.ModuleSettingsBase).UpdateSettings()
        End Sub
    End Class
End Namespace
