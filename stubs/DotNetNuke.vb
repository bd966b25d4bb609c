' Plain stand-ins for DNN (DotNetNuke), the host portal, with only the members that the module calls.

Namespace DotNetNuke.Entities.Portals
    Public Class PortalSettings
    End Class
End Namespace

Namespace DotNetNuke.Entities.Modules
    Public Class PortalModuleBase
        Inherits UserControl

        Public Property ModuleId As Integer
        Public Property PortalId As Integer
        Public Property PortalSettings As Portals.PortalSettings
    End Class

    Public Class ModuleSettingsBase
        Inherits PortalModuleBase

        Public Overridable Sub LoadSettings()
        End Sub

        Public Overridable Sub UpdateSettings()
        End Sub
    End Class

    ''' <summary>Each module's settings as name/value pairs, kept in memory.</summary>
    Public Class ModuleController
        ''' <summary>
        ''' Settings live only in this process's memory, unlike DNN, which keeps module settings in
        ''' its database.
        ''' </summary>
        Private Shared ReadOnly _store As New Hashtable

        Public Function GetModuleSettings(moduleId As Integer) As Hashtable
            If Not _store.ContainsKey(moduleId) Then _store(moduleId) = New Hashtable
            Return _store(moduleId)
        End Function

        Public Sub UpdateModuleSetting(moduleId As Integer, name As String, value As String)
            GetModuleSettings(moduleId)(name) = value
        End Sub
    End Class
End Namespace

Namespace DotNetNuke.Services.Exceptions
    Public Class Exceptions
        ''' <summary>Shows the error's message inside the module.</summary>
        Public Shared Sub ProcessModuleLoadException(ctrl As Control, exc As Exception)
            ' Only shows the message; DNN's version also logs the exception.
            ctrl.Controls.Add(New LiteralControl("<div class=""error"">" + System.Web.HttpUtility.HtmlEncode(exc.Message) + "</div>"))
        End Sub
    End Class
End Namespace

Namespace DotNetNuke.Common
    Public Class Globals
        Public Shared ReadOnly Property ApplicationPath As String
            Get
                Return System.Web.HttpContext.Current.Request.ApplicationPath
            End Get
        End Property
    End Class
End Namespace
