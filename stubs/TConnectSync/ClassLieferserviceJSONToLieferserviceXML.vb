' Stand-in for the host program's library TConnectSync: writes a platform order (JSON) as an XML file.
Imports System.IO
Imports System.Xml.Linq
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Namespace TConnectSync

    Public Class ClassLieferserviceJSONToLieferserviceXML

        ''' <summary>Writes the order as one XML file (root "order", attribute "system") into targetFolder
        ''' and returns the file's full name. The name comes from orderKey (else _id), so the same order
        ''' always goes to the same file.</summary>
        Public Function ConvertOrder(targetFolder As String, order As JObject, system As Systems) As String
            Dim doc As XDocument = JsonConvert.DeserializeXNode(order.ToString(Formatting.None), "order")
            doc.Root.SetAttributeValue("system", system.ToString())

            Dim key As String = CStr(If(order("orderKey"), order("_id")))
            If String.IsNullOrEmpty(key) Then key = Guid.NewGuid().ToString()
            For Each c As Char In Path.GetInvalidFileNameChars().Concat("\/:*?""<>|")
                key = key.Replace(c, "_"c)
            Next

            Directory.CreateDirectory(targetFolder)
            Dim fileName As String = Path.GetFullPath(Path.Combine(targetFolder, "order_" & key & ".xml"))
            doc.Save(fileName)
            Return fileName
        End Function

    End Class

End Namespace
