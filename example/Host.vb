' Stand-in for the host application: it loads the plug-in as the host does, and no more.
' Usage: Example SETTINGS-FILE (the plug-in's settings XML, rewritten when they are edited)
Imports System.ComponentModel
Imports FendeLia
Imports IBSPI
Imports J2BasePI

Module Host
    Dim sSettingsFile As String

    <STAThread>
    Sub Main(args As String())
        sSettingsFile = args(0)
        Dim oForm As New Form With {.Size = New Size(800, 480)}
        oApp = oForm
        Dim oPlugin As New ucPI With {.Dock = DockStyle.Fill}
        AddHandler oPlugin.SettingsAction, AddressOf SettingsAction
        AddHandler oPlugin.PropertyGridSettings, AddressOf PropertyGridSettings
        CType(oPlugin, iJ2BasePI).PluginInitialized()

        oForm.Text = oPlugin.Name
        Dim btnSettings As New Button With {.Text = "Settings", .Dock = DockStyle.Top}
        AddHandler btnSettings.Click, Sub() oPlugin.EditSettings()
        Dim txtWebData As New TextBox With {.Multiline = True, .Height = 120, .Dock = DockStyle.Bottom, .Text = oPlugin.WebData}
        AddHandler oPlugin.WebDataChanged, Sub() txtWebData.Text = oPlugin.WebData
        AddHandler txtWebData.Leave, Sub() oPlugin.WebData = txtWebData.Text
        If oPlugin.Enabled Then oForm.Controls.Add(oPlugin)
        Call New ToolTip().SetToolTip(oPlugin, oPlugin.ToolTipText)
        oForm.Controls.AddRange({txtWebData, btnSettings, New Label With {.Dock = DockStyle.Top, .AutoSize = True,
            .Text = String.Join(" | ", oPlugin.AboutFullName, oPlugin.AboutVersion, oPlugin.AboutDate, oPlugin.AboutAuthor, oPlugin.AboutCopyright, "Sort order " & oPlugin.SortOrder)}})
        Application.Run(oForm)
    End Sub

    ''' <summary>Hands over the settings kept in the file, and writes back the updated ones.</summary>
    Sub SettingsAction(sender As iJ2BasePI, e As PluginSettingsEventArgs)
        If e.SettingAction = PluginSettingsEventArgs.enumSettingAction.UpdateSetting Then
            File.WriteAllText(sSettingsFile, e.SettingValue)
        ElseIf File.Exists(sSettingsFile) Then
            e.SettingValue = File.ReadAllText(sSettingsFile)
        End If
    End Sub

    ''' <summary>Shows the settings in a property grid; OK clears Cancel so that they are saved.</summary>
    Sub PropertyGridSettings(sender As Object, e As CancelEventArgs)
        Using oDialog As New Form With {.Text = "Settings", .Size = New Size(480, 320)}
            Dim btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom}
            Dim btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Dock = DockStyle.Bottom}
            oDialog.Controls.AddRange({New PropertyGrid With {.SelectedObject = sender, .Dock = DockStyle.Fill}, btnOK, btnCancel})
            oDialog.AcceptButton = btnOK
            oDialog.CancelButton = btnCancel
            e.Cancel = oDialog.ShowDialog() <> DialogResult.OK
        End Using
    End Sub
End Module
