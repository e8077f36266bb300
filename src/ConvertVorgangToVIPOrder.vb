' Builds a JSON order object from one stored Vorgang, identified by type and number. Convert loads
' the Vorgang into a dsVorgaenge dataset and reads its first header row and first address row. It
' derives an order ID, then copies header fields, customer fields and one product entry per
' article row into the result. The restaurant id comes from settings under a key that ends with
' InstanzNr, so each instance has its own value.
Imports Newtonsoft.Json.Linq
Imports IntraSell_DLL
Imports IntraSell_Net_Base

Public Class ConvertVorgangToVIPOrder

    ''' <summary>
    ''' Appended to the settings key "VIP_restaurant_id", so the constructor's value selects which
    ''' restaurant id Convert reads.
    ''' </summary>
    Public Property InstanzNr As String
    Dim settings As ClassSettings

    Public Sub New(_InstanzNr As String)
        settings = New ClassSettings
        Me.InstanzNr = _InstanzNr
    End Sub


    Public Function Convert(Typ As String, Nummer As Integer) As JObject
        Dim ds As New dsVorgaenge
        LadeVorgangNummer(ds, Typ, Nummer)

        ' Needs at least one header row and one address row, because Rows(0) throws on an empty
        ' table.
        Dim Vorgang As dsVorgaenge.buchvorgangRow = ds.buchvorgang.Rows(0)
        Dim ofadresse As dsVorgaenge.ofadressenRow = ds.ofadressen.Rows(0)
        Dim ID As String
        Dim RestaurantID As String = settings.Read("VIP_restaurant_id" & InstanzNr)
        ' With Woher "VIP:orderid:_abc" the ID becomes "abc". A Woher starting with "IntraSell:",
        ' or no Woher at all, gives RestaurantID "R1", Typ "RE" and Nummer 42 the ID "R1:RE42".
        If Vorgang.IsWoherNull = False Then
            ID = Vorgang.Woher.Replace("VIP:orderid:", "")
            If ID.StartsWith("_") Then
                ID = ID.Remove(0, 1)
            End If
            If ID.StartsWith("IntraSell:") Then
                ID = RestaurantID & ":" & Typ & Nummer
            End If
        Else
            ID = RestaurantID & ":" & Typ & Nummer
        End If
        ' For KU the ID is always rebuilt with the date appended, e.g. "R1:KU42:" followed by
        ' Datum. This overrides any ID taken from Woher.
        If Typ = "KU" Then
            ID = RestaurantID & ":" & Typ & Nummer & ":" & Vorgang.Datum
        End If
        Dim newRow As JObject = New JObject
        newRow.Add("_id", ID)
        If Typ = "KU" Then
            newRow.Add("class", "order-kueche")
        Else
            newRow.Add("class", "order")
        End If
        newRow.Add("isIntraSellExport", "true")
        newRow.Add("intraSellVorgangTyp", Typ)
        newRow.Add("intraSellVorgangNummer", Nummer)
        newRow.Add("restaurantId", RestaurantID)
        ' The same ID serves as _id, publicReference and orderKey.
        newRow.Add("publicReference", ID)
        newRow.Add("orderKey", ID)
        newRow.Add("platform", Vorgang.System)
        newRow.Add("orderDate", Vorgang.Datum)


        If Vorgang.IsTransportMethodeNull = False Then newRow.Add("orderType", Vorgang.TransportMethode)
        If Vorgang.IsSummeBruttoNull = False Then newRow.Add("totalPrice", Vorgang.SummeBrutto)
        If Vorgang.IsZahlungsMethodeNull = False Then newRow.Add("paymentMethod", Vorgang.ZahlungsMethode)
        newRow.Add("paymentStatus", If(Vorgang.Bezahlt, "Bezahlt", "Offen"))
        newRow.Add("remark", Vorgang.Notiz)
        If Vorgang.IsStatusNull = False Then newRow.Add("status", Vorgang.Status)
        ' requestedDeliveryTime is added only when the text parses as a date under the current
        ' culture. Otherwise it is left out.
        If Vorgang.IsZustellzeitNull = False Then
            Select Case Vorgang.Zustellzeit
                Case Nothing
                Case Else
                    Dim zustellzeit As Date
                    If Date.TryParse(Vorgang.Zustellzeit, zustellzeit) Then
                        newRow.Add("requestedDeliveryTime", zustellzeit)
                    Else

                    End If
            End Select
        End If

        newRow.Add("confirmedReceiveTime", Vorgang.Datum)

        Dim customer As New JObject
        If ofadresse.IsNameNull = False Then customer.Add("name", ofadresse.Name)
        If ofadresse.IsEmailNull = False Then customer.Add("email", ofadresse.Email)
        ' Mobil is used as phoneNumber only when Tel is null.
        If ofadresse.IsTelNull = False Then
            customer.Add("phoneNumber", ofadresse.Tel)
        Else
            If ofadresse.IsMobilNull = False Then customer.Add("phoneNumber", ofadresse.Mobil)
        End If
        If ofadresse.IsOrtNull = False Then customer.Add("city", ofadresse.Ort)
        If ofadresse.IsPLZNull = False Then customer.Add("postalCode", ofadresse.PLZ)
        If ofadresse.IsAdresseNull = False Then customer.Add("street", ofadresse.Adresse)

        newRow.Add("customer", customer)

        Dim products As New JArray
        ' Each article row becomes one product, so a Vorgang without articles yields an empty
        ' products array.
        For Each artikel As dsVorgaenge._buchvorgang_artikelRow In ds._buchvorgang_artikel.Rows
            Dim product As New JObject
            product.Add("id", artikel.ArtNr)
            product.Add("name", artikel.Bezeichnung)
            product.Add("vat", artikel.MWSTSatz)
            product.Add("count", artikel.Stk)
            product.Add("price", artikel.Preis_Brutto)

            products.Add(product)
        Next
        newRow.Add("products", products)
        Return newRow
    End Function

End Class
