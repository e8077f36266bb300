' Reads and writes JSON documents on a remote service over HTTP for orders, product lists,
' restaurant data and table layouts. Every call builds a fresh WebClient carrying Basic
' authorization from a stored setting. Reads either GET a document by id under /vip/ or POST a
' JSON selector to /vip/_find, and writes POST a whole document to /vip?conflicts=true. Updates
' follow read-modify-write: the current document is fetched, fields are overwritten and the full
' object is posted back, and if the fetch throws, a JSON template with $placeholders is filled in
' instead. Results come back as Response objects pairing the request (URL or body) with the raw
' reply text.
Imports System.Net
Imports System.Text
Imports Newtonsoft.Json.Linq
Imports Newtonsoft.Json
Imports IntraSell_DLL
Imports System.IO
Imports System.Xml
Imports IntraSell_Net_Base

Public Module VIPCLient
    ''' <summary>
    ''' The settings object is shared by the module, and the order methods use it to find the
    ''' restaurant id.
    ''' </summary>
    Dim settings As New ClassSettings
    ''' <summary>
    ''' Appended to setting and variable keys to pick a per-instance value, e.g. "VIP_restaurant_id"
    ''' &amp; "2" gives "VIP_restaurant_id2"; while it is unset, concatenation yields the bare key.
    ''' </summary>
    Public Property InstanzNr As String
    Public BASE_URL = "https://vip-service.example"
    ''' <summary>
    ''' Read once, when the module is first initialized, so a later change to the setting is not
    ''' seen until the process restarts.
    ''' </summary>
    Dim service_authorization_header As String = settings.Read("VIP_service_authorization")

    Public Function GetVIPClient() As WebClient
        Dim client As WebClient = New WebClient()

        ' The stored setting is kept unencoded and Base64-encoded here for each request. A new
        ' client per call keeps headers from piling up across requests.
        client.Headers.Add("Authorization:Basic " + btoa(service_authorization_header))
        client.Headers.Add("Content-Type:application/json")
        client.Encoding = Encoding.UTF8

        Return client
    End Function

    Public Function btoa(what As String) As String
        Return Convert.ToBase64String(Encoding.UTF8.GetBytes(what))
    End Function

    ''' <summary>
    ''' Convert.FromBase64String throws a FormatException if the input is not valid Base64.
    ''' </summary>
    Public Function atob(what As String) As String
        Return Encoding.UTF8.GetString(Convert.FromBase64String(what))
    End Function

    ''' <summary>
    ''' Only calls routed through this helper are logged; the other methods call
    ''' client.DownloadString directly.
    ''' </summary>
    Public Function DownloadString(client As WebClient, url As String) As String
        ModuleLog.WriteLog("VIPSync: Call URL " & url)
        Return client.DownloadString(url)
    End Function

    Public Function GetDoc(id As String) As Response
        Dim url As String = BASE_URL & "/vip/$id"
        Dim client As WebClient = GetVIPClient()

        ' "$id" is a literal token, not interpolation, and the id is inserted without URL
        ' escaping, e.g. "menu:7" gives ".../vip/menu:7".
        url = url.Replace("$id", id)
        Dim s As String = client.DownloadString(url)

        Return New Response(url, s)
    End Function

    Public Function GetOrders(dateFrom As Date, dateTo As Date, restaurantId As String, targetFolder As String) As Response
        Dim url As String = BASE_URL & "/vip/_find"
        Dim client As WebClient = GetVIPClient()

        ' The XML literal with xml:space="preserve" serves as a multi-line string; .Value returns
        ' its text with the JSON intact.
        Dim xsel As XElement = <a xml:space="preserve">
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
     }</a>
        Dim selr = xsel.Value

        ' This is the selector actually sent: orders of the restaurant whose orderDate lies
        ' strictly between the two bounds and that have no isIntraSellExport field.
        xsel = <a xml:space="preserve">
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
             }
       }
     }</a>
        Dim sel As String = xsel.Value
        ' Dates are shifted to UTC and formatted with a literal Z, so a local time one hour ahead
        ' of UTC is written as the hour before.
        sel = sel.Replace("$orderDateFrom", dateFrom.ToUniversalTime().ToString("yyyy-MM-ddTHH:mm:ssZ"))
        sel = sel.Replace("$orderDateTo", dateTo.ToUniversalTime().ToString("yyyy-MM-ddTHH:mm:ssZ"))
        ' The restaurant id is placed inside a JSON string unescaped, so it must not contain a
        ' double quote or backslash.
        sel = sel.Replace("$restaurantId", restaurantId)

        Dim s As String = client.UploadString(url, sel)
        Debug.Print("Got " & s)

        Dim extractor As New ExtractOrders()
        Dim fileName As String = "VIPOrders.json"
        ' The raw reply is written to VIPOrders.json in the current working directory, overwriting
        ' any earlier file, and that file name is then handed to ExtractOrders.Convert with the
        ' target folder.
        File.WriteAllText(fileName, s)
        extractor.Convert(targetFolder, fileName)

        ' Unlike the read methods, this Response carries the selector body rather than the URL.
        Return New Response(sel, s)
    End Function

    ''' <summary>
    ''' Raised after an order status was posted, with the document's _id rather than the order key
    ''' the caller passed.
    ''' </summary>
    Public Event RequestToSendOrderStatus(vipOrderId As String, info As String, status As String)

    ''' <param name="info">either minutes as a number or status like Bedient or what ever is defined in the WebOrder application</param>
    Public Function SendOrderStatus(orderKey As String, info As String, Optional status As String = Nothing, Optional paymentStatus As String = Nothing) As Response
        ' One leading underscore is stripped before the lookup, e.g. "_123" becomes "123".
        If orderKey.StartsWith("_") Then orderKey = orderKey.Remove(0, 1)
        Dim client As WebClient = GetVIPClient()
        Dim restaurantId As String = settings.Read("VIP_restaurant_id" & InstanzNr)
        Dim obj As JObject = GetOrderObject(restaurantId, orderKey)
        ' Returns Nothing when no order matches, in which case nothing is posted and no event is
        ' raised.
        If obj Is Nothing Then Return Nothing
        Dim url As String = BASE_URL & "/vip?conflicts=true"

        Dim minuten As Integer = 0
        ' A failed TryParse leaves minuten at 0, so a text such as "Bedient" is passed on
        ' unchanged as status text. "15" instead sets confirmedDeliveryTime to now plus 15 minutes
        ' in UTC and the text to "Dauer 15 Min.". Zero or negative numbers are also kept as plain
        ' text.
        Integer.TryParse(info, minuten)

        Dim statusText As String = info

        If minuten > 0 Then
            Dim deliveryTime As Date = Now.AddMinutes(minuten)
            obj("confirmedDeliveryTime") = deliveryTime.ToUniversalTime().ToString("yyyy-MM-ddTHH:mm:ssZ")
            statusText = "Dauer " & minuten & " Min."
        End If
        ' The optional fields are overwritten only when given; Nothing keeps the stored value.
        If status IsNot Nothing Then
            obj("status") = status
        End If
        If paymentStatus IsNot Nothing Then
            obj("paymentStatus") = paymentStatus
        End If

        ' The whole fetched document, with its own _id, is posted back. The event is raised only
        ' after this upload returns, so a failed upload raises no event.
        Dim s As String = client.UploadString(url, obj.ToString)

        ' inform page
        SendOrderStatusForOrderDeliveryPage(obj("_id").ToString, statusText, status)

        Return New Response(obj.ToString, s)
    End Function

    ''' <summary>
    ''' Only products and totalPrice are copied from newOrder; every other field of the stored order
    ''' stays as fetched.
    ''' </summary>
    Public Function UpdateOrderProducts(orderKey As String, ByVal newOrder As JObject) As Response
        If orderKey.StartsWith("_") Then orderKey = orderKey.Remove(0, 1)
        Dim client As WebClient = GetVIPClient()
        Dim restaurantId As String = settings.Read("VIP_restaurant_id" & InstanzNr)
        Dim obj As JObject = GetOrderObject(restaurantId, orderKey)

        If obj IsNot Nothing Then
            Dim url As String = BASE_URL & "/vip?conflicts=true"
            obj("products") = newOrder("products")
            obj("totalPrice") = newOrder("totalPrice")

            Dim s As String = client.UploadString(url, obj.ToString)

            Return New Response(obj.ToString, s)
        End If
        Return Nothing
    End Function

    Public Sub SendOrderStatusForOrderDeliveryPage(vipOrderId As String, infoMinuten As String, status As String)
        RaiseEvent RequestToSendOrderStatus(vipOrderId, infoMinuten, status)
    End Sub

    ''' <summary>
    ''' The order is posted exactly as given, with nothing added, so it must already carry whatever
    ''' identifying fields the service expects.
    ''' </summary>
    Public Function CreateDeliveryOrder(ByVal order As JObject) As Response
        ModuleLog.WriteLog($"CreateDeliveryOrder {order}")
        Dim client As WebClient = GetVIPClient()
        Dim url As String = BASE_URL & "/vip?conflicts=true"
        client.Encoding = System.Text.Encoding.UTF8
        Dim s As String = client.UploadString(url, order.ToString)
        Return New Response(order.ToString, s)
    End Function

    Public Function GetOrder(restaurantId As String, orderKey As String) As Response
        Dim url As String = BASE_URL & "/vip/_find"
        Dim client As WebClient = GetVIPClient()

        ' Matches on orderKey and restaurantId exactly; both are inserted unescaped into the JSON.
        Dim xsel As XElement = <a xml:space="preserve">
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
     }</a>
        Dim selr = xsel.Value.Replace("$orderKey", orderKey)
        selr = selr.Replace("$restaurantId", restaurantId)

        Dim s As String = client.UploadString(url, selr)

        Return New Response(url, s)
    End Function

    ''' <summary>
    ''' Only the first element of docs is used when several orders share a key. An empty docs array
    ''' yields Nothing.
    ''' </summary>
    Public Function GetOrderObject(restaurantId As String, orderKey As String) As JObject
        Dim r As Response = GetOrder(restaurantId, orderKey)
        Dim obj As JObject = JsonConvert.DeserializeObject(r.ResponseText)

        If obj("docs").Count() = 0 Then
            Return Nothing
        End If

        Return CType(obj("docs")(0), JObject)
    End Function

    ''' <summary>
    ''' The product list lives in the document "productsCSV:" &amp; restaurantId. Its productsCSV
    ''' field holds Base64 text, which is decoded into the ByRef argument, while the Response keeps
    ''' the raw document.
    ''' </summary>
    Public Function GetProductsCSV(restaurantId As String, ByRef productsCSV As String) As Response
        Dim url As String = BASE_URL & "/vip/$id"
        Dim client As WebClient = GetVIPClient()
        Dim id As String = "productsCSV:" + restaurantId

        url = url.Replace("$id", id)
        Dim s As String = client.DownloadString(url)
        Dim obj As JObject = JsonConvert.DeserializeObject(s)

        productsCSV = obj("productsCSV").ToString
        productsCSV = atob(productsCSV)

        Return New Response(url, s)
    End Function

    ''' <summary>
    ''' Despite the parameter name, the ByRef string receives the whole "menu:" document
    ''' re-serialized as JSON, not CSV.
    ''' </summary>
    Public Function GetProductsActive(restaurantId As String, ByRef productsCSV As String) As Response
        Dim url As String = BASE_URL & "/vip/$id"
        Dim client As WebClient = GetVIPClient()
        Dim id As String = "menu:" + restaurantId

        url = url.Replace("$id", id)
        Dim s As String = client.DownloadString(url)
        Dim obj As JObject = JsonConvert.DeserializeObject(s)

        productsCSV = obj.ToString

        Return New Response(url, s)
    End Function

    ''' <summary>
    ''' Passing Nothing to the ByRef overload discards the decoded CSV. The returned object still
    ''' holds the Base64 field, which PostProductsCSV relies on to update it in place.
    ''' </summary>
    Public Function GetProductsCSV(restaurantId As String) As JObject
        Dim r As Response = GetProductsCSV(restaurantId, Nothing)
        Dim obj As JObject = JsonConvert.DeserializeObject(r.ResponseText)
        Return obj
    End Function

    Public Function PostProductsCSV(restaurantId As String, productsCSV As String) As Response
        Dim url As String = BASE_URL & "/vip?conflicts=true"
        Dim client As WebClient = GetVIPClient()
        Dim id As String = "productsCSV:" + restaurantId
        Dim s As String

        ' The template is used only when fetching the existing document throws, e.g. when the
        ' service answers with an error because the document does not exist yet.
        Dim xml As XElement = <a xml:space="preserve">
            { 
                 "_id":"$id", 
                 "id":"$id",
                 "restaurantId": "$restaurantId",
                 "class": "productsCSV",
                 "productsCSV": "$productsCSV"
             }</a>
        s = xml.Value

        Try
            Dim obj = GetProductsCSV(restaurantId)
            ' Only productsCSV is replaced, so the fetched _id and all other fields go back
            ' unchanged.
            obj("productsCSV") = btoa(productsCSV) ' überschreibe das alte PoductsCSV
            s = obj.ToString
        Catch ex As Exception
            s = s.Replace("$id", id)
            s = s.Replace("$restaurantId", restaurantId)
            ' Base64 output contains no quotes or backslashes, so it cannot break the surrounding
            ' JSON string.
            s = s.Replace("$productsCSV", btoa(productsCSV))
        End Try

        ModuleLog.WriteLog("VIPSync: Call " & url)
        ModuleLog.WriteLog("VIPSync: " & s)

        ' The body is sent as explicit UTF-8 bytes and the reply is decoded as UTF-8 to match.
        Dim b = client.UploadData(url, Encoding.UTF8.GetBytes(s))

        Return New Response(s, Encoding.UTF8.GetString(b))
    End Function

    Public Function GetRestaurantObject(restaurantId As String) As JObject
        Dim r As Response = GetDoc(restaurantId)
        Dim obj As JObject = JsonConvert.DeserializeObject(r.ResponseText)
        Return obj
    End Function

    ''' <summary>
    ''' The restaurant document uses the restaurant id itself as its _id.
    ''' </summary>
    Public Function CreateOrUpdateRestaurant(restaurantId As String) As Response
        Dim url As String = BASE_URL & "/vip?conflicts=true"
        Dim client As WebClient = GetVIPClient()
        Dim s As String

        Dim xml As XElement = <a xml:space="preserve">
            { 
              "_id": "$id",
              "class": "restaurant",
              "name": "$name",
              "adresse": "$adresse",
              "plz": "$plz",
              "ort": "$ort",
              "logo": "$logo",
              "mindestbestellwert": 0,
              "zustellinfo": "",
              "orderlink": "https://shop.example/order/$id",
              "email": "$email",
              "tel": "$tel",
              "uid": "$uid",
              "zustellgebiet": "",
              "status": "online",
              "coords": {
                "latitude": 0,
                "longitude": 0 
              },
              "oeffnungszeiten": "$oeffnungszeiten"
             }</a>
        s = xml.Value

        ' The logo is computed once before the Try so both the update branch and the template
        ' branch use the same value.
        Dim logo As String = GetLogo()

        Try
            Dim obj = GetRestaurantObject(restaurantId)
            obj("name") = FunctionsVars.VarValue("Firma")
            obj("adresse") = FunctionsVars.VarValue("Firma_Adresse")
            obj("plz") = FunctionsVars.VarValue("Firma_PLZ")
            obj("ort") = FunctionsVars.VarValue("Firma_Ort")
            obj("email") = FunctionsVars.VarValue("Firma_Email")
            obj("tel") = FunctionsVars.VarValue("Firma_Tel")
            obj("uid") = FunctionsVars.VarValue("Firma_UID")
            obj("logo") = logo
            obj("oeffnungszeiten") = FunctionsVars.VarValue("Firma_Oeffnungszeiten")
            ' The table list is embedded only on the update branch; a newly created restaurant
            ' document has no tables field.
            obj("tables") = CType(JsonConvert.DeserializeObject(TablesFromIntrasell()), JArray)
            s = obj.ToString
        Catch ex As Exception
            ' "$id" appears twice in the template, in _id and in orderlink, and Replace fills
            ' both. Company values are inserted unescaped.
            s = s.Replace("$id", restaurantId)
            s = s.Replace("$name", FunctionsVars.VarValue("Firma"))
            s = s.Replace("$adresse", FunctionsVars.VarValue("Firma_Adresse"))
            s = s.Replace("$plz", FunctionsVars.VarValue("Firma_PLZ"))
            s = s.Replace("$ort", FunctionsVars.VarValue("Firma_Ort"))
            s = s.Replace("$email", FunctionsVars.VarValue("Firma_Email"))
            s = s.Replace("$tel", FunctionsVars.VarValue("Firma_Tel"))
            s = s.Replace("$uid", FunctionsVars.VarValue("Firma_UID"))
            s = s.Replace("$logo", logo)
            s = s.Replace("$oeffnungszeiten", FunctionsVars.VarValue("Firma_Oeffnungszeiten"))
        End Try

        ModuleLog.WriteLog("VIPSync: Call " & url)
        ModuleLog.WriteLog("VIPSync: Request " & s)

        Dim b = client.UploadData(url, Encoding.UTF8.GetBytes(s))

        Return New Response(s, Encoding.UTF8.GetString(b))
    End Function

    Public Sub InitialisiereIntraSellMitRestaurant()
        ' Reads the restaurant id without the InstanzNr suffix, unlike the order methods.
        Dim id As String = settings.Read("VIP_restaurant_id")
        Dim obj = GetRestaurantObject(id)
        Dim msg As String = $"Wollen Sie die Daten und Produkte von Firma {obj("name")} in IntraSell speichern?"
        ' Local company variables and products are overwritten only after the user confirms.
        If MsgBox(msg, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then

            ' "name" is read without ?. and so must exist, while the other fields may be missing
            ' and are then stored as Nothing.
            FunctionsVars.SetVarValue("Firma", obj("name").ToString)
            FunctionsVars.SetVarValue("Firma_Adresse", obj("adresse")?.ToString)
            FunctionsVars.SetVarValue("Firma_PLZ", obj("plz")?.ToString)
            FunctionsVars.SetVarValue("Firma_Ort", obj("ort")?.ToString)
            FunctionsVars.SetVarValue("Firma_Email", obj("email")?.ToString)
            FunctionsVars.SetVarValue("Firma_Tel", obj("tel")?.ToString)
            FunctionsVars.SetVarValue("Firma_UID", obj("uid")?.ToString)
            FunctionsVars.SetVarValue("Firma_Oeffnungszeiten", obj("oeffnungszeiten")?.ToString)

            Dim csv As String = Nothing
            ' The decoded CSV text is passed straight to the article import.
            VIPCLient.GetProductsCSV(id, csv)
            ImportArtikelCSV.ImportArtikelCSV(csv)

            MsgBox("Fertig die Online Daten wurden erfolgreich übernommen!")
        End If
    End Sub

    Public Function GetLogo() As String
        Dim field As String = "WEBORDER_LOGO_FILENAME" & InstanzNr
        ' An instance-specific variable names a logo file. It is embedded only if the variable
        ' exists and the file is on disk; otherwise a fixed default logo URL is returned.
        If FunctionsVars.ExistsVarValue(field) AndAlso File.Exists(FunctionsVars.VarValue(field)) Then
            ' The data URI is always labelled image/png, whatever format the file actually has.
            Return "data:image/png;base64," & ConvertFileToBase64(FunctionsVars.VarValue(field))
        Else
            Return "https://shop.example/assets/logo.png"
        End If
    End Function

    Public Function ConvertFileToBase64Image(fileName As String) As String
        Return "data:image/png;base64," & ConvertFileToBase64(fileName)
    End Function

    Public Function ConvertFileToBase64(fileName As String) As String
        Return Convert.ToBase64String(File.ReadAllBytes(fileName))
    End Function

    ''' <summary>
    ''' The table layout lives in its own document "tables:" &amp; restaurantId. GetRestaurantObject
    ''' is used here simply as a fetch-by-id.
    ''' </summary>
    Public Function CreateOrUpdateTables(restaurantId As String) As Response
        Dim url As String = BASE_URL & "/vip?conflicts=true"
        Dim client As WebClient = GetVIPClient()
        Dim s As String

        Dim xml As XElement = <a xml:space="preserve">
            { 
              "_id": "tables:$restaurantId",
              "class": "tables",
              "restaurantId": "$restaurantId",
              "tables": $tables
             }</a>
        s = xml.Value

        Dim tables As String = TablesFromIntrasell()

        Try
            Dim obj = GetRestaurantObject("tables:" + restaurantId)
            ' The table string is parsed into a JArray so it is stored as a JSON array, not as a
            ' quoted string.
            obj("tables") = CType(JsonConvert.DeserializeObject(tables), JArray)
            s = obj.ToString
        Catch ex As Exception
            ' "$restaurantId" occurs twice, in "_id" and "restaurantId". Without tables the list
            ' is "tables": [].
            s = s.Replace("$restaurantId", restaurantId)
            s = s.Replace("$tables", tables)
        End Try

        ModuleLog.WriteLog("VIPSync: Call " & url)
        ModuleLog.WriteLog("VIPSync: Request " & s)

        Dim b = client.UploadData(url, Encoding.UTF8.GetBytes(s))

        Return New Response(s, Encoding.UTF8.GetString(b))
    End Function

    Public Function TablesFromIntrasell() As String
        ' Selects addresses whose Status matches 'Tisch' and that have both name and location;
        ' missing layout coordinates become 0.
        Dim dt As DataTable = OpenRecordsetInMemory("select Ort, name, ifnull(layoutX,0) layoutX, ifnull(layoutY,0) layoutY from ofAdressen 
where Status like 'Tisch' and name is not null and ort is not null
order by Ort, IDNR, name")

        Dim s As String = ""

        For Each row As DataRow In dt.Rows
            ' JSON is built by concatenation, and positions become strings. For example, a row T1,
            ' Terrasse, 3, 0 gives {"name":"T1", "ort":"Terrasse", "posX":"3", "posY":"0"}. Names
            ' containing quotes would break the JSON.
            s &= "{""name"":""" & CStr(row("name")) & """, ""ort"":""" & CStr(row("ort")) & """, ""posX"":""" & CStr(row("layoutX")) & """, ""posY"":""" & CStr(row("layoutY")) & """},"
        Next

        ' Drops the trailing comma after the last object; with no rows the string stays empty.
        If s.Length > 0 Then s = s.Substring(0, s.Length - 1)

        ' With no matching rows the result is "[]", which still parses as an empty JArray.
        Return "[" & s & "]"
    End Function
End Module
