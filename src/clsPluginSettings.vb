Imports System.IO
Imports System.Xml.Serialization

''' <summary>
''' The plug-in's settings, kept by the host as XML under the setting name "General".
''' </summary>
Public Class clsPluginSettings
    Public Property SortOrder As Byte
    Public Property Enabled As Boolean
    Public Property OtherDataConnectionString As String

    Public Shared Function DeserializeFromXML(sXML As String) As clsPluginSettings
        Using oReader As New StringReader(sXML)
            Return CType(New XmlSerializer(GetType(clsPluginSettings)).Deserialize(oReader), clsPluginSettings)
        End Using
    End Function
    Public Function SerializeToXML() As String
        Using oWriter As New StringWriter
            Call New XmlSerializer(GetType(clsPluginSettings)).Serialize(oWriter, Me)
            Return oWriter.ToString
        End Using
    End Function
End Class
