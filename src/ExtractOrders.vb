' Turns a JSON export into per-order output in a target folder. Convert reads a file, takes its
' "docs" array and passes each element to the shared converter, collecting the string it returns
' per order. ConvertOneOrder does the same for a single JSON string. All orders are tagged with
' Systems.OnlineEssen.
Option Explicit On
Imports System.IO
Imports Newtonsoft.Json.Linq
Imports TConnectSync
Imports IntraSell_DLL

Public Class ExtractOrders
    Dim converter As ClassLieferserviceJSONToLieferserviceXML

    Public Sub New()
        converter = New ClassLieferserviceJSONToLieferserviceXML
    End Sub

    Public Function Convert(targetFolder As String, inputJSONFile As String) As List(Of String)
        Dim lines As New List(Of String)
        Try


            ModuleLog.WriteDebug("VIPSync: VIPClient convert JSON to file in " & targetFolder)

            ' Creates the folder first so the converter can write into it.
            If Directory.Exists(targetFolder) = False Then
                Directory.CreateDirectory(targetFolder)
            End If

            Dim json = File.ReadAllText(inputJSONFile)

            Dim obj As JObject = CType(Newtonsoft.Json.JsonConvert.DeserializeObject(json), JObject)

            Dim docs As JToken = obj.Item("docs")
            ' If "docs" is absent, docs is Nothing and the loop throws. The catch below then
            ' returns an empty list.
            For Each m In docs

                lines.Add(converter.ConvertOrder(targetFolder, CType(m, JObject), Systems.OnlineEssen))

            Next
        Catch ex As Exception
            ModuleLog.WriteLog(String.Format("VIPSync: VIPClient Fehler beim Lesen der Datei {0}", ex.Message))
            ModuleLog.WriteLog(String.Format("VIPSync: VIPClient StackTrace: {0}", ex.StackTrace))
        End Try
        Return lines
    End Function

    Public Function ConvertOneOrder(targetFolder As String, jsonString As String) As String

        ' This path has no Try, so parse or conversion errors reach the caller.
        Dim obj As JObject = CType(Newtonsoft.Json.JsonConvert.DeserializeObject(jsonString), JObject)

        Return converter.ConvertOrder(targetFolder, obj, Systems.OnlineEssen)


    End Function

End Class
