' Stand-in for the host's library J2: only the members that the plug-in calls.
Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Runtime.CompilerServices

Namespace J2
    Public Class myButton
        Inherits Button
    End Class

    Public Class myLabel
        Inherits Label
    End Class

    ''' <summary>The input rules of a text box, as the designer sets them.</summary>
    Public Class myTextType
        Public Property Length As Integer
        Public Property Negative As Boolean
        Public Property RegExOnLine As String
        Public Property RegExOffLine As String
        Public Property Type As String
        Public Property AllowNullable As Boolean
    End Class

    Public Class myTextBox
        Inherits TextBox
        Public Property CueString As String
        Public Property AutoCode As Boolean
        Public ReadOnly Property TextType As New myTextType
    End Class

    ''' <summary>A date typed as day-month-year text.</summary>
    Public Class myDateTimePicker
        Inherits myTextBox
        Public Property DefaultTS As TimeSpan
        Public Property Value As Date
            Get
                Dim dDate As Date
                Date.TryParseExact(Text.Replace("\", "-"), {"d-M-yyyy", "d-M"}, CultureInfo.InvariantCulture, DateTimeStyles.None, dDate)
                Return dDate.Date + DefaultTS
            End Get
            Set(value As Date)
                Text = value.ToString("dd-MM-yyyy", CultureInfo.InvariantCulture)
            End Set
        End Property
    End Class

    Public Class myCaseInsensitiveComparer(Of T)
        Implements IComparer(Of T)
        Public Function Compare(x As T, y As T) As Integer Implements IComparer(Of T).Compare
            Return StringComparer.OrdinalIgnoreCase.Compare(x.ToString, y.ToString)
        End Function
    End Class

    Public Class J2Dialogue
        Public Enum DialogueIcon
            [Error] = MessageBoxIcon.Error
        End Enum
        Public Shared Sub ErrorMsg(Message As String, Title As String, Owner As IWin32Window, Icon As DialogueIcon)
            MessageBox.Show(Owner, Message, Title, MessageBoxButtons.OK, CType(Icon, MessageBoxIcon))
        End Sub
    End Class

    Public Module App_Library
        Public Const K_J2ProgAccessPassword As String = "StandIn-ProgAccess-1"

        ''' <summary>The message, followed by those of the inner exceptions when asked.</summary>
        <Extension>
        Public Function GetFullErrorMessage(ex As Exception, IncludeInner As Boolean) As String
            If IncludeInner AndAlso ex.InnerException IsNot Nothing Then Return ex.Message & Environment.NewLine & ex.InnerException.GetFullErrorMessage(True)
            Return ex.Message
        End Function
        <Extension>
        Public Function IsNullOrEmpty(Value As String) As Boolean
            Return String.IsNullOrEmpty(Value)
        End Function
        ''' <summary>The date as SQL Server reads it in any language: yyyy-MM-dd, with the time when asked.</summary>
        <Extension>
        Public Function GetSQLDateTime(Value As Date, IncludeTime As Boolean) As String
            Return Value.ToString(If(IncludeTime, "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd"), CultureInfo.InvariantCulture)
        End Function
        <Extension>
        Public Function LastWriteTime(oAssembly As Assembly) As Date
            Return File.GetLastWriteTime(oAssembly.Location)
        End Function
        <Extension>
        Public Function AssemblyVersion(oAssembly As Assembly) As Version
            Return oAssembly.GetName.Version
        End Function
    End Module
End Namespace
