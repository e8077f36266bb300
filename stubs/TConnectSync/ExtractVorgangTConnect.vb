' Stand-in for the host program's library TConnectSync: creates a host order (AU) from an order XML file.
Imports System.Globalization
Imports System.Xml.Linq
Imports MySql.Data.MySqlClient

Namespace TConnectSync

    Public Class ExtractVorgangTConnect

        ''' <summary>Reads an order file written by ConvertOrder and stores it as a new AU order with its
        ''' customer address and lines. Returns the new order's Nummer.</summary>
        Public Function CreateAuftrag(fileName As String, system As String) As Integer
            Dim order As XElement = XDocument.Load(fileName).Root
            Dim customer As XElement = order.Element("customer")

            Using conn As New MySqlConnection(IntraSell_DLL.FunctionsDB.GetConnString())
                conn.Open()
                Using trans = conn.BeginTransaction()
                    Dim cmd As New MySqlCommand("INSERT INTO ofAdressen (Name, Email, Tel, Ort, PLZ, Adresse) " &
                                                "VALUES (@Name, @Email, @Tel, @Ort, @PLZ, @Adresse)", conn, trans)
                    cmd.Parameters.AddWithValue("@Name", Text(customer, "name"))
                    cmd.Parameters.AddWithValue("@Email", Text(customer, "email"))
                    cmd.Parameters.AddWithValue("@Tel", Text(customer, "phoneNumber"))
                    cmd.Parameters.AddWithValue("@Ort", Text(customer, "city"))
                    cmd.Parameters.AddWithValue("@PLZ", Text(customer, "postalCode"))
                    cmd.Parameters.AddWithValue("@Adresse", Text(customer, "street"))
                    cmd.ExecuteNonQuery()
                    Dim adrNr As Long = cmd.LastInsertedId

                    cmd = New MySqlCommand("SELECT COALESCE(MAX(Nummer), 0) + 1 FROM buchVorgang WHERE Typ = @Typ", conn, trans)
                    cmd.Parameters.AddWithValue("@Typ", "AU")
                    Dim nummer As Integer = Convert.ToInt32(cmd.ExecuteScalar())

                    cmd = New MySqlCommand("INSERT INTO buchVorgang (Typ, Nummer, Datum, AdrNr, Woher, System, TransportMethode, " &
                                           "SummeBrutto, ZahlungsMethode, Bezahlt, Notiz, Zustellzeit) VALUES (@Typ, @Nummer, @Datum, " &
                                           "@AdrNr, @Woher, @System, @TransportMethode, @SummeBrutto, @ZahlungsMethode, @Bezahlt, " &
                                           "@Notiz, @Zustellzeit)", conn, trans)
                    cmd.Parameters.AddWithValue("@Typ", "AU")
                    cmd.Parameters.AddWithValue("@Nummer", nummer)
                    cmd.Parameters.AddWithValue("@Datum", Date.Now)
                    cmd.Parameters.AddWithValue("@AdrNr", adrNr)
                    cmd.Parameters.AddWithValue("@Woher", "VIP:orderid:" & Text(order, "orderKey"))
                    cmd.Parameters.AddWithValue("@System", system)
                    cmd.Parameters.AddWithValue("@TransportMethode", Text(order, "orderType"))
                    cmd.Parameters.AddWithValue("@SummeBrutto", Number(order, "totalPrice"))
                    cmd.Parameters.AddWithValue("@ZahlungsMethode", Text(order, "paymentMethod"))
                    cmd.Parameters.AddWithValue("@Bezahlt", Text(order, "paymentStatus") = "Bezahlt")
                    cmd.Parameters.AddWithValue("@Notiz", If(Text(order, "remark"), ""))
                    cmd.Parameters.AddWithValue("@Zustellzeit", Text(order, "requestedDeliveryTime"))
                    cmd.ExecuteNonQuery()

                    ' One product is one element, several are repeated elements: Elements() reads both.
                    For Each product As XElement In order.Elements("products")
                        cmd = New MySqlCommand("INSERT INTO `buchvorgang-artikel` (Typ, Nummer, ArtNr, Bezeichnung, MWSTSatz, Stk, " &
                                               "Preis_Brutto) VALUES (@Typ, @Nummer, @ArtNr, @Bezeichnung, @MWSTSatz, @Stk, @Preis)", conn, trans)
                        cmd.Parameters.AddWithValue("@Typ", "AU")
                        cmd.Parameters.AddWithValue("@Nummer", nummer)
                        cmd.Parameters.AddWithValue("@ArtNr", Text(product, "id"))
                        cmd.Parameters.AddWithValue("@Bezeichnung", Text(product, "name"))
                        cmd.Parameters.AddWithValue("@MWSTSatz", Number(product, "vat"))
                        cmd.Parameters.AddWithValue("@Stk", Number(product, "count"))
                        cmd.Parameters.AddWithValue("@Preis", Number(product, "price"))
                        cmd.ExecuteNonQuery()
                    Next

                    trans.Commit()
                    Return nummer
                End Using
            End Using
        End Function

        ' The child element's text, Nothing when the parent or the child is missing.
        Private Function Text(parent As XElement, name As String) As String
            If parent Is Nothing OrElse parent.Element(name) Is Nothing Then Return Nothing
            Return parent.Element(name).Value
        End Function

        ' The child element as a number (invariant culture), DBNull when missing or empty.
        Private Function Number(parent As XElement, name As String) As Object
            Dim s As String = Text(parent, name)
            If String.IsNullOrEmpty(s) Then Return DBNull.Value
            Return Decimal.Parse(s, NumberStyles.Float, CultureInfo.InvariantCulture)
        End Function

    End Class

End Namespace
