Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports FendeLia
Imports IBSPI
Imports J2
Imports J2BasePI

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Joins ucPI as the host application does, with the SQL Server stand-in behind it.</summary>
Module Host
    Const K_Settings = "<clsPluginSettings><SortOrder>3</SortOrder><Enabled>true</Enabled><OtherDataConnectionString>{0}</OtherDataConnectionString></clsPluginSettings>"

    ''' <summary>A ucPI whose SettingsAction hands over the settings XML.</summary>
    Function NewPlugin(Optional sSettings As String = Nothing) As ucPI
        Dim oPlugin As New ucPI
        AddHandler oPlugin.SettingsAction, Sub(sender, e)
                                               If e.SettingAction = PluginSettingsEventArgs.enumSettingAction.GetSetting Then e.SettingValue = sSettings
                                           End Sub
        Return oPlugin
    End Function

    ''' <summary>Sets oApp and shows the plug-in in a form, which loads it; sDialog is the message that this shows, if any.</summary>
    Function Show(oPlugin As ucPI, Optional ByRef sDialog As String = Nothing) As Form
        oApp = New Object
        Dim oForm As New Form
        oForm.Controls.Add(oPlugin)
        sDialog = DialogShownBy(Sub()
                                    oForm.Show()
                                    Application.DoEvents()
                                End Sub)
        Return oForm
    End Function

    Function Box(oPlugin As ucPI, sName As String) As TextBox
        Return CType(oPlugin.Controls.Find(sName, True)(0), TextBox)
    End Function

    ''' <summary>Types into a box and then moves the focus on, as a user leaves it; gives the message that this shows, if any.</summary>
    Function TypeAndLeave(oBox As TextBox, sText As String) As String
        oBox.Focus()
        oBox.Text = sText
        Return DialogShownBy(Sub()
                                 oBox.Parent.SelectNextControl(oBox, True, True, True, True)
                                 Application.DoEvents()
                             End Sub)
    End Function

    ''' <summary>Runs the action and closes the message box that it shows; gives its message, or Nothing when none showed.</summary>
    Function DialogShownBy(oAction As Action) As String
        Dim sMessage As String = Nothing
        Using oTimer As New Timer With {.Interval = 50}
            AddHandler oTimer.Tick, Sub()
                                        For Each oForm In Application.OpenForms.OfType(Of Form).Where(Function(f) f.Modal).ToList
                                            sMessage = CStr(oForm.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(oForm))
                                            oForm.Close()
                                        Next
                                    End Sub
            oTimer.Start()
            oAction()
        End Using
        Return sMessage
    End Function

    ''' <summary>Starts the SQL Server stand-in on a free port, with a style file of its own.</summary>
    Function StartStyleServer(ByRef sFile As String, ParamArray aRows As String()) As TcpListener
        sFile = Path.GetTempFileName
        File.WriteAllLines(sFile, {"WSCode" & vbTab & "WSDesc"}.Concat(aRows))
        Return SqlServer.Start(0, "PluginProgAccess", K_J2ProgAccessPassword, sFile)
    End Function

    ''' <summary>Settings XML whose connection string points at the stand-in.</summary>
    Function Settings(oServer As TcpListener, Optional sLogin As String = "Integrated Security=True") As String
        Return String.Format(K_Settings, $"Data Source=127.0.0.1,{CType(oServer.LocalEndpoint, IPEndPoint).Port};{sLogin};Pooling=False;Connect Timeout=2")
    End Function
End Module
