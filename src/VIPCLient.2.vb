' Wraps a JSON document service reached over HTTP with WebClient and Basic authentication.
' Documents are read with a GET on BASE_URL/vip/<id>, queried with a POST of a selector to
' /vip/_find, and written with a POST to /vip?conflicts=true. Request bodies start as XML-literal
' JSON templates whose $name placeholders are filled in by string replacement. The update methods
' first fetch the existing document and change only some fields, so any other fields it holds are
' sent back too; if that fetch throws anything, they fill the template instead. InstanzNr and
' settings are shared by all methods, and every call builds a fresh client.
Imports System.Net
Imports Newtonsoft.Json.Linq
Imports IntraSell_DLL

Module VIPCLient
    ''' <summary>
    ''' Suffix appended to settings keys and variable names, so it must be set before
    ''' SendOrderStatus, CreateDeliveryOrder or GetLogo run; with "2" the key becomes
    ''' "VIP_restaurant_id2".
    ''' </summary>
    Public Property InstanzNr As String
    Private settings As New IntraSell_DLL.ClassSettings
    ''' <summary>
    ''' Base64-encoded by GetVIPClient into the Basic Authorization header of every request.
    ''' </summary>
    Private service_authorization_header = "<username>:<password>"


    ''' <summary>
    ''' Headers are added as single "Name:Value" strings. The UTF-8 encoding governs how
    ''' UploadString and DownloadString convert text to and from bytes.
    ''' </summary>
    Public Function GetVIPClient() As WebClient
        Dim client = New WebClient
        client.Headers.Add("Authorization:Basic " & btoa(service_authorization_header))
        client.Headers.Add("Content-Type:application/json")
        client.Encoding = System.Text.Encoding.UTF8
        Return client
    End Function

    ''' <summary>
    ''' Converts text to Base64 through its UTF-8 bytes, so "ab" becomes bytes 0x61 0x62 and then
    ''' "YWI=". atob below reverses this and throws FormatException on input that is not valid
    ''' Base64.
    ''' </summary>
    Public Function btoa(ByVal what As String) As String
        Dim textBytes As Byte() = System.Text.Encoding.UTF8.GetBytes(what)
        Return System.Convert.ToBase64String(textBytes)
    End Function

    Public Function atob(ByVal what As String) As String
        Dim textBytes As Byte() = System.Convert.FromBase64String(what)
        Return System.Text.Encoding.UTF8.GetString(textBytes)
    End Function


    ''' <summary>
    ''' Logs the URL before the request, and exceptions from the download reach the caller. The Get
    ''' methods below call client.DownloadString directly, so only callers of this wrapper are
    ''' logged.
    ''' </summary>
    Public Function DownloadString(client As WebClient, url As String) As String
        Call ModuleLog.WriteLog("VIPSync: Call URL " & url)
        Return client.DownloadString(url)
    End Function


    ''' <summary>
    ''' The id is inserted into the path as is, so "productsCSV:42" requests
    ''' BASE_URL/vip/productsCSV:42. The Response keeps the URL alongside the raw body.
    ''' </summary>
    Public Function GetDoc(id As String) As VIPSync.Response
        Dim url = BASE_URL & "/vip/$id"
        Dim client = GetVIPClient()
        url = url.Replace("$id", id)
        Dim res = client.DownloadString(url)

        Return New Response(url, res)
    End Function

    ''' <summary>
    ''' Selects orders of one restaurant with orderDate strictly between the two bounds, with no
    ''' isIntraSellExport field, and paid either by Bar or Bankomat or marked Bezahlt. The bounds
    ''' are converted to UTC and suffixed with Z, so 08:00 local time at UTC+1 is sent as 07:00Z.
    ''' </summary>
    Public Function GetOrders(dateFrom As Date, dateTo As Date, restaurantId As String, targetFolder As String) As VIPSync.Response
        Dim url = BASE_URL & "/vip/_find"
        Dim client = GetVIPClient()

        ' The .Value of the XML literal is its inner text, which is the JSON template whose
        ' placeholders are replaced below.
        Dim body = <a>
        {
           "selector": {
             "class": {
               "$eq": "order"
             },
             "orderDate": {
               "$gt": "$orderDateFrom", 
               "$lt": "$orderDateTo"
             },
             "restaurantId": {
               "$eq": "$restaurantId"
             },
             "isIntraSellExport": {
               "$exists": false
             },
              "$or": [
                 {
                    "paymentMethod": {
                       "$eq": "Bar"
                    }
                 },
                {
                    "paymentMethod": {
                       "$eq": "Bankomat"
                    }
                 },
                 {
                    "paymentStatus": {
                       "$eq": "Bezahlt"
                    }
                 }
              ]
       }
     }
        </a>.Value

        body = body.Replace("$orderDateFrom", dateFrom.ToUniversalTime().ToString("yyyy-MM-ddTHH:mm:ssZ"))
        body = body.Replace("$orderDateTo", dateTo.ToUniversalTime().ToString("yyyy-MM-ddTHH:mm:ssZ"))
        body = body.Replace("$restaurantId", restaurantId)
        ' UploadString without a method name sends a POST.
        Dim res = client.UploadString(url, body)
        Debug.Print("Got " & res)

        Dim extractorders As New ExtractOrders
        Dim fn As String = "VIPOrders.json"
        ' Writes the raw result to VIPOrders.json in the current working directory, overwriting
        ' any earlier file, because ExtractOrders.Convert takes a file name rather than the
        ' string. The returned Response holds the query body, not the URL.
        System.IO.File.WriteAllText(fn, res)
        Dim lst As List(Of String) = extractorders.Convert(targetFolder, fn)

        Return New Response(body, res)
    End Function

    ''' <summary>
    ''' A leading underscore is stripped, so "_123" becomes "123". The order is fetched through
    ''' GetOrderObject, gets a confirmedDeliveryTime, and the whole object is posted back.
    ''' </summary>
    Public Function SendOrderStatus(orderKey As String, info As String, Optional status As String = Nothing) As VIPSync.Response
        If orderKey.StartsWith("_") Then
            orderKey = orderKey.Remove(0, 1)
        End If

        Dim client = GetVIPClient()
        ' The restaurant id comes from the per-instance setting, not from the caller.
        Dim restaurantId = settings.Read("VIP_restaurant_id" & InstanzNr)
        Dim order = GetOrderObject(restaurantId, orderKey)
        Dim url = BASE_URL & "/vip?conflicts=true"

        Dim dateNow = Now()
        Dim ts As Integer = 0
        ' info counts minutes. TryParse leaves ts at 0 on non-numeric text, so "abc", "0" and "-5"
        ' all give the current time, while "30" gives now plus 30 minutes.
        Integer.TryParse(info, ts)
        If ts > 0 Then
            dateNow = dateNow.AddMinutes(ts)
        End If
        order("confirmedDeliveryTime") = dateNow.ToUniversalTime().ToString("yyyy-MM-ddTHH:mm:ssZ")

        Dim res As String = client.UploadString(url, order.ToString)
        Return New Response(order.ToString, res)
    End Function

    ''' <summary>
    ''' Posts the given object unchanged and logs it in full first.
    ''' </summary>
    Public Function CreateDeliveryOrder(order As JObject) As VIPSync.Response
        ModuleLog.WriteLog($"CreateDeliveryOrder {order}")
        Dim client = GetVIPClient()
        Dim restaurantId = settings.Read("VIP_restaurant_id" & InstanzNr)
        Dim url = BASE_URL & "/vip?conflicts=true"
        client.Encoding = System.Text.Encoding.UTF8
        Dim res As String = client.UploadString(url, order.ToString)
        Return New Response(order.ToString, res)
    End Function

    ''' <summary>
    ''' Queries for one order by orderKey and restaurantId with the same template approach as
    ''' GetOrders. The Response holds the URL.
    ''' </summary>
    Public Function GetOrder(restaurantId As String, orderKey As String) As VIPSync.Response
        Dim url = BASE_URL & "/vip/_find"
        Dim client = GetVIPClient()

        Dim body = <a>
        {
       "selector": {
         "class": {
           "$eq": "order"
         },
         "orderKey": {
           "$eq": "$orderKey"
         },
        "restaurantId": {
           "$eq": "$restaurantId"
         }
       }
     }
        </a>.Value


        body = body.Replace("$orderKey", orderKey)
        body = body.Replace("$restaurantId", restaurantId)
        Dim res = client.UploadString(url, body)
        Return New Response(url, res)
    End Function


    ''' <summary>
    ''' Parses the _find response and casts the top-level token to JObject. The cast throws if that
    ''' token is not an object.
    ''' </summary>
    Public Function GetOrderObject(restaurantId As String, orderKey As String) As JObject
        Dim response = GetOrder(restaurantId, orderKey)
        Dim data = Newtonsoft.Json.JsonConvert.DeserializeObject(response.ResponseString)
        Dim order As JObject = data
        Return order
    End Function

    ''' <summary>
    ''' Reads the document "productsCSV:&lt;restaurantId&gt;" and returns its productsCSV field
    ''' Base64-decoded through the ByRef argument. The Response keeps the still-encoded JSON.
    ''' </summary>
    Public Function GetProductsCSV(restaurantId As String, ByRef productsCSV As String) As VIPSync.Response
        Dim url = BASE_URL & "/vip/$id"
        Dim client = GetVIPClient()
        Dim id = "productsCSV:" & restaurantId
        url = url.Replace("$id", id.ToString)
        Dim res = client.DownloadString(url)
        Dim data = Newtonsoft.Json.JsonConvert.DeserializeObject(res)
        Dim jobj As JObject = data
        productsCSV = jobj("productsCSV")
        productsCSV = atob(productsCSV)
        Return New Response(url, res)
    End Function

    ''' <summary>
    ''' Reads the document "menu:&lt;restaurantId&gt;" and hands the parsed object back through the
    ''' ByRef string argument.
    ''' </summary>
    Public Function GetProductsActive(restaurantId As String, ByRef productsCSV As String) As VIPSync.Response
        Dim url = BASE_URL & "/vip/$id"
        Dim client = GetVIPClient()
        Dim id = "menu:" & restaurantId
        url = url.Replace("$id", id.ToString)
        Dim res = client.DownloadString(url)
        Dim data = Newtonsoft.Json.JsonConvert.DeserializeObject(res)
        Dim jobj As JObject = data
        productsCSV = jobj
        Return New Response(url, res)
    End Function

    ''' <summary>
    ''' Returns the whole stored document, with productsCSV still Base64-encoded and its other
    ''' fields intact, so PostProductsCSV can change that one field and resend it.
    ''' </summary>
    Public Function GetProductsCSV(restaurantId As String) As JObject
        Dim x As Response
        Dim res As JObject

        Dim temp As String = Nothing
        x = GetProductsCSV(restaurantId, temp)
        res = Newtonsoft.Json.JsonConvert.DeserializeObject(x.ResponseString)
        Return res
    End Function

    Public Function PostProductsCSV(restaurantId As String, productsCSV As String) As VIPSync.Response
        Dim url = BASE_URL & "/vip?conflicts=true"
        Dim client = GetVIPClient()
        Dim id = "productsCSV:" & restaurantId


        Dim body = <a>
            { 
                 "_id":"$id", 
                 "id":"$id",
                 "restaurantId": "$restaurantId",
                 "class": "productsCSV",
                 "productsCSV": "$productsCSV"
             }
        </a>.Value

        ' Updating the fetched document keeps its other fields. Any failure, such as a missing
        ' document, falls back to the template with the id used for both _id and id.
        Try
            ' get old Doc
            Dim jobj As JObject = GetProductsCSV(restaurantId)
            jobj("productsCSV") = btoa(productsCSV)
            body = jobj.ToString
        Catch ex As Exception
            body = body.Replace("$id", id.ToString)
            body = body.Replace("$restaurantId", restaurantId)
            body = body.Replace("$productsCSV", btoa(productsCSV))
        End Try

        Call ModuleLog.WriteLog("VIPSync: Call " & url)
        Call ModuleLog.WriteLog("VIPSync: " & body)

        ' Sends the body as explicit UTF-8 bytes and decodes the reply the same way.
        Dim res = client.UploadData(url, Text.Encoding.UTF8.GetBytes(body))
        Return New Response(body, Text.Encoding.UTF8.GetString(res))
    End Function

    ''' <summary>
    ''' A restaurant document's id is the restaurant id itself, with no prefix.
    ''' </summary>
    Public Function GetRestaurantObject(restaurantId As String) As JObject
        Dim response = GetDoc(restaurantId)
        Dim data = Newtonsoft.Json.JsonConvert.DeserializeObject(response.ResponseString)
        Dim order As JObject = data
        Return order
    End Function

    ''' <summary>
    ''' Company data comes from FunctionsVars. The fixed template values (minimum order, delivery
    ''' info, area, status, coords) are only sent when no existing document could be read; otherwise
    ''' the stored values are kept.
    ''' </summary>
    Public Function CreateOrUpdateRestaurant(restaurantId As String) As VIPSync.Response
        Dim url = BASE_URL & "/vip?conflicts=true"
        Dim client = GetVIPClient()


        Dim body = <a>
            { 
              "_id": "$id",
              "class": "restaurant",
              "name": "$name",
              "adresse": "$adresse",
              "plz": "$plz",
              "ort": "$ort",
              "logo": "$logo",
              "mindestbestellwert": 13,
              "zustellinfo": "Express Zustellung + EUR 2,00 pro Hauptspeise",
              "orderlink": "http://ordering.example/Order.aspx?mandant=$id",
              "email": "$email",
              "tel": "$tel",
              "uid": "$uid",
              "zustellgebiet": "4040,4020,4030",
              "status": "online",
              "coords": {
                "latitude": 0,
                "longitude": 0 
              },
              "oeffnungszeiten": "$oeffnungszeiten"
             }
        </a>.Value

        ' Computed once before the Try, so both branches send the same logo.
        Dim logo = GetLogo()

        Try
            Dim jobj As JObject = GetRestaurantObject(restaurantId)
            jobj("name") = FunctionsVars.VarValue("Firma")
            jobj("adresse") = FunctionsVars.VarValue("Firma_Adresse")
            jobj("plz") = FunctionsVars.VarValue("Firma_PLZ")
            jobj("ort") = FunctionsVars.VarValue("Firma_Ort")
            jobj("email") = FunctionsVars.VarValue("Firma_Email")
            jobj("tel") = FunctionsVars.VarValue("Firma_Tel")
            jobj("uid") = FunctionsVars.VarValue("Firma_UID")
            jobj("logo") = logo
            jobj("oeffnungszeiten") = FunctionsVars.VarValue("Firma_Oeffnungszeiten")
            body = jobj.ToString
        Catch ex As Exception
            ' Replace changes every occurrence, so with restaurantId "42" both _id and the
            ' orderlink's mandant=42 are filled.
            body = body.Replace("$id", restaurantId)
            body = body.Replace("$name", FunctionsVars.VarValue("Firma"))
            body = body.Replace("$adresse", FunctionsVars.VarValue("Firma_Adresse"))
            body = body.Replace("$plz", FunctionsVars.VarValue("Firma_PLZ"))
            body = body.Replace("$ort", FunctionsVars.VarValue("Firma_Ort"))
            body = body.Replace("$email", FunctionsVars.VarValue("Firma_Email"))
            body = body.Replace("$tel", FunctionsVars.VarValue("Firma_Tel"))
            body = body.Replace("$uid", FunctionsVars.VarValue("Firma_UID"))
            body = body.Replace("$logo", logo)
            body = body.Replace("$oeffnungszeiten", FunctionsVars.VarValue("Firma_Oeffnungszeiten"))
        End Try

        Call ModuleLog.WriteLog("VIPSync: Call " & url)
        Call ModuleLog.WriteLog("VIPSync: Request " & body)

        Dim res = client.UploadData(url, Text.Encoding.UTF8.GetBytes(body))
        Return New Response(body, Text.Encoding.UTF8.GetString(res))
    End Function

    ''' <summary>
    ''' Uses the per-instance variable WEBORDER_LOGO_FILENAME&lt;InstanzNr&gt;. If it names an
    ''' existing file, the file is embedded as a data URI labelled image/png whatever its format;
    ''' otherwise the fixed default logo URL is returned.
    ''' </summary>
    Public Function GetLogo() As String
        Dim ws_logo = "WEBORDER_LOGO_FILENAME" & InstanzNr
        If FunctionsVars.ExistsVarValue(ws_logo) Then
            If System.IO.File.Exists(FunctionsVars.VarValue(ws_logo)) Then
                Return "data:image/png;base64," & ConvertFileToBase64(FunctionsVars.VarValue(ws_logo))
            End If
        End If

        Return "https://vip-service.example/assets/logo.png"
    End Function

    ''' <summary>
    ''' Reads the whole file into memory, and errors from the read reach the caller.
    ''' </summary>
    Public Function ConvertFileToBase64(fileName As String) As String
        Return Convert.ToBase64String(IO.File.ReadAllBytes(fileName))
    End Function

End Module
