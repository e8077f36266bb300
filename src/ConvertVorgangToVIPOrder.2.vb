' Turns one stored transaction, chosen by type and number, into a JSON order object. Convert loads
' the transaction into a dsVorgaenge dataset. It then reads the first header row and the first
' address row, and maps header fields, customer contact data and every article line into nested
' JObject and JArray values. The restaurant id comes from settings under a key that is specific to
' the instance.
Imports Newtonsoft.Json.Linq

Imports IntraSell_Net_Base
Public Class ConvertVorgangToVIPOrder
    Public Property InstanzNr As String

    Dim settings As New IntraSell_DLL.ClassSettings

    Public Sub New(_InstanzNr As String)
        Me.InstanzNr = _InstanzNr
    End Sub
    Public Function Convert(Typ As String, Nummer As Integer) As JObject

        Dim ds As New dsVorgaenge()
        ModuleBuchVorgangDaten.LadeVorgangNummer(ds, Typ, Nummer)
        ' Only the first header row and the first address row are used, and Rows(0) throws if the
        ' load returned no rows.
        Dim vg As dsVorgaenge.buchvorgangRow = ds.buchvorgang.Rows(0)
        Dim adr As dsVorgaenge.ofadressenRow = ds.ofadressen.Rows(0)
        ' Woher "VIP:orderid:_abc" becomes "_abc" here and then "abc" after the next line, which
        ' strips just one leading underscore.
        Dim pub_ref As String = vg.Woher.Replace("VIP:orderid:", "")
        If pub_ref.StartsWith("_") Then pub_ref = pub_ref.Remove(0, 1)
        ' The settings key is the fixed prefix joined directly to InstanzNr, so each instance
        ' reads its own restaurant id.
        Dim restaurantId As String = settings.Read("VIP_restaurant_id" & Me.InstanzNr)
        'Kueche
        If Typ = "KU" Then
            ' For kitchen transactions the reference is rebuilt from scratch, e.g. restaurant
            ' "R1", number 5 gives "R1:KU5", and that value feeds _id, publicReference and
            ' orderKey alike.
            pub_ref = restaurantId & ":" & Typ & Nummer
        End If
        Dim ret As New JObject

        ret.Add("_id", pub_ref)
        If Typ = "KU" Then
            ret.Add("class", "order-kueche")
        Else
            ret.Add("class", "order")
        End If
        ret.Add("isIntraSellExport", "true")
        ret.Add("intraSellVorgangTyp", Typ)
        ret.Add("intraSellVorgangNummer", Nummer)

        ret.Add("restaurantId", restaurantId)
        ret.Add("publicReference", pub_ref)
        ret.Add("orderKey", pub_ref)
        ret.Add("platform", vg.System)
        ret.Add("orderDate", vg.Datum)
        ' Optional header fields are added only when set, so the keys are absent rather than null
        ' in the JSON.
        If vg.IsTransportMethodeNull = False Then ret.Add("orderType", vg.TransportMethode)
        If vg.IsSummeBruttoNull = False Then ret.Add("totalPrice", vg.SummeBrutto)
        If vg.IsZahlungsMethodeNull = False Then ret.Add("paymentMethod", vg.ZahlungsMethode)
        ret.Add("remark", vg.Notiz)
        If vg.IsStatusNull = False Then ret.Add("status", vg.Status)
        If vg.IsZustellzeitNull = False Then
            '2021-11-04 13:43:34
            Select Case vg.Zustellzeit
                Case Else
                    Dim dt As Date
                    ' The Select Case has only Case Else, so parsing always runs, and a delivery
                    ' time that does not parse is dropped without notice.
                    If (Date.TryParse(vg.Zustellzeit, dt)) Then
                        ret.Add("requestedDeliveryTime", dt)
                    End If
            End Select
        End If

        ret.Add("confirmedReceiveTime", vg.Datum)

        'customer
        Dim cust As New JObject()
        If adr.IsNameNull = False Then cust.Add("name", adr.Name)
        If adr.IsEmailNull = False Then cust.Add("email", adr.Email)
        ' The landline number wins; the mobile number is used only when Tel is null.
        If adr.IsTelNull = False Then
            cust.Add("phoneNumber", adr.Tel)
        Else
            If adr.IsMobilNull = False Then cust.Add("phoneNumber", adr.Mobil)
        End If

        If adr.IsOrtNull = False Then cust.Add("city", adr.Ort)
        If adr.IsPLZNull = False Then cust.Add("postalCode", adr.PLZ)
        If adr.IsAdresseNull = False Then cust.Add("street", adr.Adresse)
        ret.Add("customer", cust)

        Dim prod As New JArray()
        ' Each article row becomes one products entry, in table order.
        For Each r As dsVorgaenge._buchvorgang_artikelRow In ds._buchvorgang_artikel.Rows
            Dim prod_json As New JObject
            prod_json.Add("id", r.ArtNr)
            prod_json.Add("name", r.Bezeichnung)
            prod_json.Add("vat", r.MWSTSatz)
            prod_json.Add("count", r.Stk)
            prod_json.Add("price", r.Preis_Brutto)

            prod.Add(prod_json)
        Next
        ret.Add("products", prod)

        Return ret

    End Function
End Class
