Imports AucBrowser
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO

''' <summary>
''' BinaryFormatter needs this attribute, and every object the fields hold when saved, including
''' each ImageSet, must be serializable as well, or Serialize throws.
''' </summary>
<Serializable()> _
Friend Class ItemDataSettings

    Public Title As String
    Public Description As String
    Public CategoryName As String
    Public CategoryUrl As String
    Public Status As Integer
    Public StatusComment As String
    Public StartPrice As String
    Public BuyPrice As String
    Public Quantity As Integer
    Public Images() As ImageSet
    Public CheckedShipmentKeys() As String
    Public Size As Integer
    Public Weight As Integer
    Public Url As String

    Public Shared Sub SaveData(ByVal id As ItemDataSettings, ByVal fn As String)

        Dim formatter As BinaryFormatter
        ' FileMode.Create replaces an existing file. The stream opens before the Try, so a failure
        ' to open throws with nothing left to close.
        Dim fstream As New FileStream(fn, FileMode.Create)

        formatter = New BinaryFormatter
        Try
            formatter.Serialize(fstream, id)
        Finally
            fstream.Close()
        End Try

    End Sub

    Public Shared Function LoadData(ByVal fn As String) As ItemDataSettings

        Dim formatter As BinaryFormatter
        ' FileMode.Open throws when the file does not exist. This happens before the Try, so the
        ' Finally is never reached.
        Dim fstream As New FileStream(fn, FileMode.Open)

        formatter = New BinaryFormatter

        Try
            ' If the file holds an object of another type, CType throws InvalidCastException.
            Return CType(formatter.Deserialize(fstream), ItemDataSettings)
        Catch ex As Exception
            Throw ex
        Finally
            If Not fstream Is Nothing Then fstream.Close()
        End Try
    End Function

End Class
