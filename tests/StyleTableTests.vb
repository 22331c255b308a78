Imports FendeLia

Public Class StyleTableTests
    <Fact>
    Public Sub LoadSignsInAsPluginProgAccessAndReadsTheStyleTable()
        Dim sFile As String = Nothing
        Dim oServer = StartStyleServer(sFile, "ABC123" & vbTab & "Red coat", "XYZ999" & vbTab & "Blue hat")
        Dim oPlugin = NewPlugin(Settings(oServer))
        Using oForm = Show(oPlugin)
            Assert.NotNull(CType(oPlugin.Controls.Find("pbPlugin", True)(0), PictureBox).Image)
            Assert.Equal({"ABC123", "XYZ999"}, Box(oPlugin, "txtStyle").AutoCompleteCustomSource.Cast(Of String))
            oPlugin.WebData = "<WebData><Style>abc123</Style></WebData>"
            Assert.Equal("Red coat", Box(oPlugin, "txtStyleDesc").Text)
        End Using
        oServer.Stop()
    End Sub

    <Fact>
    Public Sub LeavingStyleShowsItsDescription()
        Dim sFile As String = Nothing
        Dim oServer = StartStyleServer(sFile, "ABC123" & vbTab & "Red coat")
        Dim oPlugin = NewPlugin(Settings(oServer))
        Using oForm = Show(oPlugin)
            TypeAndLeave(Box(oPlugin, "txtStyle"), "abc123")
            Assert.Equal("Red coat", Box(oPlugin, "txtStyleDesc").Text)
            TypeAndLeave(Box(oPlugin, "txtStyle"), "NOP000")
            Assert.Equal("", Box(oPlugin, "txtStyleDesc").Text)
        End Using
        oServer.Stop()
    End Sub

    <Fact>
    Public Sub LeavingDescriptionSavesItToTheTableAndSuggestions()
        Dim sFile As String = Nothing
        Dim oServer = StartStyleServer(sFile, "ABC123" & vbTab & "Red coat")
        Dim oPlugin = NewPlugin(Settings(oServer))
        Using oForm = Show(oPlugin)
            TypeAndLeave(Box(oPlugin, "txtStyle"), "NEW001")
            TypeAndLeave(Box(oPlugin, "txtStyleDesc"), " Green scarf ")
            TypeAndLeave(Box(oPlugin, "txtStyle"), "ABC123")
            TypeAndLeave(Box(oPlugin, "txtStyleDesc"), "Red jacket")
            Assert.Equal({"WSCode" & vbTab & "WSDesc", "ABC123" & vbTab & "Red jacket", "NEW001" & vbTab & "Green scarf"}, File.ReadAllLines(sFile))
            Assert.Equal({"ABC123", "NEW001"}, Box(oPlugin, "txtStyle").AutoCompleteCustomSource.Cast(Of String))
        End Using
        oServer.Stop()
    End Sub

    <Fact>
    Public Sub RefusedLoginAndStoppedServerAreReportedAndChangeNothing()
        Dim sFile As String = Nothing
        Dim oServer = StartStyleServer(sFile, "ABC123" & vbTab & "Red coat")
        Dim sMessage As String = Nothing
        Show(NewPlugin(Settings(oServer, "User ID=Someone;Password=x")), sMessage).Dispose()
        Assert.StartsWith("Login failed for user 'Someone'.", sMessage)

        Dim oPlugin = NewPlugin(Settings(oServer))
        Using oLoaded = Show(oPlugin)
            oServer.Stop()
            TypeAndLeave(Box(oPlugin, "txtStyle"), "NEW001")
            Assert.NotNull(TypeAndLeave(Box(oPlugin, "txtStyleDesc"), "Green scarf"))
            Assert.Equal({"ABC123"}, Box(oPlugin, "txtStyle").AutoCompleteCustomSource.Cast(Of String))
            TypeAndLeave(Box(oPlugin, "txtStyle"), "ABC123")
            Assert.Equal("Red coat", Box(oPlugin, "txtStyleDesc").Text)
        End Using
    End Sub
End Class
