Imports IntraSell_DLL
Imports Newtonsoft.Json.Linq

''' <summary>
''' The jobs between the window and the document service: orders in, products, the restaurant
''' and the company data out and back.
''' </summary>
Public Class ServiceTests
    ''' <summary>
    ''' Builds a unique key from the job name plus the first 8 hex digits of a new GUID, e.g.
    ''' "get-3f9a0c1e", so the orders and files of one run can be told apart from those of earlier
    ''' runs.
    ''' </summary>
    Private Shared Function Key(job As String) As String
        Return job & "-" & Guid.NewGuid.ToString("N").Substring(0, 8)
    End Function

    ''' <summary>Runs a step with the 30 s import timer stopped, so only the step can import.</summary>
    Private Shared Sub WithoutTimer(a As Action)
        ' The timer's current Enabled state is captured before it is disabled, so the Finally
        ' block restores that state rather than forcing the timer on.
        Dim was = Ui(Function() Main.TimerDownloadOrders.Enabled)
        Ui(Sub() Main.TimerDownloadOrders.Enabled = False)
        Try
            a()
        Finally
            ' Restoring in Finally means a failing assertion inside the step still leaves the
            ' timer as it was for later tests.
            Ui(Sub() Main.TimerDownloadOrders.Enabled = was)
        End Try
    End Sub

    <Fact>
    Public Sub OrdersImportierenWritesOrderFile()
        Dim k = Key("get")
        WithoutTimer(Sub()
                         PutDoc(NewOrder(k))
                         ' The order-file assertion sits inside WithoutTimer, so any file found
                         ' must come from this click and not from a timer tick.
                         UserClick(Main.ButtonGetOrders)
                         Assert.NotNull(OrderFile(k))
                     End Sub)
        ' The import also shows its response text, which must contain the new order key.
        Assert.Contains(k, Ui(Function() Main.textBoxResponse.Text))
    End Sub

    <Fact>
    Public Sub TimerTickWritesOrderFile()
        Dim k = Key("tick")
        WithoutTimer(Sub()
                         PutDoc(NewOrder(k))
                         ' Timer.OnTick is protected, so it is invoked through reflection on the
                         ' real timer; this runs the same Tick handlers a real tick would, while
                         ' the timer itself stays stopped.
                         Ui(Sub() GetType(Timer).GetMethod("OnTick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Main.TimerDownloadOrders, {EventArgs.Empty}))
                         Assert.NotNull(OrderFile(k))
                     End Sub)
    End Sub

    <Fact>
    Public Sub MqttOrderDataWritesOrderFile()
        Dim k = Key("mqtt")
        ' The order reaches the program only as a message on the mandant's order/data topic and is
        ' not stored as a document first, so the file proves the subscriber wrote it.
        Call New Peer().Publish(Mandant & "/order/data", NewOrder(k).ToString)
        Assert.NotNull(OrderFile(k))
    End Sub

    <Fact>
    Public Sub ImportTakesOnlyOwnNewOrdersOfTheDateWindow()
        ' Five orders cover the filters: one that matches, one for another restaurant id, one
        ' flagged isIntraSellExport, one dated five days back and one two days ahead.
        Dim right = NewOrder(Key("right"))
        Dim other = NewOrder(Key("other"), "andere-pizzeria")
        Dim exported = NewOrder(Key("exported"))
        exported("isIntraSellExport") = True
        Dim old = NewOrder(Key("old"))
        ' Today's date, shifted by whole days, is formatted with a literal Z suffix, so the time
        ' part is always midnight.
        old("orderDate") = Today.AddDays(-5).ToString("yyyy-MM-ddTHH:mm:ssZ")
        Dim future = NewOrder(Key("future"))
        future("orderDate") = Today.AddDays(2).ToString("yyyy-MM-ddTHH:mm:ssZ")
        WithoutTimer(Sub()
                         For Each order In {right, other, exported, old, future}
                             PutDoc(order)
                         Next
                         UserClick(Main.ButtonGetOrders)
                         Assert.NotNull(OrderFile(right("orderKey").ToString))
                     End Sub)
        ' Each rejected order is checked by scanning the text of every file in the order folder
        ' for its key, so a key written into any file fails the test.
        For Each order In {other, exported, old, future}
            Dim k = order("orderKey").ToString
            Assert.DoesNotContain(IO.Directory.GetFiles(OrderFolder), Function(f) IO.File.ReadAllText(f).Contains(k))
        Next
    End Sub

    Private Shared Function ProductsCsv() As String
        ' Reads this mandant's productsCSV document and decodes its productsCSV field from Base64
        ' into UTF-8 text; PutProductsCsv does the reverse.
        Return Text.Encoding.UTF8.GetString(Convert.FromBase64String(GetDoc("productsCSV:" & Mandant)("productsCSV").ToString))
    End Function

    Private Shared Sub PutProductsCsv(csv As String)
        ' Stores the CSV under the id "productsCSV:" plus the mandant, UTF-8 encoded and then
        ' Base64 encoded, the same shape ProductsCsv reads.
        PutDoc(JObject.FromObject(New With {._id = "productsCSV:" & Mandant, .class = "productsCSV", .restaurantId = Mandant,
            .productsCSV = Convert.ToBase64String(Text.Encoding.UTF8.GetBytes(csv))}))
    End Sub

    <Fact>
    Public Sub UploadAndFlyerPostProductsCsv()
        ' Both buttons must export the article list the same way, so each one runs through the
        ' same checks.
        For Each button In {Main.ButtonUploadProducts, Main.ButtonFlyer}
            ' The document is reset to "alt" and the local products.csv deleted before each click,
            ' so the checks below pass only if that click wrote both the file and the document.
            PutProductsCsv("alt")
            IO.File.Delete("products.csv")
            UserClick(button)
            Dim csv = IO.File.ReadAllText("products.csv")
            Assert.StartsWith("ArtNr;Bezeichnung;Preis;MWST", csv)
            Assert.Contains("101;Pizza Margherita;9.50;", csv)
            ' Article 900 is left out while the online-only box is ticked;
            ' NurOnlineProdukteUntickedExportsOfflineArticles shows it appearing once the box is
            ' unticked.
            Assert.DoesNotContain("900;", csv)
            ' The uploaded document must hold exactly the same text as the local file.
            Assert.Equal(csv, ProductsCsv())
        Next
    End Sub

    <Fact>
    Public Sub ChangedArticlesNoticeExportsAgain()
        Try
            PutProductsCsv("alt")
            ' Importing a CSV that holds the new article 7001 changes the article table, and the
            ' test expects this to raise the "Artikeldaten wurden geändert" notice.
            Ui(Sub() IntraSell_Net_Base.ImportArtikelCSV.ImportArtikelCSV("ArtNr;Bezeichnung;Preis;MWST" & vbCrLf & "7001;Pizza Neu;11.00;10" & vbCrLf))
            ' The notice shows once per window: an earlier import (WebOrderDatenHolen) may have opened it.
            Dim notice = OpenForm(Of Achtung)(Function(a) a.Visible AndAlso a.LabelText.Text.Contains("Artikeldaten wurden geändert"))
            Assert.NotNull(notice)
            Assert.True(Ui(Function() notice.ButtonAktion.Visible AndAlso notice.ButtonAktion.Text = "Exportieren"))
            ' Clicking Exportieren on the notice pushes the changed articles, so the new row
            ' appears in the stored CSV.
            Ui(Sub() notice.ButtonAktion.PerformClick())
            Assert.Contains("7001;Pizza Neu;11.00;", ProductsCsv())
        Finally
            ' Article 7001 is removed even when an assertion fails, so the shared article table is
            ' back as before for other tests.
            Sql("delete from artikel where ArtNr='7001'")
        End Try
    End Sub

    <Fact>
    Public Sub ProductsCsvHerunterladenShowsItInDebugTab()
        ' The run's key is used as the article number, so the equality check cannot pass on a
        ' stale document.
        Dim csv = "ArtNr;Bezeichnung;Preis;MWST" & vbCrLf & Key("csv") & ";Pizza Debug;8.00;10" & vbCrLf
        PutProductsCsv(csv)
        UserClick(Main.ButtonGetProductsCSV)
        ' The download puts the raw CSV into the response text box and switches to the debug tab.
        Assert.Equal(csv, Ui(Function() Main.textBoxResponse.Text))
        Assert.Same(Main.TabPageDebug, Ui(Function() Main.tabControl1.SelectedTab))
    End Sub

    <Fact>
    Public Sub FirmaAnlegenCreatesThenUpdatesRestaurant()
        ' A 2x2 PNG is written to disk so its exact bytes can be compared with the data URL in the
        ' restaurant document.
        Dim logo = IO.Path.GetFullPath("logo-test.png")
        Using bmp As New Drawing.Bitmap(2, 2)
            bmp.Save(logo, Drawing.Imaging.ImageFormat.Png)
        End Using
        ' The current logo setting rows are kept so the Finally block can put them back.
        Dim saved = Sql("select Name, Wert from variablen where Name='WEBORDER_LOGO_FILENAME'")
        Try
            ' Any existing restaurant document is deleted by writing it with _deleted set to True,
            ' so the first click has to create it.
            If GetDoc(Mandant) IsNot Nothing Then PutDoc(JObject.FromObject(New With {._id = Mandant, ._deleted = True}))
            Sql("replace into variablen (Name, Wert) values ('WEBORDER_LOGO_FILENAME', @p0)", logo)
            UserClick(Main.ButtonCreateRestaurant)
            Dim created = GetDoc(Mandant)
            Assert.Equal("restaurant", created("class").ToString)
            Assert.Equal("Pizzeria Test", created("name").ToString)
            Assert.Equal("Wien", created("ort").ToString)
            Assert.Equal("data:image/png;base64," & Convert.ToBase64String(IO.File.ReadAllBytes(logo)), created("logo").ToString)
            ' The first click creates the document without tables; the second click adds them.
            Assert.Null(created("tables"))

            UserClick(Main.ButtonCreateRestaurant)
            Dim updated = GetDoc(Mandant)
            ' A changed _rev shows that the second click wrote a new revision of the same
            ' document.
            Assert.NotEqual(created("_rev").ToString, updated("_rev").ToString)
            ' Each table is flattened to "name ort posX posY", e.g. "Tisch 1 Saal 3 4", so name,
            ' room and position are checked together.
            Dim tables = updated("tables").Select(Function(t) $"{t("name")} {t("ort")} {t("posX")} {t("posY")}").ToList
            Assert.Contains("Tisch 1 Saal 3 4", tables)
            Assert.Contains("Tisch 2 Garten 0 0", tables)
        Finally
            ' The test value is deleted and each saved row inserted again, which brings back
            ' exactly the rows that existed before.
            Sql("delete from variablen where Name='WEBORDER_LOGO_FILENAME'")
            For Each row As DataRow In saved.Rows
                Sql("insert into variablen (Name, Wert) values (@p0, @p1)", row("Name"), row("Wert"))
            Next
        End Try
    End Sub

    <Fact>
    Public Sub WebOrderDatenHolenTakesCompanyAndArticles()
        ' All settings named Firma-something are saved first, because taking over the company data
        ' overwrites them.
        Dim saved = Sql("select Name, Wert from variablen where Name like 'Firma%'")
        Try
            PutDoc(JObject.FromObject(New With {._id = Mandant, .class = "restaurant", .name = "Trattoria Online",
                .adresse = "Ring 2", .plz = "8010", .ort = "Graz", .email = "t@online.example", .tel = "0316 1",
                .uid = "ATU999", .oeffnungszeiten = "Di-So 12-23"}))
            PutProductsCsv("ArtNr;Bezeichnung;Preis;MWST" & vbCrLf & "7101;Calzone Online;12.50;10" & vbCrLf)
            ' The click is queued without waiting because it opens modal dialogs; the test then
            ' answers Yes to take the data and OK once the articles have arrived.
            UiLater(Sub()
                        Main.tabControl1.SelectedTab = Main.TabPage1
                        Main.ButtonWebOrderDatenHolen.PerformClick()
                    End Sub)
            Answer(DialogResult.Yes)
            ' Article 7101 appearing in the table shows that the Yes answer imported the stored
            ' products CSV.
            Assert.True(WaitFor(Function() Sql("select Bezeichnung from artikel where ArtNr='7101'").Rows.Count > 0))
            Answer(DialogResult.OK)
            ' The test waits until no modal form is open, so the company settings are read only
            ' after the whole process has finished.
            Assert.True(WaitFor(Function() Ui(Function() Application.OpenForms.Cast(Of Form).All(Function(f) Not f.Modal))))
            Assert.Equal("Trattoria Online", FunctionsVars.VarValue("Firma"))
            Assert.Equal("Graz", FunctionsVars.VarValue("Firma_Ort"))
        Finally
            For Each row As DataRow In saved.Rows
                ' Replace writes each saved Firma value back over the value the import wrote.
                Sql("replace into variablen (Name, Wert) values (@p0, @p1)", row("Name"), row("Wert"))
            Next
            Sql("delete from artikel where ArtNr='7101'")
        End Try
    End Sub

    <Fact>
    Public Sub LinkAddressesOnTestSystem()
        ' On the test system all three addresses come from the local base address and the mandant,
        ' e.g. base plus "/order/" plus Mandant.
        Assert.Equal(Mandant, Ui(Function() Main.GetMandant()))
        Assert.Equal("http://localhost:4200", Ui(Function() Main.GetWebOrderBaseAdresse()))
        Assert.Equal("http://localhost:4200/order/" & Mandant, Ui(Function() Main.GetWebOrderAdresse()))
        ' Produkte herunterladen builds on BASE_URL.
        Assert.Equal("http://localhost:4200", VIPSync.VIPCLient.BASE_URL)
    End Sub

    <Fact>
    Public Sub NurOnlineProdukteUntickedExportsOfflineArticles()
        ' Precondition: the box starts ticked, and the Finally block ticks it again only if it is
        ' unticked, so the test leaves it as it found it.
        Assert.True(Ui(Function() Main.chkNurOnlineProdukteExportieren.Checked))
        Try
            UserClick(Main.chkNurOnlineProdukteExportieren)
            ' Unticking stores the setting at once, before any export runs.
            Assert.False(FunctionsVars.VarValueBool("WEBORDER_NUR_ONLINE_PRODUKTE_EXPORTIEREN"))
            UserClick(Main.ButtonUploadProducts)
            ' With the filter off, the offline article 900 is exported as well.
            Assert.Contains("900;Gutschein intern;", ProductsCsv())
        Finally
            If Not Ui(Function() Main.chkNurOnlineProdukteExportieren.Checked) Then UserClick(Main.chkNurOnlineProdukteExportieren)
        End Try
        Assert.True(FunctionsVars.VarValueBool("WEBORDER_NUR_ONLINE_PRODUKTE_EXPORTIEREN"))
    End Sub
End Class
