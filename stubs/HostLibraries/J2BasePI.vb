' Stand-in for the host's library J2BasePI: the plug-in interfaces, with only the members that the plug-in implements.
Imports System.ComponentModel

Namespace J2BasePI
    Public Interface iJ2BasePI
        Sub PluginInitialized()
        ReadOnly Property SortOrder As Byte
        ReadOnly Property Enabled As Boolean
        ReadOnly Property AboutAuthor As String
        ReadOnly Property AboutCopyright As String
        ReadOnly Property AboutDescription As String
        ReadOnly Property AboutFullName As String
        ReadOnly Property AboutDate As DateTime
        ReadOnly Property AboutVersion As Version
        ReadOnly Property DLLFile As String
        ReadOnly Property ContextMenuStrip As ContextMenuStrip
        ReadOnly Property ToolTipText As String
        ReadOnly Property UID As Guid
        ReadOnly Property Logo As Image
        ReadOnly Property Name As String
        Event PropertyGridSettings(sender As Object, e As CancelEventArgs)
        Event SettingsAction(sender As iJ2BasePI, e As PluginSettingsEventArgs)
        Property enuSettingsType As enumPluginSettingsType
        Property GetSuffixName As String
        Sub RaiseSettingAction(ByRef e As PluginSettingsEventArgs)
        Sub EditSettings()
    End Interface

    Public Interface iWebData
        Event WebDataChanged(sender As Object, e As EventArgs)
        Property WebData As String
    End Interface

    Public Interface iJ2BaseSettingsPI
    End Interface

    Public Interface iUserControl
    End Interface

    Public Enum enumPluginSettingsType
        General
    End Enum

    Public Class PluginSettingsEventArgs
        Inherits EventArgs
        Public Enum enumSettingAction
            GetSetting
            UpdateSetting
        End Enum
        Public Property SettingAction As enumSettingAction
        Public Property Plugin As iJ2BasePI
        Public Property SettingName As String
        Public Property SettingValue As String
    End Class
End Namespace
