Imports System.Net.Sockets
Imports FendeLia

''' <summary>Each test shows a plug-in loaded from a SQL Server stand-in of its own.</summary>
Public Class StyleTableTests
    Implements IDisposable
    ''' <summary>
    ''' StartStyleServer fills sFile through ByRef. The field initializers run in declaration order:
    ''' the server first, then the plug-in with that server's port, then the form that loads it.
    ''' </summary>
    Dim sFile As String
    ReadOnly oServer As TcpListener = StartStyleServer(sFile, "ABC123" & vbTab & "Red coat", "XYZ999" & vbTab & "Blue hat")
    ReadOnly oPlugin As ucPI = NewPlugin(Settings(oServer))
    ReadOnly oForm As Form = Show(oPlugin)

    Public Sub Dispose() Implements IDisposable.Dispose
        oForm.Dispose()
        oServer.Stop()
    End Sub

    <Fact>
    Public Sub LoadSignsInAsPluginProgAccessAndReadsTheStyleTable()
        Assert.NotNull(CType(oPlugin.Controls.Find("pbPlugin", True)(0), PictureBox).Image)
        Assert.Equal({"ABC123", "XYZ999"}, Box(oPlugin, "txtStyle").AutoCompleteCustomSource.Cast(Of String))
        ' The style code is given in lower case, yet the test expects the description of ABC123,
        ' so code matching must ignore letter case.
        oPlugin.WebData = "<WebData><Style>abc123</Style></WebData>"
        Assert.Equal("Red coat", Box(oPlugin, "txtStyleDesc").Text)
    End Sub

    <Fact>
    Public Sub LeavingStyleShowsItsDescription()
        TypeAndLeave(Box(oPlugin, "txtStyle"), "xyz999")
        Assert.Equal("Blue hat", Box(oPlugin, "txtStyleDesc").Text)
        TypeAndLeave(Box(oPlugin, "txtStyle"), "NOP000")
        ' An unknown code must clear the description rather than keep the previous one.
        Assert.Equal("", Box(oPlugin, "txtStyleDesc").Text)
    End Sub

    <Fact>
    Public Sub LeavingDescriptionSavesItToTheTableAndSuggestions()
        TypeAndLeave(Box(oPlugin, "txtStyle"), "NEW001")
        TypeAndLeave(Box(oPlugin, "txtStyleDesc"), " Green scarf ")
        TypeAndLeave(Box(oPlugin, "txtStyle"), "ABC123")
        TypeAndLeave(Box(oPlugin, "txtStyleDesc"), "Red jacket")
        ' The Merge replaces the ABC123 row where it stands and appends NEW001 at the end. The
        ' description " Green scarf " must arrive trimmed.
        Assert.Equal({"WSCode" & vbTab & "WSDesc", "ABC123" & vbTab & "Red jacket", "XYZ999" & vbTab & "Blue hat", "NEW001" & vbTab & "Green scarf"}, File.ReadAllLines(sFile))
        ' The new code must join the suggestions in sorted order: NEW001 lands between ABC123 and
        ' XYZ999.
        Assert.Equal({"ABC123", "NEW001", "XYZ999"}, Box(oPlugin, "txtStyle").AutoCompleteCustomSource.Cast(Of String))
    End Sub

    <Fact>
    Public Sub RefusedLoginAndStoppedServerAreReportedAndChangeNothing()
        Dim sMessage As String = Nothing
        Show(NewPlugin(Settings(oServer, "User ID=Someone;Password=x")), sMessage).Dispose()
        Assert.StartsWith("Login failed for user 'Someone'.", sMessage)

        ' With the server stopped, saving must report an error and add no suggestion. ABC123 must
        ' still show "Red coat", so descriptions must come from what was loaded when the plug-in
        ' was shown.
        oServer.Stop()
        TypeAndLeave(Box(oPlugin, "txtStyle"), "NEW001")
        Assert.NotNull(TypeAndLeave(Box(oPlugin, "txtStyleDesc"), "Green scarf"))
        Assert.Equal({"ABC123", "XYZ999"}, Box(oPlugin, "txtStyle").AutoCompleteCustomSource.Cast(Of String))
        TypeAndLeave(Box(oPlugin, "txtStyle"), "ABC123")
        Assert.Equal("Red coat", Box(oPlugin, "txtStyleDesc").Text)
    End Sub
End Class
