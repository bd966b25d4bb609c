Namespace Controls
    ''' <summary>
    ''' A drop-down list of the document module's entries of the types in EntryTypes, such as
    ''' "Collection". SelectedEntryId may be set before DataBind; that entry is selected once bound.
    ''' </summary>
    Public Class FileDropDownSelect
        Inherits System.Web.UI.WebControls.DropDownList

        Public Property EntryTypes As String

        Public Property SelectedEntryId() As Integer
            Get
                Return CInt(SelectedValue)
            End Get
            Set(ByVal value As Integer)
                SelectedValue = CType(value, String)
            End Set
        End Property

        Public Overrides Sub DataBind()
            DataTextField = "Title"
            DataValueField = "EntryId"
            DataSource = Entities.Entries.EntriesController.GetEntriesByType(EntryTypes)
            MyBase.DataBind()
        End Sub

    End Class
End Namespace
