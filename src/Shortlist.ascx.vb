' Shows the non-collection entries of the configured root collection in a paged grid, using page
' size, sort order and remarks visibility from the addon settings. Page_Load binds the first page.
' The page-change handler stores the new index in view state and rebinds, and ShowCollection reads
' that index. Icons rendered during binding can set a flag that makes PreRender add the module
' stylesheet.
Imports Welnovel.DNN.Modules.DMX.Entities
Imports Welnovel.DNN.Modules.DMX.Utilities

Public Class Shortlist
    Inherits PortalModuleBase

    Protected WithEvents dgFiles As System.Web.UI.WebControls.DataGrid

#Region " Page Events "

    ''' <summary>
    ''' Set by IconHtml while the grid binds and read in PreRender, which runs after Load and the
    ''' paging handler.
    ''' </summary>
    Dim _addDMXCss As Boolean = False

    ''' <summary>
    ''' Holds a CSS display value, "none" or "block", not a boolean.
    ''' </summary>
    Public ShowRemarks As String
    Private Sub Page_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here
        Try
            ShowRemarks = "none"
            If AddonSettings.ShowRemarks Then ShowRemarks = "block"

            If (Not IsPostBack) Then
                ' A page size of zero or less turns paging off, and the grid shows all rows.
                If AddonSettings.PageSize < 1 Then
                    dgFiles.AllowPaging = False
                Else
                    dgFiles.PageSize = AddonSettings.PageSize
                End If


                'LOADING ITEMS FROM SHORTLIST COLLECTION
                ShowCollection(AddonSettings.BaseRootId)

            End If



        Catch exc As Exception 'Module failed to load
            DotNetNuke.Services.Exceptions.Exceptions.ProcessModuleLoadException(Me, exc)
        End Try

    End Sub

    Private Sub Page_PreRender(sender As Object, e As EventArgs) Handles MyBase.PreRender
        If (_addDMXCss) Then
            UI.Utilities.AddModuleCss(Page)
        End If
    End Sub

#End Region

    Sub FileGridPageCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridPageChangedEventArgs)
        ViewState("PageIndex") = e.NewPageIndex
        dgFiles.Controls.Clear()
        ShowCollection(AddonSettings.BaseRootId)

    End Sub

    Private Sub ShowCollection(ByVal CollectionId As Integer)
        Dim dsFiles As DataTable = Entries.EntriesController.GetCollectionContents(PortalSettings, _
        User, _
                    User.IsInGodMode, _
                    CollectionId, _
                    False)

        Dim dvFiles As DataView = New DataView(dsFiles)

        dvFiles.RowFilter = "(IsCollection=0)"
        ' An invalid sort expression from the settings makes DataView.Sort throw, so sorting falls
        ' back to Title.
        Try
            dvFiles.Sort = AddonSettings.Sort
        Catch ex As Exception
            dvFiles.Sort = "Title"
        End Try

        ' CInt of an absent view state entry gives 0, so the first load starts on the first page.
        dgFiles.CurrentPageIndex = CInt(ViewState("PageIndex"))
        dgFiles.DataSource = dvFiles
        dgFiles.DataBind()

        If dgFiles.Items.Count = 0 Then
            dgFiles.Visible = False
        End If

    End Sub

    Public Function IconHtml(ByVal icon As String) As String
        ' A slash after the first character marks an image path, which is prefixed with the
        ' application path. Anything else, including a leading slash, becomes a CSS icon class,
        ' e.g. "PDF" gives dmxicon-16-pdf.
        If icon.IndexOf("/") > 0 Then
            Try
                Return String.Format("<img src=""{0}{1}"" border=""0"" />", DotNetNuke.Common.Globals.ApplicationPath, icon)
            Catch ex As Exception
                Return ex.Message
            End Try


        Else
            _addDMXCss = True
            Return String.Format("<div class=""dmxicon-16-{0}"" />", icon.ToLower)

        End If
    End Function

End Class
