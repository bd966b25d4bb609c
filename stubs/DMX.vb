' Plain stand-ins for the document-management module that this add-on plugs into, with only the
' members that the add-on calls. Its entries come from the site's App_Data/entries.xml.

Namespace Welnovel.DNN.Modules.DMX.Framework
    Public Class UserInfo
        Public Property IsInGodMode As Boolean
    End Class

    Public Class ModuleBase
        Inherits DotNetNuke.Entities.Modules.PortalModuleBase

        Public Property User As New UserInfo
    End Class
End Namespace

Namespace Welnovel.DNN.Modules.DMX.Entities.Entries
    Public Class EntriesController
        Private Shared Function AllEntries() As DataTable
            Dim table As New DataTable("Entry")
            For Each name In {"EntryId", "ParentId", "Title", "EntryType", "Icon", "Remarks"}
                table.Columns.Add(name, If(name.EndsWith("Id"), GetType(Integer), GetType(String))).ColumnMapping = MappingType.Attribute
            Next
            table.Columns.Add("IsCollection", GetType(Integer), "IIF(EntryType='Collection',1,0)")
            table.ReadXml(System.Web.HttpContext.Current.Server.MapPath("~/App_Data/entries.xml"))
            Return table
        End Function

        ''' <summary>The entries directly inside one collection.</summary>
        Public Shared Function GetCollectionContents(portalSettings As DotNetNuke.Entities.Portals.PortalSettings, user As Framework.UserInfo, isInGodMode As Boolean, collectionId As Integer, recursive As Boolean) As DataTable
            Return New DataView(AllEntries(), "ParentId=" & collectionId, "", DataViewRowState.CurrentRows).ToTable()
        End Function

        ''' <summary>The entries of the types in a comma-separated list, such as "Collection".</summary>
        Public Shared Function GetEntriesByType(entryTypes As String) As DataTable
            Return New DataView(AllEntries(), "EntryType IN ('" & entryTypes.Replace(",", "','") & "')", "Title", DataViewRowState.CurrentRows).ToTable()
        End Function
    End Class
End Namespace

Namespace Welnovel.DNN.Modules.DMX.UI
    Public Class Utilities
        ''' <summary>Links the module's stylesheet in the page head.</summary>
        Public Shared Sub AddModuleCss(page As Page)
            Dim link As New System.Web.UI.HtmlControls.HtmlLink With {.Href = "~/DesktopModules/Welnovel/DMX/module.css"}
            link.Attributes("rel") = "stylesheet"
            page.Header.Controls.Add(link)
        End Sub
    End Class
End Namespace
