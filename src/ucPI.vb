' A user control that edits a small XML fragment with installation charge code, ETA, colour, size
' and style, and exposes it as a string through the WebData property. On load it reads style code
' and description pairs from the U_FalWebStyle table into a sorted dictionary. That dictionary
' fills the style description box and the style autocomplete list, and editing a description
' writes it back to the table with a MERGE. Settings come from the host by raising SettingsAction,
' so a handler must be attached before SortOrder, Enabled, oSettings or any database access is
' used. Assigning WebData never raises WebDataChanged, but user edits do.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.IO
Imports System.Reflection
Imports System.Xml
Imports System.Xml.Linq
Imports IBSPI
Imports IBSPI.IBS
Imports J2
Imports J2.App_Library
Imports J2.J2Dialogue
Imports J2.clsSendMail
Imports J2BasePI
Imports J2BasePI.App_Library

''' <summary>
''' Data binding pushes the XML string into WebData and reads it back by default.
''' </summary>
<DefaultBindingProperty("WebData")>
Public Class ucPI
    Implements iJ2BasePI, IIBSPI, iWebData, iJ2BaseSettingsPI, iUserControl

#Region "WebData"
    ''' <summary>
    ''' Raised only by WebDataValueChanged for user edits, never while the setter is filling the
    ''' controls.
    ''' </summary>
    Public Event WebDataChanged(sender As Object, e As EventArgs) Implements iWebData.WebDataChanged
    ''' <summary>
    ''' Holds the last string given to the setter; the setter compares against it, treating Nothing
    ''' and an empty string as equal, to skip reloading an unchanged value.
    ''' </summary>
    Dim _LastValue As String = Nothing
    ''' <summary>
    ''' The getter rebuilds the XML from the controls on every read and leaves out empty fields, so
    ''' with only Colour set to Red the result is a WebData element holding one Colour element with
    ''' Red.
    ''' </summary>
    Public Property WebData As String Implements iWebData.WebData
        Get
            Dim oWebData = New XElement("WebData", "")
            With oWebData
                If Not String.IsNullOrEmpty(txtInstallationChargeCode.Text) Then .Add(New XElement("InstallationChargeCode", txtInstallationChargeCode.Text))
                ' Presence is tested on the picker's Text because the setter blanks Text when no
                ' valid date is given.
                If Not String.IsNullOrEmpty(dtpETA.Text) Then .Add(New XElement("ETA", dtpETA.Value.GetSQLDateTime(False)))
                If Not String.IsNullOrEmpty(txtColour.Text) Then .Add(New XElement("Colour", txtColour.Text))
                If Not String.IsNullOrEmpty(txtSize.Text) Then .Add(New XElement("Size", txtSize.Text))
                If Not String.IsNullOrEmpty(txtStyle.Text) Then .Add(New XElement("Style", txtStyle.Text))
            End With
            Return oWebData.ToString
        End Get
        Set(value As String)
            ' Reassigning the same string leaves the controls as they are, including any unsaved
            ' edits.
            If Not If(_LastValue, "").Equals(If(value, "")) Then
                ' Raised before any control changes so the TextChanged handler stays quiet;
                ' Finally clears it even when loading fails.
                _UpdatingWebData = True
                ' Stored before parsing, so an unparsable value is still remembered and assigning
                ' it again is skipped.
                _LastValue = value
                Try
                    Dim oWebData = New XElement("WebData", "")
                    ' Malformed XML or Nothing falls back to an empty WebData element, which
                    ' clears every field rather than raising an error.
                    Try
                        oWebData = XElement.Parse(value)
                    Catch
                        oWebData = New XElement("WebData", "")
                    End Try
                    ' DefaultIfEmpty supplies a blank element when the tag is missing, while
                    ' Single throws if the tag appears twice; the outer Catch then reports it and
                    ' the later fields keep their old text.
                    txtInstallationChargeCode.Text = (From el In oWebData.Elements("InstallationChargeCode") Select el).DefaultIfEmpty(New XElement("InstallationChargeCode", "")).Single.Value.Trim
                    ' The date is parsed into dETA, so a failed parse writes nothing into the picker.
                    ' The text is cleared instead, and the getter leaves ETA out of the XML.
                    Dim dETA As Date
                    If DateTime.TryParse((From el In oWebData.Elements("ETA") Select el).DefaultIfEmpty(New XElement("ETA", "")).Single.Value.Trim, dETA) Then dtpETA.Value = dETA Else dtpETA.Text = ""
                    txtColour.Text = (From el In oWebData.Elements("Colour") Select el).DefaultIfEmpty(New XElement("Colour", "")).Single.Value.Trim
                    txtSize.Text = (From el In oWebData.Elements("Size") Select el).DefaultIfEmpty(New XElement("Size", "")).Single.Value.Trim
                    txtStyle.Text = (From el In oWebData.Elements("Style") Select el).DefaultIfEmpty(New XElement("Style", "")).Single.Value.Trim
                    ' Same lookup as StyleValidated; a code missing from the cache blanks the
                    ' description.
                    If _sdWebStyleDesc.ContainsKey(txtStyle.Text.Trim) Then
                        txtStyleDesc.Text = _sdWebStyleDesc(txtStyle.Text.Trim)
                    Else
                        txtStyleDesc.Text = ""
                    End If
                Catch ex As Exception
                    MsgBox("Unable to extract data from WebData!" & Environment.NewLine & Environment.NewLine & ex.GetFullErrorMessage(True))
                Finally
                    _UpdatingWebData = False
                End Try
            End If
        End Set
    End Property


    Dim _UpdatingWebData As Boolean = False
    ''' <summary>
    ''' Cache of style code to description filled in ucPI_Load, keyed with
    ''' myCaseInsensitiveComparer; it drives description lookups, the MERGE check and the
    ''' autocomplete list.
    ''' </summary>
    Dim _sdWebStyleDesc As New SortedDictionary(Of String, String)(New myCaseInsensitiveComparer(Of String))


    ''' <summary>
    ''' Only shows the cached description or blanks it; nothing is written to the database here.
    ''' </summary>
    Private Sub StyleValidated(sender As Object, e As EventArgs) Handles txtStyle.Validated
        If _sdWebStyleDesc.ContainsKey(txtStyle.Text.Trim) Then
            txtStyleDesc.Text = _sdWebStyleDesc(txtStyle.Text.Trim)
        Else
            txtStyleDesc.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Writes only when the code is new to the cache or its trimmed description differs, so a
    ''' cached Oak against a box holding Oak followed by a space causes no write.
    ''' </summary>
    Private Sub StyleDescValidated(sender As Object, e As EventArgs) Handles txtStyleDesc.Validated
        Try
            If Not _sdWebStyleDesc.ContainsKey(txtStyle.Text.Trim) OrElse _sdWebStyleDesc(txtStyle.Text.Trim) <> txtStyleDesc.Text.Trim Then
                Dim sConnectionString = GetConnectionString()
                Using oConnection As New SqlConnection(sConnectionString)
                    ' Updates the description when the code exists, inserts otherwise; the insert
                    ' names no columns, so it depends on the table's first two columns being code
                    ' then description, the same order ucPI_Load reads by index.
                    Dim sSQL = <![CDATA[Merge into U_FalWebStyle as Target
							  Using (Select @WSCode as WSCode, 
											@WSDesc as WSDesc) as Source
							  On (Target.WSCode = Source.WSCode)
							  When Matched then
							  Update Set Target.WSCode = Source.WSCode,
										Target.WSDesc = Source.WSDesc
							  When not Matched by Target Then
								Insert Values (Source.WSCode,
												Source.WSDesc);
							  ]]>.Value
                    Using oCommand As New SqlCommand(sSQL, oConnection)
                        oCommand.Parameters.AddWithValue("@WSCode", txtStyle.Text.Trim)
                        oCommand.Parameters.AddWithValue("@WSDesc", txtStyleDesc.Text.Trim)
                        oConnection.Open()
                        oCommand.ExecuteNonQuery()
                        oConnection.Close()
                    End Using
                End Using
                ' Reached only after the MERGE succeeds; a database error jumps to the Catch and
                ' leaves the cache and autocomplete list unchanged.
                If _sdWebStyleDesc.ContainsKey(txtStyle.Text.Trim) Then
                    _sdWebStyleDesc(txtStyle.Text.Trim) = txtStyleDesc.Text.Trim
                Else
                    _sdWebStyleDesc.Add(txtStyle.Text.Trim, txtStyleDesc.Text.Trim)
                End If
                SetAutoCompleteStyle()
            End If
        Catch ex As Exception
            ErrorMsg(ex.GetFullErrorMessage(True), "", Nothing, DialogueIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' The description box also raises the event, although it is not part of the XML.
    ''' </summary>
    Private Sub WebDataValueChanged(sender As Object, e As EventArgs) Handles txtInstallationChargeCode.TextChanged, dtpETA.TextChanged, txtColour.TextChanged, txtSize.TextChanged, txtStyle.TextChanged,
        txtStyleDesc.TextChanged
        If Not _UpdatingWebData Then RaiseEvent WebDataChanged(Me, EventArgs.Empty)
    End Sub
#End Region

#Region "J2_PlugIn"
    Private Sub PluginInitialized() Implements iJ2BasePI.PluginInitialized
    End Sub
    ''' <summary>
    ''' SortOrder and Enabled both go through GetSettings, so reading them throws if the host has no
    ''' SettingsAction handler or returns no setting.
    ''' </summary>
    ReadOnly Property SortOrder As Byte Implements iJ2BasePI.SortOrder
        Get
            GetSettings()
            Return _Settings.SortOrder
        End Get
    End Property
    ReadOnly Property Enabled As Boolean Implements iJ2BasePI.Enabled
        Get
            GetSettings()
            Return _Settings.Enabled
        End Get
    End Property
    ReadOnly Property AboutAuthor As String Implements iJ2BasePI.AboutAuthor
        Get
            Return "Contoso Development Team"
        End Get
    End Property
    ReadOnly Property AboutCopyright As String Implements iJ2BasePI.AboutCopyright
        Get
            Return "© Contoso"
        End Get
    End Property
    ReadOnly Property AboutDescription As String Implements iJ2BasePI.AboutDescription
        Get
            Return "GUI for Callatia XML Web Data"
        End Get
    End Property
    ReadOnly Property AboutFullName As String Implements iJ2BasePI.AboutFullName
        Get
            Return "Callatia XML Web Data"
        End Get
    End Property
    ReadOnly Property AboutDate As DateTime Implements iJ2BasePI.AboutDate
        Get
            Return Assembly.GetExecutingAssembly.LastWriteTime
        End Get
    End Property
    ReadOnly Property AboutVersion As Version Implements iJ2BasePI.AboutVersion
        Get
            Return Assembly.GetExecutingAssembly.AssemblyVersion
        End Get
    End Property
    ReadOnly Property DLLFile As String Implements iJ2BasePI.DLLFile
        Get
            Return New FileInfo(Assembly.GetExecutingAssembly.Location).FullName
        End Get
    End Property

    ''' <summary>
    ''' Built on first request and reused; its single item copies the current XML to the clipboard.
    ''' </summary>
    Dim _ContextMenuStrip As ContextMenuStrip = Nothing
    ReadOnly Property ContextMenuStrip As ContextMenuStrip Implements iJ2BasePI.ContextMenuStrip
        Get
            If _ContextMenuStrip Is Nothing Then
                _ContextMenuStrip = New ContextMenuStrip
                _ContextMenuStrip.Items.Add(New ToolStripMenuItem("Copy XML Data to Clipboard",
                                                                  Nothing,
                                                                  Sub()
                                                                      CopyXMLToClipboard()
                                                                  End Sub))
            End If
            Return _ContextMenuStrip
        End Get
    End Property
    ReadOnly Property ToolTipText As String Implements iJ2BasePI.ToolTipText
        Get
            Return AboutDescription
        End Get
    End Property
    ReadOnly Property UID As Guid Implements iJ2BasePI.UID
        Get
            Return Guid.Parse("1a0d164b-2085-4674-8a83-bac87fb2719f")
        End Get
    End Property
    ReadOnly Property Logo As Image Implements iJ2BasePI.Logo
        Get
            Return My.Resources.Callatia_WebData

        End Get
    End Property
#End Region

#Region "iJ2BaseSettingsPI"
    ReadOnly Property Name As String Implements iJ2BasePI.Name
        Get
            Return AboutFullName
        End Get
    End Property
    Public Event PropertyGridSettings(sender As Object, e As System.ComponentModel.CancelEventArgs) Implements iJ2BasePI.PropertyGridSettings
    Public Event SettingsAction(sender As iJ2BasePI, e As PluginSettingsEventArgs) Implements iJ2BasePI.SettingsAction
    Public Property enuSettingsType As enumPluginSettingsType Implements iJ2BasePI.enuSettingsType
    Public Property GetSuffixName As String = "" Implements iJ2BasePI.GetSuffixName
    ''' <summary>
    ''' The host handler fills SettingValue on the shared event object; with no handler attached
    ''' this throws instead of returning empty settings.
    ''' </summary>
    Friend Sub RaiseSettingAction(ByRef e As PluginSettingsEventArgs) Implements iJ2BasePI.RaiseSettingAction
        If SettingsActionEvent IsNot Nothing Then RaiseEvent SettingsAction(Me, e) Else Throw New Exception("Event 'SettingsAction' is not handled!")
    End Sub
    ''' <summary>
    ''' Cancel starts as True, so only a PropertyGridSettings handler that clears it causes the
    ''' edited settings to be sent back as UpdateSetting on the same event object; _Settings is not
    ''' reloaded, so cached values stay as first read.
    ''' </summary>
    Public Sub EditSettings() Implements iJ2BasePI.EditSettings
        Dim oSettings As clsPluginSettings = Nothing
        Dim oSettingAction = New PluginSettingsEventArgs With {.SettingAction = PluginSettingsEventArgs.enumSettingAction.GetSetting,
                                                    .Plugin = Me,
                                                    .SettingName = "General"}
        RaiseSettingAction(oSettingAction)
        If oSettingAction.SettingValue IsNot Nothing Then
            oSettings = clsPluginSettings.DeserializeFromXML(oSettingAction.SettingValue)
            Dim e As New CancelEventArgs With {.Cancel = True}
            RaiseEvent PropertyGridSettings(oSettings, e)
            If Not e.Cancel Then
                oSettingAction.SettingValue = oSettings.SerializeToXML
                oSettingAction.SettingAction = PluginSettingsEventArgs.enumSettingAction.UpdateSetting
                RaiseSettingAction(oSettingAction)
            End If
        End If
    End Sub
#End Region

#Region "Procedures & Functions"
    ''' <summary>
    ''' Replaces the autocomplete list with the current cache keys, so it must be called again after
    ''' every cache change.
    ''' </summary>
    Private Sub SetAutoCompleteStyle()
        txtStyle.AutoCode = True
        txtStyle.AutoCompleteMode = AutoCompleteMode.SuggestAppend
        txtStyle.AutoCompleteSource = AutoCompleteSource.CustomSource
        txtStyle.AutoCompleteCustomSource.Clear()
        txtStyle.AutoCompleteCustomSource.AddRange(_sdWebStyleDesc.Keys.ToArray)
    End Sub
    ''' <summary>
    ''' Shows the lazily built menu at the cursor position.
    ''' </summary>
    Private Sub btnMenu_Click(sender As Object, e As EventArgs) Handles btnMenu.Click
        ContextMenuStrip.Show(MousePosition)
    End Sub
    Private Sub CopyXMLToClipboard()
        My.Computer.Clipboard.SetText(WebData)
    End Sub
    ''' <summary>
    ''' Does nothing while oApp is Nothing, so no settings or database access happens then.
    ''' </summary>
    Private Sub ucPI_Load(sender As Object, e As EventArgs) Handles Me.Load
        If oApp IsNot Nothing Then
            ' Sends the current fields through the setter, which records _LastValue; the cache is
            ' still empty here, so the style description is blanked.
            WebData = WebData
            pbPlugin.BackColor = Color.FromKnownColor(KnownColor.Transparent)
            pbPlugin.Image = Logo
            Dim sConnectionString = GetConnectionString()
            Try
                Using oConnection As New SqlConnection(sConnectionString)
                    Using Command As New SqlCommand("Select * from U_FalWebStyle", oConnection)
                        oConnection.Open()
                        Using oReader = Command.ExecuteReader()
                            While oReader.Read()
                                ' A code already in the cache makes Add throw, which stops the
                                ' read there while earlier rows stay loaded.
                                _sdWebStyleDesc.Add(oReader(0).ToString, oReader(1).ToString)
                            End While
                        End Using
                        oConnection.Close()
                    End Using
                End Using
            Catch ex As Exception
                ErrorMsg(ex.GetFullErrorMessage(True), "", Nothing, DialogueIcon.Error)
            End Try
            ' Runs even after a load error, using whatever rows were loaded.
            SetAutoCompleteStyle()

        End If
    End Sub
    ''' <summary>
    ''' Starts from the settings' OtherDataConnectionString; when it has no user ID, integrated
    ''' security is turned off and a fixed plugin login with the password constant is used instead.
    ''' </summary>
    Private Function GetConnectionString() As String
        Dim cnStr = New SqlConnectionStringBuilder(oSettings.OtherDataConnectionString)
        If cnStr.UserID.IsNullOrEmpty Then
            With cnStr
                .UserID = "PluginProgAccess"
                .Password = K_J2ProgAccessPassword
                .IntegratedSecurity = False
                ' Keeps the password in the returned ConnectionString, which the SqlConnection is
                ' then built from.
                .PersistSecurityInfo = True
            End With
        End If
        Return cnStr.ConnectionString
    End Function


    ''' <summary>
    ''' Loads settings on first read through GetSettings and returns the cached object afterwards.
    ''' </summary>
    Public ReadOnly Property oSettings As clsPluginSettings
        Get
            If _Settings Is Nothing Then GetSettings()
            Return _Settings
        End Get
    End Property
    Friend _Settings As clsPluginSettings = Nothing
    ''' <summary>
    ''' Caches the first successful result; when the host returns no value it throws and leaves
    ''' _Settings as Nothing, so the next read asks again.
    ''' </summary>
    Private Sub GetSettings()
        If _Settings Is Nothing Then
            Dim oSettingAction = New PluginSettingsEventArgs With {.SettingAction = PluginSettingsEventArgs.enumSettingAction.GetSetting,
                                                        .Plugin = Me,
                                                        .SettingName = "General"}

            RaiseSettingAction(oSettingAction)
            If oSettingAction.SettingValue IsNot Nothing Then
                _Settings = clsPluginSettings.DeserializeFromXML(oSettingAction.SettingValue)
            Else
                Throw New Exception("Could not get Settigns for this Plugin!")
            End If
        End If
    End Sub
#End Region

End Class
