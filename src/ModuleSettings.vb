''' <summary>
''' The add-on's settings for one module, kept as name/value pairs in DNN's module settings under
''' the names of these fields.
''' </summary>
Public Class ModuleSettings

    ''' <summary>
    ''' Every public field is a stored setting: the constructor and UpdateSettings find the fields
    ''' by reflection and use each field's name as the setting name, so a new public field is saved
    ''' and loaded with no further code.
    ''' </summary>
    Public BaseRootId As Integer = -1
    Public RootPattern As String = ""
    Public AutoCreateRoot As Boolean
    Public AutoAddViewPermission As Boolean
    Public AutoAddAddPermission As Boolean
    Public PageSize As Integer
    Public Sort As String = ""
    Public ShowRemarks As Boolean
    Public ControlToLoad As String = "Shortlist.ascx"

    Private ReadOnly _moduleId As Integer

    Public Sub New(ByVal moduleId As Integer)
        _moduleId = moduleId
        Dim stored As Hashtable = New DotNetNuke.Entities.Modules.ModuleController().GetModuleSettings(moduleId)
        For Each field As System.Reflection.FieldInfo In GetType(ModuleSettings).GetFields()
            ' Stored values are converted to the field's type with Convert.ChangeType, and a field
            ' with no stored value keeps its initializer.
            If stored.ContainsKey(field.Name) Then field.SetValue(Me, Convert.ChangeType(stored(field.Name), field.FieldType))
        Next
    End Sub

    Public Sub UpdateSettings()
        Dim controller As New DotNetNuke.Entities.Modules.ModuleController()
        For Each field As System.Reflection.FieldInfo In GetType(ModuleSettings).GetFields()
            controller.UpdateModuleSetting(_moduleId, field.Name, CType(field.GetValue(Me), String))
        Next
    End Sub

End Class
