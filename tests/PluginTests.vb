Imports System.ComponentModel
Imports FendeLia
Imports J2BasePI

Public Class PluginTests
    <Fact>
    Public Sub TheMenuItemCopiesTheXmlToTheClipboard()
        Dim oPlugin = NewPlugin()
        oPlugin.WebData = "<WebData><Colour>Red</Colour></WebData>"
        ' Clicking btnMenu must make the plug-in's ContextMenuStrip visible; only then is its
        ' first item clicked, and that item must put WebData on the clipboard exactly as it was
        ' set.
        CType(oPlugin.Controls.Find("btnMenu", True)(0), Button).PerformClick()
        Assert.True(oPlugin.ContextMenuStrip.Visible)
        oPlugin.ContextMenuStrip.Items(0).PerformClick()
        Assert.Equal(oPlugin.WebData, My.Computer.Clipboard.GetText)
    End Sub

    <Fact>
    Public Sub ThePluginDescribesItselfFromItsAssembly()
        Dim oPlugin = NewPlugin()
        Assert.Equal("Callatia XML Web Data", oPlugin.Name)
        Assert.Equal(oPlugin.AboutDescription, oPlugin.ToolTipText)
        ' The expected values come from the test's own view of the plug-in's assembly.
        ' AboutVersion therefore follows the build, and AboutDate must equal the last write time
        ' of the file that DLLFile names.
        Assert.Equal(GetType(ucPI).Assembly.Location, oPlugin.DLLFile)
        Assert.Equal(GetType(ucPI).Assembly.GetName.Version, oPlugin.AboutVersion)
        Assert.Equal(File.GetLastWriteTime(oPlugin.DLLFile), oPlugin.AboutDate)
        Assert.NotNull(oPlugin.Logo)
    End Sub

    <Fact>
    Public Sub SortOrderAndEnabledComeFromTheSettings()
        ' The XML has no OtherDataConnectionString, so SortOrder and Enabled must still
        ' deserialize from it: 7 and false.
        Dim oPlugin = NewPlugin("<clsPluginSettings><SortOrder>7</SortOrder><Enabled>false</Enabled></clsPluginSettings>")
        Assert.Equal(7, oPlugin.SortOrder)
        Assert.False(oPlugin.Enabled)
        ' NewPlugin() with no argument answers GetSetting with Nothing, and the plug-in must throw
        ' for that. A ucPI with no SettingsAction handler at all must throw a different message.
        Assert.Equal("Could not get Settigns for this Plugin!", Assert.Throws(Of Exception)(Function() NewPlugin().SortOrder).Message)
        Assert.Equal("Event 'SettingsAction' is not handled!", Assert.Throws(Of Exception)(Function() New ucPI().Enabled).Message)
    End Sub

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub EditSettingsSavesOnlyWhatThePropertyGridAccepts(bAccept As Boolean)
        ' A bare ucPI is used so that this handler can also see UpdateSetting; sSaved stays
        ' Nothing unless an update arrives.
        Dim oPlugin As New ucPI
        Dim sSaved As String = Nothing
        AddHandler oPlugin.SettingsAction, Sub(sender, e)
                                               If e.SettingAction = PluginSettingsEventArgs.enumSettingAction.GetSetting Then
                                                   e.SettingValue = "<clsPluginSettings><SortOrder>7</SortOrder></clsPluginSettings>"
                                               Else
                                                   sSaved = e.SettingValue
                                               End If
                                           End Sub
        ' The handler's sender is typed clsPluginSettings, so the plug-in must raise
        ' PropertyGridSettings with its loaded settings object as sender. The handler changes
        ' SortOrder from 7 to 9 and lets bAccept decide Cancel.
        AddHandler oPlugin.PropertyGridSettings, Sub(oSettings As clsPluginSettings, e As CancelEventArgs)
                                                     oSettings.SortOrder = 9
                                                     e.Cancel = Not bAccept
                                                 End Sub
        oPlugin.EditSettings()
        ' When accepted, the saved XML must carry SortOrder 9. When refused, no UpdateSetting may
        ' reach the host.
        If bAccept Then Assert.Equal(9, clsPluginSettings.DeserializeFromXML(sSaved).SortOrder) Else Assert.Null(sSaved)
    End Sub
End Class
