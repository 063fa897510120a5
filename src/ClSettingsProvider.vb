' Generic XML load and save for any type XmlSerializer can handle, such as ClSettings. Load needs
' an existing file, while Save creates the file or overwrites it.
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO

Public Class ClSettingsProvider

    Public Shared Function Load(Of T)(ByVal filePath As String) As T
        Dim s As New XmlSerializer(GetType(T))
        ' FileMode.Open throws FileNotFoundException when the file does not exist.
        Using fs As New FileStream(filePath, FileMode.Open)
            Return CType(s.Deserialize(fs), T)
        End Using
    End Function

    Public Shared Sub Save(Of T)(ByVal filePath As String, ByRef obj As T)
        Dim s As New XmlSerializer(GetType(T))
        Dim xw As XmlWriter
        Dim xwsettings As New XmlWriterSettings
        xwsettings.OmitXmlDeclaration = False

        ' Create replaces any existing file, and disposing the writer at the end of the Using
        ' block flushes it.
        xw = XmlWriter.Create(filePath, xwsettings)
        Using xw
            s.Serialize(xw, obj)

        End Using

    End Sub

End Class
