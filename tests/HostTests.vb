Imports System.Threading
Imports Newtonsoft.Json.Linq
Imports IntraSell_Net_Base

''' <summary>
''' The host's side: its order pop-up, the commands it raises on its orders, the kitchen display
''' and the mobile till on the broker.
''' </summary>
Public Class HostTests
    Private Const Key = "VXU2ZT" ' the service's order behind AU 4 (Woher VIP:orderid:_VXU2ZT)

    <Fact>
    Public Sub OrderConfirmSendsMinutesOrStatusToTheService()
        ' Reading Main starts the program if no earlier test did, so each test can run alone or in
        ' any order.
        Dim form = Main
        ' The phone subscribes to this order's topic before the order exists, so it hears every
        ' message the confirmations send.
        Dim phone As New Peer("order/order:" & Key)
        Forget(Key) ' a stray copy with the same orderKey would be found first
        ' Stores a fresh order under "order:" & Key for the confirmation to update.
        PutDoc(NewOrder(Key))
        ' Minutes
        UiLater(Sub() UserClick(form.ButtonOrderConfirm))
        ' The order id is typed as it appears at the end of AU 4's Woher, with the leading
        ' underscore.
        Answer(DialogResult.OK, "_" & Key)
        Dim popUp = OpenForm(Of PopUp)()
        Assert.NotNull(popUp)
        ' A value in TextBoxInfo is sent as minutes.
        Ui(Sub()
               popUp.TextBoxInfo.Text = "30"
               popUp.ButtonOK.PerformClick()
           End Sub)
        ' The service's document gains confirmedDeliveryTime only after the pop-up's OK is
        ' handled, so this is polled.
        Assert.NotNull(WaitFor(Function() GetDoc("order:" & Key)("confirmedDeliveryTime")))
        Assert.NotNull(phone.Hears("Dauer 30 Min."))
        ' A status
        UiLater(Sub() UserClick(form.ButtonOrderConfirm))
        Answer(DialogResult.OK, "_" & Key)
        ' Only a visible pop-up with an empty info box counts, so the earlier pop-up, where "30"
        ' was typed, is not taken again.
        popUp = OpenForm(Of PopUp)(Function(p) p.Visible AndAlso p.TextBoxInfo.Text = "")
        ' This time only the status is filled in.
        Ui(Sub()
               popUp.TextBoxStatus.Text = "unterwegs"
               popUp.ButtonOK.PerformClick()
           End Sub)
        ' ?. gives Nothing while the document has no status, so WaitFor keeps polling until it
        ' does.
        Assert.Equal("unterwegs", WaitFor(Function() GetDoc("order:" & Key)("status")?.ToString))
        Assert.NotNull(phone.Hears("Order Status: unterwegs"))
    End Sub

    <Fact>
    Public Sub ClosedAndKitchenOrdersGoToTheService()
        Dim form = Main
        ' The kitchen peer listens on the topic where the program repeats host commands, which
        ' Commands counts below.
        Dim kitchen As New Peer(Mandant & "/orders-kueche")
        ' A kitchen order's document id ends with the order's Datum as CStr renders it, read from
        ' the database like ConvertGivesPlatformHostAndKitchenIds does.
        Dim kuId = Mandant & ":KU1:" & CStr(Sql("select Datum from buchVorgang where Typ='KU' and Nummer=1").Rows(0)(0))
        ' Old copies are deleted, so the waits below only see what this run exports.
        Forget(Mandant & ":AU5")
        Forget(kuId)
        RequestCommand(New IntraSellVorgangCommand With {.command = IntraSellCommands.VorgangAbgeschlossen, .Typ = "AU", .Nummer = 5})
        Dim order = WaitFor(Function() GetDoc(Mandant & ":AU5"))
        Assert.Equal("order", order("class")?.ToString)
        ' Exporting a host order also writes its origin back into Woher.
        Assert.Equal("IntraSell:orderid:AU5", Sql("select Woher from buchVorgang where Typ='AU' and Nummer=5").Rows(0)(0))
        RequestCommand(New IntraSellVorgangCommand With {.command = IntraSellCommands.VorgangAbgeschlossen, .Typ = "KU", .Nummer = 1})
        ' A KU order goes to the service as an order-kueche document, not as an order.
        Assert.Equal("order-kueche", WaitFor(Function() GetDoc(kuId))?("class")?.ToString)
        ' Exactly one kitchen message for KU 1, not one per handler.
        Assert.True(WaitFor(Function() Commands(kitchen, IntraSellCommands.VorgangAbgeschlossen, "KU", 1) = 1))
    End Sub

    <Fact>
    Public Sub StatusKuecheUpdatesProductsAndAbgeschlossenMarksPaid()
        Dim form = Main
        Forget(Key) ' a stray copy with the same orderKey would be found first
        PutDoc(NewOrder(Key))
        ' Setting AU 4 to KUECHE replaces the service's order lines with AU 4's own lines.
        RequestCommand(New IntraSellVorgangStatusCommand With {.command = IntraSellCommands.VorgangStatus_Setzen, .Typ = "AU", .Nummer = 4, .Status = "KUECHE"})
        Dim order As JObject = Nothing
        ' The lambda keeps the last document it fetched in order, so the checks below use the copy
        ' that had two products.
        Assert.True(WaitFor(Function()
                                order = GetDoc("order:" & Key)
                                Return order("products").Count = 2
                            End Function))
        ' AU 4's lines: 2 x 101 and 1 x 201
        Assert.Equal(2, CInt(order("products").Single(Function(p) p("id").ToString = "101")("count")))
        ' The total is recomputed from AU 4's lines rather than kept from NewOrder's 9.5.
        Assert.Equal(23.8D, CDec(order("totalPrice")))
        RequestCommand(New IntraSellVorgangStatusCommand With {.command = IntraSellCommands.VorgangStatus_Setzen, .Typ = "AU", .Nummer = 4, .Status = "abgeschlossen"})
        ' Setting the status to abgeschlossen is what marks the platform order as paid.
        Assert.Equal("Bezahlt", WaitFor(Function() GetDoc("order:" & Key)("paymentStatus")?.ToString))
    End Sub

    <Fact>
    Public Sub VipOrdersAndRepeatedCommandsAreNotExportedAgain()
        Dim form = Main
        Dim kitchen As New Peer(Mandant & "/orders-kueche")
        ' A second load must not register the handlers twice, or each export would reach the
        ' kitchen twice.
        UserClick(form.ButtonSave) ' Lade once more: the kitchen still hears each export once
        Forget(Mandant & ":AU5")
        Forget(Key)
        RequestCommand(New IntraSellVorgangCommand With {.command = IntraSellCommands.VorgangBestaetigen, .Typ = "AU", .Nummer = 5})
        Assert.NotNull(WaitFor(Function() GetDoc(Mandant & ":AU5")))
        ' Exactly one: a count of 2 would mean duplicated handlers.
        Assert.True(WaitFor(Function() Commands(kitchen, IntraSellCommands.VorgangBestaetigen, "AU", 5) = 1))
        ' The same command again, and a confirmed order that came from the platform (System VIP)
        Forget(Mandant & ":AU5")
        RequestCommand(New IntraSellVorgangCommand With {.command = IntraSellCommands.VorgangBestaetigen, .Typ = "AU", .Nummer = 5})
        RequestCommand(New IntraSellVorgangCommand With {.command = IntraSellCommands.VorgangBestaetigen, .Typ = "AU", .Nummer = 4})
        ' The absence of an export cannot be polled, so the test waits a fixed time before
        ' checking.
        Thread.Sleep(3000)
        Assert.Null(GetDoc(Mandant & ":AU5"))
        ' AU 4 came from the platform, so confirming it exports nothing, neither under Key nor on
        ' the kitchen topic.
        Assert.Null(GetDoc(Key))
        Assert.Equal(1, Commands(kitchen, IntraSellCommands.VorgangBestaetigen, "AU", 5))
        ' Zero: nothing at all for AU 4 reached the kitchen topic.
        Assert.Equal(0, Commands(kitchen, IntraSellCommands.VorgangBestaetigen, "AU", 4))
    End Sub

    <Fact>
    Public Sub KitchenDisplayMessageFetchesTheOrderAndShowsANotice()
        Dim form = Main
        ' The command listener is attached before anything is published, so no command raised in
        ' reply is missed.
        Using host As New HostCommands()
            Dim display As New Peer()
            ' Without intraSellVorgangTyp the message is not for the host: ignored.
            display.Publish(Mandant & "/orders-kueche", "{""intraSellVorgangNummer"":1,""status"":""vergessen""}")
            display.Publish(Mandant & "/orders-kueche", "{""intraSellVorgangTyp"":""KU"",""intraSellVorgangNummer"":1,""status"":""fertig""}")
            ' The second message names KU 1 and its status, and the program shows them in an
            ' Achtung notice.
            Dim notice = OpenForm(Of IntraSell_DLL.Achtung)(Function(a) a.LabelText.Text = "Küchen Auftrag KU-1 wurde als fertig gemeldet.")
            Assert.NotNull(notice)
            Ui(Sub() notice.Close())
            ' Besides the notice, the program asks the host to fetch KU 1.
            Assert.Equal(1, host.Find(IntraSellCommands.VorgangAbrufen, "KU")?.Nummer)
            SyncLock host.Seen
                ' Single: the message without intraSellVorgangTyp raised no fetch.
                Assert.Single(host.Seen.OfType(Of IntraSellVorgangCommand).Where(Function(c) c.command = IntraSellCommands.VorgangAbrufen))
            End SyncLock
            ' The ignored message did not produce a notice either.
            Assert.False(Ui(Function() Application.OpenForms.OfType(Of IntraSell_DLL.Achtung).Any(Function(a) a.LabelText.Text.Contains("vergessen"))))
        End Using
    End Sub

    <Fact>
    Public Sub TillLoginIsAnsweredOnlyForTheRightKey()
        Dim form = Main
        ' The till listens only on the response topic, so Heard holds nothing but login answers.
        Dim till As New Peer(Mandant & "/invoice/login/response")
        ' The right key is read from the host variable WEBORDER_KEY.
        Dim accessKey = IntraSell_DLL.FunctionsVars.VarValue_Default("WEBORDER_KEY", Guid.NewGuid.ToString)
        ' The wrong key goes first. If it got an answer, a second entry would appear.
        till.Publish(Mandant & "/invoice/login", "{""key"":""falsch""}")
        till.Publish(Mandant & "/invoice/login", "{""key"":""" & accessKey & """}")
        Assert.NotNull(till.Hears("{""Response"":""OK""}"))
        ' Gives a late answer to the wrong key time to arrive before counting.
        Thread.Sleep(500)
        ' Single: only the right key was answered.
        Assert.Single(till.Heard)
    End Sub

    <Fact>
    Public Sub TillLastSendsTheSignedInvoice()
        Dim form = Main
        Using host As New HostCommands()
            Dim till As New Peer(Mandant & "/invoice/created")
            ' An empty message on invoice/last asks for the last invoice.
            till.Publish(Mandant & "/invoice/last", "")
            ' TryCast gives Nothing if the host command is of another type, and then the Nummer
            ' check fails.
            Dim signed = TryCast(host.Find(IntraSellCommands.VorgangAbrufen, "AR"), IntraSellVorgangSigniertCommand)
            Assert.Equal(1, signed?.Nummer)
            Dim heard = till.Hears("qrcodefilename")
            Assert.NotNull(heard)
            ' The part after the first space is the JSON payload, because Heard entries start with
            ' the topic.
            Dim invoice = JObject.Parse(heard.Substring(heard.IndexOf(" "c) + 1))
            Assert.Equal("AR", invoice("intraSellVorgangTyp")?.ToString)
            Assert.Equal(1, CInt(invoice("intraSellVorgangNummer")))
            ' The till gets the same QR code file name that the host's signed command carries.
            Assert.Equal(signed.QRCodeFilename, invoice("qrcodefilename")?.ToString)
        End Using
    End Sub

    <Fact>
    Public Sub TillCommandsGoToTheHost()
        Dim form = Main
        Using host As New HostCommands()
            Dim till As New Peer()
            ' Four topics each become one host command. The order keys refer to AU 4 through Key.
            till.Publish(Mandant & "/invoice/printlast", "")
            till.Publish(Mandant & "/invoice/print-zero-invoice", "")
            till.Publish(Mandant & "/invoice/create-invoice", "{""orderKey"":""" & Key & """}")
            till.Publish(Mandant & "/invoice/close-order-alreadypaid", "{""orderKey"":""" & Key & """}")
            ' printlast prints the last invoice, AR 1.
            Assert.Equal(1, host.Find(IntraSellCommands.VorgangRechnungDrucken, "AR")?.Nummer)
            Assert.NotNull(host.Find(IntraSellCommands.VorgangNullbelegDrucken, "AR"))
            ' create-invoice closes the order. close-order-alreadypaid then marks it as settled.
            Assert.Equal(4, host.Find(IntraSellCommands.VorgangAbgeschlossen, "AU")?.Nummer)
            Assert.Equal(4, host.Find(IntraSellCommands.VorgangAbgerechnet, "AU")?.Nummer)
        End Using
    End Sub

    <Fact>
    Public Sub TillCreateInvoiceCreatesAMissingOrderFirst()
        Dim form = Main
        Dim newKey = "XU2Z" ' a part of AU 4's key (VIP:orderid:_VXU2ZT) is another order
        Using host As New HostCommands()
            ' A full platform order that the host does not hold yet.
            Call New Peer().Publish(Mandant & "/invoice/create-invoice", NewOrder(newKey).ToString)
            ' Rows(0) throws while no row exists, and WaitFor treats that as not found yet, so
            ' this waits until the order is created.
            Dim nummer = WaitFor(Function() Sql("select Nummer from buchVorgang where Typ='AU' and Woher=@p0", "VIP:orderid:" & newKey).Rows(0)(0))
            Assert.NotNull(nummer)
            ' The new order holds exactly NewOrder's one line, product 101.
            Assert.Equal("101", Sql("select ArtNr from `buchvorgang-artikel` where Typ='AU' and Nummer=@p0", nummer).Rows.Cast(Of DataRow).Single()(0))
            ' Once the order exists, it is closed like any other till invoice.
            Assert.Equal(nummer, host.Find(IntraSellCommands.VorgangAbgeschlossen, "AU")?.Nummer)
        End Using
    End Sub

    <Fact>
    Public Sub TillClosesAnExportedHostOrder()
        Dim form = Main
        ' A host order of its own, exported like AU 5 (the other tests export AU 5 themselves)
        Dim nummer = CInt(Sql("select max(Nummer) + 1 from buchVorgang where Typ='AU'").Rows(0)(0))
        ' Copies AU 5's customer, transport and total into the new order.
        Sql("insert into buchVorgang (Typ, Nummer, AdrNr, TransportMethode, SummeBrutto) select Typ, @p0, AdrNr, TransportMethode, SummeBrutto from buchVorgang where Typ='AU' and Nummer=5", nummer)
        ' The till's form of an order the program exported: its key plus the host type and number.
        Dim exported = "{""orderKey"":""" & Mandant & ":AU" & nummer & """,""isIntraSellExport"":""true"",""intraSellVorgangTyp"":""AU"",""intraSellVorgangNummer"":" & nummer & "}"
        ' Taken before the till messages, to show below that they create no order.
        Dim orders = Sql("select count(*) from buchVorgang").Rows(0)(0)
        Using host As New HostCommands()
            Dim till As New Peer()
            till.Publish(Mandant & "/invoice/create-invoice", exported)
            till.Publish(Mandant & "/invoice/close-order-alreadypaid", exported)
            Assert.Equal(nummer, host.Find(IntraSellCommands.VorgangAbgeschlossen, "AU")?.Nummer)
            Assert.Equal(nummer, host.Find(IntraSellCommands.VorgangAbgerechnet, "AU")?.Nummer)
        End Using
        ' Still the same count: an exported order found on the host is not created again.
        Assert.Equal(orders, Sql("select count(*) from buchVorgang").Rows(0)(0))

        ' The found record keeps its type: invoice AR 1
        Dim invoice = "{""orderKey"":""AR1"",""isIntraSellExport"":""true"",""intraSellVorgangTyp"":""AR"",""intraSellVorgangNummer"":1}"
        Using host As New HostCommands()
            Dim till As New Peer()
            ' With intraSellVorgangTyp AR, the commands are raised for AR 1, not for an AU order.
            till.Publish(Mandant & "/invoice/create-invoice", invoice)
            till.Publish(Mandant & "/invoice/close-order-alreadypaid", invoice)
            Assert.Equal(1, host.Find(IntraSellCommands.VorgangAbgeschlossen, "AR")?.Nummer)
            Assert.Equal(1, host.Find(IntraSellCommands.VorgangAbgerechnet, "AR")?.Nummer)
        End Using

        ' An exported order that the host doesn't hold is created once, and no more
        Dim missing = NewOrder("GONE" & nummer)
        ' Marked as exported, but with a number the host does not hold.
        missing("isIntraSellExport") = "true"
        missing("intraSellVorgangTyp") = "AU"
        missing("intraSellVorgangNummer") = nummer + 1000
        Call New Peer().Publish(Mandant & "/invoice/create-invoice", missing.ToString)
        ' Waits a fixed time, then counts. The order was created exactly once, under its platform
        ' key.
        Thread.Sleep(3000)
        Assert.Equal(1L, CLng(Sql("select count(*) from buchVorgang where Woher=@p0", "VIP:orderid:GONE" & nummer).Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub ConvertGivesPlatformHostAndKitchenIds()
        Dim form = Main
        ' Converts host orders straight from the database, without the broker or the service.
        Dim convert As New VIPSync.ConvertVorgangToVIPOrder("")
        Dim vip = convert.Convert("AU", 4)
        ' A platform order (AU 4) keeps the platform's key both as _id and as orderKey.
        Assert.Equal({Key, Key, "order"}, {vip("_id").ToString, vip("orderKey").ToString, vip("class").ToString})
        ' A host order of its own gets Mandant:Typ Nummer as its id.
        Assert.Equal(Mandant & ":AU5", convert.Convert("AU", 5)("_id").ToString)
        Dim ku = convert.Convert("KU", 1)
        Dim datum = CStr(Sql("select Datum from buchVorgang where Typ='KU' and Nummer=1").Rows(0)(0))
        ' A kitchen order's id also carries the order's Datum, and its class is order-kueche.
        Assert.Equal({Mandant & ":KU1:" & datum, "order-kueche"}, {ku("_id").ToString, ku("class").ToString})
    End Sub

    ''' <summary>Deletes a document of the service (it lives on between runs).</summary>
    Private Shared Sub Forget(id As String)
        ' Deleting is a document with _deleted set. PutDoc supplies the current _rev, and ids that
        ' do not exist are skipped.
        If GetDoc(id) IsNot Nothing Then PutDoc(New JObject(New JProperty("_id", id), New JProperty("_deleted", True)))
    End Sub

    ''' <summary>How many host commands the peer heard (as the kitchen topic carries them).</summary>
    Private Shared Function Commands(peer As Peer, command As IntraSellCommands, typ As String, nummer As Integer) As Integer
        ' Each payload that starts with "{" is parsed, and messages that are not JSON are skipped.
        ' A missing command or Nummer counts as -1, so it never matches.
        SyncLock peer.Heard
            Return peer.Heard.Select(Function(h) h.Substring(h.IndexOf(" "c) + 1)).Where(Function(p) p.StartsWith("{")).
                Select(Function(p) JObject.Parse(p)).
                Count(Function(c) CInt(If(c("command"), -1)) = command AndAlso c("Typ")?.ToString = typ AndAlso CInt(If(c("Nummer"), -1)) = nummer)
        End SyncLock
    End Function
End Class
