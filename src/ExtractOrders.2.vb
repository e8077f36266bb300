' Reads a JSON file whose "docs" array holds orders. Each order is passed to the Lieferservice
' converter together with the target folder and the VIP system. The strings it returns are
' collected in order.
Imports System.IO
Imports TConnectSync
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports IntraSell_DLL

Public Class ExtractOrders

    Dim converter As New ClassLieferserviceJSONToLieferserviceXML

    Public Function Convert(targetFolder As String, inputJSONFile As String) As List(Of String)


        Dim ret As New List(Of String)
        ' Any exception, including a missing "docs" key, which makes the loop run over Nothing, is
        ' only logged, so the caller gets whatever was converted before the failure.
        Try
            ModuleLog.WriteLog("VIPSync: VIPClient convert JSON to file in " & targetFolder)

            Dim serializer As New JsonSerializer()
            Dim s_json As String = File.ReadAllText(inputJSONFile)
            Dim order As JObject = JsonConvert.DeserializeObject(s_json)
            Dim docs As JToken = order("docs")
            For Each doc As JToken In docs
                ret.Add(converter.ConvertOrder(targetFolder, doc, Systems.VIP))
            Next
        Catch ex As Exception
            ModuleLog.WriteLog("VIPSync: VIPClient Fehler beim lesen der Datei " & ex.Message)
            ModuleLog.WriteLog("VIPSync: VIPClient " & ex.StackTrace)
        End Try

        Return ret
    End Function
End Class
