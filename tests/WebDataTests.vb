Imports System.Xml.Linq

Public Class WebDataTests
    <Fact>
    Public Sub WebDataGivesTheNonEmptyFieldsWithEtaInSqlDateForm()
        Dim oPlugin = NewPlugin()
        ' With every box empty, WebData is the bare root element.
        Assert.Equal("<WebData></WebData>", oPlugin.WebData)
        Box(oPlugin, "txtInstallationChargeCode").Text = "ABC123"
        Box(oPlugin, "dtpETA").Text = "15-03-2026"
        Box(oPlugin, "txtStyle").Text = "XYZ999"
        ' Parsing and reformatting ignore layout; the order and content still count. Empty boxes
        ' are left out, and "15-03-2026" typed in dtpETA becomes "2026-03-15".
        Assert.Equal("<WebData><InstallationChargeCode>ABC123</InstallationChargeCode><ETA>2026-03-15</ETA><Style>XYZ999</Style></WebData>",
                     XElement.Parse(oPlugin.WebData).ToString(SaveOptions.DisableFormatting))
    End Sub

    <Fact>
    Public Sub WebDataFillsAndTrimsTheFieldsAndClearsTheMissingOnes()
        Dim oPlugin = NewPlugin()
        oPlugin.WebData = "<WebData><InstallationChargeCode> ABC123 </InstallationChargeCode><ETA>2026-03-15</ETA><Colour> Red </Colour><Size>XL</Size><Style>XYZ999</Style></WebData>"
        ' Values are trimmed as they fill the boxes, and the ETA of 2026-03-15 shows as
        ' 15-03-2026.
        Assert.Equal({"ABC123", "15-03-2026", "Red", "XL", "XYZ999"}, {"txtInstallationChargeCode", "dtpETA", "txtColour", "txtSize", "txtStyle"}.Select(Function(s) Box(oPlugin, s).Text))
        oPlugin.WebData = "<WebData><ETA>soon</ETA><Colour>Blue</Colour></WebData>"
        ' Missing elements clear their boxes. "soon" is no date, so ETA stays blank and is
        ' omitted, leaving only Colour.
        Assert.Equal("<WebData><Colour>Blue</Colour></WebData>", XElement.Parse(oPlugin.WebData).ToString(SaveOptions.DisableFormatting))
        oPlugin.WebData = "not XML"
        ' Text that is not XML must leave every field empty.
        Assert.Equal("<WebData></WebData>", oPlugin.WebData)
    End Sub

    <Fact>
    Public Sub TheSameXmlTwiceLeavesTheFieldsAlone()
        Dim oPlugin = NewPlugin()
        oPlugin.WebData = "<WebData><Colour>Red</Colour></WebData>"
        Box(oPlugin, "txtColour").Text = "Blue"
        ' Identical XML given a second time must not refill the boxes, so the local edit "Blue"
        ' survives.
        oPlugin.WebData = "<WebData><Colour>Red</Colour></WebData>"
        Assert.Equal("Blue", Box(oPlugin, "txtColour").Text)
    End Sub

    <Fact>
    Public Sub ARepeatedElementIsReported()
        Dim oPlugin = NewPlugin()
        ' Two Colour elements must raise a message box starting with the given text; DialogShownBy
        ' closes it and returns that text.
        Dim sMessage = DialogShownBy(Sub() oPlugin.WebData = "<WebData><Colour>Red</Colour><Colour>Blue</Colour></WebData>")
        Assert.StartsWith("Unable to extract data from WebData!", sMessage)
    End Sub

    <Fact>
    Public Sub WebDataChangedIsRaisedForEditsOnly()
        Dim oPlugin = NewPlugin()
        Dim iChanges = 0
        AddHandler oPlugin.WebDataChanged, Sub() iChanges += 1
        ' Setting WebData from code fills two boxes but must not raise WebDataChanged; a single
        ' edit of one box raises it exactly once.
        oPlugin.WebData = "<WebData><Colour>Red</Colour><Size>XL</Size></WebData>"
        Assert.Equal(0, iChanges)
        Box(oPlugin, "txtSize").Text = "L"
        Assert.Equal(1, iChanges)
    End Sub
End Class
