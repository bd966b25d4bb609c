' Gives a portal module its settings, loaded once per control from the shared cache under a
' module-and-portal key, and created and cached when missing.
Imports Welnovel.DNN.Modules.DMX.Framework
Imports DotNetNuke.Common.Utilities
Imports DotNetNuke.Services.Exceptions

Namespace Controls
    Public Class PortalModuleBase
        Inherits Framework.ModuleBase

        Private _settings As ModuleSettings

        ''' <summary>
        ''' Module 5 in portal 0 gives "Settings4Module5inPortal0"; the getter uses this key for
        ''' both lookup and insert.
        ''' </summary>
        Public Shared Function SettingsCacheKey(ByVal moduleId As Integer, ByVal portalId As Integer) As String
            Return "Settings4Module" + CType(moduleId, String) + "inPortal" + CType(portalId, String)
        End Function

        Public Property AddonSettings() As ModuleSettings
            Get
                If _settings Is Nothing Then
                    Dim key As String = SettingsCacheKey(ModuleId, PortalId)
                    Try
                        ' A failed cast is swallowed and leaves _settings Nothing, so a fresh
                        ' instance is built below.
                        _settings = CType(Cache(key), ModuleSettings)
                    Catch ex As Exception
                        'ignore
                    End Try
                    If _settings Is Nothing Then
                        _settings = New ModuleSettings(ModuleId)
                        Cache.Insert(key, _settings)
                    End If
                End If

                Return _settings
            End Get
            Set(ByVal value As ModuleSettings)
                ' Only this control's copy changes; the cached entry stays as it was.
                _settings = value
            End Set
        End Property

    End Class
End Namespace
