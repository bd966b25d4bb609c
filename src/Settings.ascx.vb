' Edits the settings of a shortlist view module. On first display it loads stored values into the
' form, and on save it writes the form back. LoadSettings and UpdateSettings both go through one
' lazily built ModuleSettings object tied to the current ModuleId, so a request reads and writes
' the same instance. Saving persists the values and then evicts the cached settings entry so that
' the display picks up the change.
Imports Welnovel.DNN.Modules.DMX.Entities
Imports Welnovel.DNN.Modules.DMX.UI

Public Class Settings

    Inherits DotNetNuke.Entities.Modules.ModuleSettingsBase

    Protected WithEvents plRootColl As System.Web.UI.UserControl
    Protected WithEvents dshConfiguration As System.Web.UI.UserControl
    Protected WithEvents tblRootPattern As System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents plRootPattern As System.Web.UI.UserControl
    Protected WithEvents txtRootPattern As System.Web.UI.WebControls.TextBox
    Protected WithEvents plAutoCreateRoot As System.Web.UI.UserControl
    Protected WithEvents chkAutoCreateRoot As System.Web.UI.WebControls.CheckBox
    Protected WithEvents plAutoInheritPermission As System.Web.UI.UserControl
    Protected WithEvents chkAutoInheritPermission As System.Web.UI.WebControls.CheckBox
    Protected WithEvents plAutoAddViewPermission As System.Web.UI.UserControl
    Protected WithEvents chkAutoAddViewPermission As System.Web.UI.WebControls.CheckBox
    Protected WithEvents plAutoAddAddPermission As System.Web.UI.UserControl
    Protected WithEvents chkAutoAddAddPermission As System.Web.UI.WebControls.CheckBox
    Protected WithEvents plAutoAddSubscription As System.Web.UI.UserControl
    Protected WithEvents chkAutoAddSubscription As System.Web.UI.WebControls.CheckBox
    Protected WithEvents plPageSize As System.Web.UI.UserControl
    Protected WithEvents txtPageSize As System.Web.UI.WebControls.TextBox
    Protected WithEvents Comparevalidator1 As System.Web.UI.WebControls.CompareValidator
    Protected WithEvents Requiredfieldvalidator1 As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents plSort As System.Web.UI.UserControl
    Protected WithEvents txtSort As System.Web.UI.WebControls.TextBox
    Protected WithEvents plShowRemarks As System.Web.UI.UserControl
    Protected WithEvents chkShowRemarks As System.Web.UI.WebControls.CheckBox
    Protected WithEvents plControlToLoad As System.Web.UI.UserControl
    Protected WithEvents ddControlToLoad As System.Web.UI.WebControls.DropDownList
    Protected WithEvents ddRootSelect As Controls.FileDropDownSelect

    Private _moduleSettings As ModuleSettings
    ''' <summary>
    ''' Built on first access from ModuleId; the setter lets a caller supply an instance instead.
    ''' </summary>
    Private Property ModuleSettings() As ModuleSettings
        Get
            If _moduleSettings Is Nothing Then
                _moduleSettings = New ModuleSettings(ModuleId)
            End If

            Return _moduleSettings
        End Get
        Set(ByVal value As ModuleSettings)
            _moduleSettings = value
        End Set
    End Property


    Public Overrides Sub LoadSettings()
        Try
            ' The form is filled only on first display. On postback the controls keep what the
            ' user typed through view state, and refilling them would overwrite it.
            If (Not Page.IsPostBack) Then
                ' A value of -1 or below means no root was stored, so the picker keeps its own
                ' default selection.
                If ModuleSettings.BaseRootId > -1 Then
                    ddRootSelect.SelectedEntryId = ModuleSettings.BaseRootId
                End If

                ' The type filter is set before DataBind so that the picker lists only collection
                ' entries.
                ddRootSelect.EntryTypes = "Collection"
                ddRootSelect.DataBind()

                ' The candidate view controls are the .ascx files found on disk in the addon
                ' folder, so adding a file there adds a choice.
                Dim moduleDirectory As New System.IO.DirectoryInfo(Server.MapPath(ResolveUrl("~/DesktopModules/Welnovel/DMX/Addons/ShortList/")))
                Dim controlList As System.IO.FileInfo() = moduleDirectory.GetFiles("*.ascx")
                ddControlToLoad.DataSource = controlList
                ddControlToLoad.DataBind()

                ' This removes the three controls that are not views. If the stored ControlToLoad
                ' is not among the items, FindByValue returns Nothing and setting Selected throws;
                ' the empty catch then leaves the list on its default item.
                Try
                    ddControlToLoad.Items.Remove("Dispatch.ascx")
                    ddControlToLoad.Items.Remove("Settings.ascx")
                    ddControlToLoad.Items.Remove("ViewTemplateEdit.ascx")
                    ddControlToLoad.Items.FindByValue(ModuleSettings.ControlToLoad).Selected = True
                Catch ex As Exception
                End Try

                txtRootPattern.Text = ModuleSettings.RootPattern
                chkAutoAddAddPermission.Checked = ModuleSettings.AutoAddAddPermission
                chkAutoAddViewPermission.Checked = ModuleSettings.AutoAddViewPermission
                chkAutoCreateRoot.Checked = ModuleSettings.AutoCreateRoot
                With ModuleSettings
                    txtPageSize.Text = .PageSize.ToString
                    txtSort.Text = .Sort
                    chkShowRemarks.Checked = .ShowRemarks
                End With
            End If
        Catch exc As Exception
            DotNetNuke.Services.Exceptions.Exceptions.ProcessModuleLoadException(Me, exc)
        End Try
    End Sub

    Public Overrides Sub UpdateSettings()
        Try
            With ModuleSettings
                .BaseRootId = ddRootSelect.SelectedEntryId
                ' Trims the pattern and turns backslashes into forward slashes and ampersands into
                ' underscores, e.g. " docs\a&b " becomes "docs/a_b".
                .RootPattern = txtRootPattern.Text.Trim.Replace("\", "/").Replace("&", "_")
                .AutoAddAddPermission = chkAutoAddAddPermission.Checked
                .AutoAddViewPermission = chkAutoAddViewPermission.Checked
                .AutoCreateRoot = chkAutoCreateRoot.Checked
                ' Integer.Parse throws on empty or non-numeric text. Because that happens before
                ' .UpdateSettings, nothing is persisted and the catch block reports the error.
                .PageSize = Integer.Parse(txtPageSize.Text)
                .Sort = txtSort.Text
                .ShowRemarks = chkShowRemarks.Checked
                .ControlToLoad = ddControlToLoad.SelectedValue
                ' Only this call writes the values; the assignments above just change the
                ' in-memory object.
                .UpdateSettings()
            End With
            ' The view caches each module's settings; drop this module's entry so it reads the new ones.
            Cache.Remove(PortalModuleBase.SettingsCacheKey(ModuleId, PortalId))
        Catch exc As Exception
            DotNetNuke.Services.Exceptions.Exceptions.ProcessModuleLoadException(Me, exc)
        End Try
    End Sub

End Class
