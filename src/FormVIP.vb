' Runs the weborder.pro order interface for one IntraSell instance: FormVIP_Load resolves the
' instance number, reads the stored URL, folder and flags, and then calls Lade, which turns them
' into the active API address, the download timer, the four MQTT subscriptions and the event
' handlers. While the instance is active, each timer tick imports orders on a background thread
' and marshals the result back into the debug text boxes. Incoming MQTT messages convert orders
' into the input folder, show visitor info, report finished kitchen orders or go to KassaModule.
' Buttons upload the product CSV, open backend pages and create or delete copies of the program
' for instances 2 and 3. Keys in settings and in the variable store are suffixed with InstanzNr
' where each instance needs its own value; the folder, API URL and test flag are shared by all
' instances.
Imports System.IO
Imports IntraSell_Net_Base
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Partial Public Class FormVIP
    Inherits IntraSell_Net_Base.AbstractForm

    ''' <summary>
    ''' Connection object that is re-initialised from the stored connection string at load and again
    ''' before each product export, product download and restaurant creation.
    ''' </summary>
    Dim isell As New IntraSell_DLL.IntraSellConn
    ''' <summary>
    ''' Nothing in this form assigns this value; each timer tick only copies its current text into
    ''' LabelMessages.
    ''' </summary>
    Friend Shared MSG As String
    ''' <summary>
    ''' Created in FormVIP_Load with the instance number and used only by the background import
    ''' thread.
    ''' </summary>
    Dim orderProcessor As OrderProcessor
    ''' <summary>
    ''' Init for both listeners runs only in the main instance, but the kitchen-order handler on the
    ''' export listener is attached in every active instance.
    ''' </summary>
    Dim importAuftragListener As ImportAuftragListener = New ImportAuftragListener()
    Dim exportAuftragListener As ExportAuftragListener = New ExportAuftragListener()
    ''' <summary>
    ''' Empty for the main instance and "2" or "3" for the copies; it is appended to keys, so
    ''' instance 2 reads "VIPORDER_AKTIV2" while the main instance reads "VIPORDER_AKTIV".
    ''' </summary>
    Property InstanzNr As String
    ''' <summary>
    ''' Becomes True after the first article change, so the export prompt appears at most once for
    ''' the lifetime of the form.
    ''' </summary>
    Dim hintUploadShown As Boolean = False
    ''' <summary>
    ''' The visitor info window is reused across visit messages and set back to Nothing when it
    ''' closes, so the next message creates a new one.
    ''' </summary>
    Dim refInfo As InfoWeborderVisit
    Dim achtung As IntraSell_DLL.Achtung = New IntraSell_DLL.Achtung()
    ''' <summary>
    ''' When False, incoming visit messages are received but nothing is shown.
    ''' </summary>
    Friend Shared SHOW_INFO_VISIT As Boolean = True
    Dim aktiv As Boolean = False
    ''' <summary>
    ''' Re-applies the stored settings to the UI, timer, subscriptions and handlers; it is called
    ''' from load, save, the active checkbox and the test-system checkbox. Any exception ends the
    ''' remaining steps and is reported by the outer Catch.
    ''' </summary>
    Private Sub Lade()
        Try
            ' The test system replaces the API URL (VIP_api_url, shown in TextBoxAPIURL).
            ' FormVIP_Load restores CheckBoxTestSystem from VIP_is_test before its first call.
            If CheckBoxTestSystem.Checked Then
                BASE_URL = BASE_URL_TEST
            Else
                BASE_URL = TextBoxAPIURL.Text
            End If
            ' The mandant is read once so all four topics share it. For mandant "abc" the topics
            ' are "abc/order/data", "abc/visits", "abc/orders-kueche" and "abc/invoice/+", where
            ' "+" is the MQTT single-level wildcard matching every "abc/invoice/<x>".
            Dim mandant = GetMandant()
            TextBoxRestaurantId.Text = mandant
            TextBoxWebOrderURL.Text = GetWebOrderAdresse()

            Dim folder As String = settings.Read("VIP_in")
            ' CreateDirectory does nothing when the folder already exists.
            If folder IsNot Nothing Then Directory.CreateDirectory(folder)

            ' The timer is set again below from aktiv, which also covers the fallback path.
            TimerDownloadOrders.Enabled = settings.ReadBoolean("VIPORDER_AKTIV" & InstanzNr)
            Try
                aktiv = settings.ReadBoolean("VIPORDER_AKTIV" & InstanzNr)
            Catch ex As Exception
                IntraSell_DLL.ModuleMessages.HandleAppError(ex, Nothing, True)
                ' If the settings read throws, the error is reported and the flag comes from the
                ' variable store instead, defaulting to False.
                aktiv = IntraSell_DLL.FunctionsVars.VarValue_DefaultBool("VIPORDER_AKTIV" & InstanzNr, False)
            End Try

            CheckBoxAktiv.Checked = aktiv
            TimerDownloadOrders.Enabled = aktiv
            If aktiv Then
                UcMqttSubscriberOrderData.Konfiguriere("VIPSync", mandant, mandant & "/order/data")
                UcMqttSubscriberHomepageVisits.Konfiguriere("VIPSyncVisits", mandant, mandant & "/visits")
                UcMqttSubscriberKuechenDisplay.Konfiguriere("VIPSyncOrderKueche", mandant, mandant & "/orders-kueche")
                UcMqttSubscriberKassa.Konfiguriere("VIPSyncKassa", mandant, mandant & "/invoice/+")
            Else
                ' Inactive instances still configure each subscriber with its client name and
                ' mandant, but pass Nothing as the topic.
                UcMqttSubscriberOrderData.Konfiguriere("VIPSync", mandant, Nothing)
                UcMqttSubscriberHomepageVisits.Konfiguriere("VIPSyncVisits", mandant, Nothing)
                UcMqttSubscriberKuechenDisplay.Konfiguriere("VIPSyncOrderKueche", mandant, Nothing)
                UcMqttSubscriberKassa.Konfiguriere("VIPSyncKassa", mandant, Nothing)

            End If

            If aktiv Then
                ' In the main instance, Init runs again on every Lade pass while the instance is
                ' active.
                If InstanzNr = "" Then
                    importAuftragListener.Init()
                    exportAuftragListener.Init(InstanzNr, UcMqttSubscriberOrderData)
                End If

                ' Lade runs again on each save and click, so each handler is removed before it is
                ' added and stays attached once.
                RemoveHandler exportAuftragListener.KuechenAuftragErstellt, AddressOf KuechenAuftragErstellt
                AddHandler exportAuftragListener.KuechenAuftragErstellt, AddressOf KuechenAuftragErstellt

                RemoveHandler IntraSell_DLL.ModuleArtikel.ArtikelStammdatenGeaendert, AddressOf UploadProducts
                AddHandler IntraSell_DLL.ModuleArtikel.ArtikelStammdatenGeaendert, AddressOf UploadProducts

                RemoveHandler VIPCLient.RequestToSendOrderStatus, AddressOf SendOrderStatusForDeliveryPage
                AddHandler VIPCLient.RequestToSendOrderStatus, AddressOf SendOrderStatusForDeliveryPage


            End If
        Catch ex As Exception
            IntraSell_DLL.ModuleMessages.HandleAppError(ex)
        End Try

    End Sub
    ''' <summary>
    ''' The instance number is resolved first because OrderProcessor and every suffixed key depend
    ''' on it. BASE_URL is put into TextBoxAPIURL before Lade runs, because Lade reads the URL from
    ''' that box.
    ''' </summary>
    Private Sub FormVIP_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            InstanzNr = ZweiteInstanz.ResolveInstanzNr()
            orderProcessor = New OrderProcessor(InstanzNr)
            If InstanzNr = "" Then
                ' Only the main instance refreshes the existing copies, so VIPSync2.exe and
                ' VIPSync3.exe match the current VIPSync.exe.
                BeiNeuerVersionExeUeberschreieben()
            End If
            If InstanzNr <> "" Then
                Me.Text = Me.Text & " Instanz Nr " & InstanzNr
            End If
            LabelInstanzNr.Text = InstanzNr
            ParentBindingNavigator.Visible = False
            ' This button has no Handles clause, so it is wired here; it minimises the form
            ' instead of closing it.
            AddHandler ButtonSchliessen.Click, AddressOf ButtonSchliessen_Click
            IntraSell_DLL.ModuleLog.Init("VIPOrder.log")
            IntraSell_DLL.ModuleLog.WriteLog("VIPSync: FormVIP_Load START")
            isell.Init(settings.Read("intrasell_daten_2_ConnectionString"))
            BASE_URL = settings.Read("VIP_api_url")

            ' An empty or missing URL falls back to BASE_URL_LIVE, and the old host name is
            ' replaced by the new one. The result reaches the settings only when Save is clicked.
            If BASE_URL Is Nothing OrElse BASE_URL = "" Then BASE_URL = BASE_URL_LIVE
            BASE_URL = BASE_URL.Replace("vip-pizza.at", "weborder.pro")
            TextBoxAPIURL.Text = BASE_URL
            TextBoxEmail.Text = IntraSell_DLL.FunctionsVars.VarValue_Default("Firma_Email", "office@...")
            ' When the setting is empty, the folder box keeps its designer value.
            If settings.Read("VIP_in") <> "" Then TextBoxFolderIn.Text = settings.Read("VIP_in")

            If IntraSell_DLL.FunctionsVars.ExistsVarValue("WEBORDER_LOGO_FILENAME" & InstanzNr) Then
                PictureBoxLogo.ImageLocation = IntraSell_DLL.FunctionsVars.VarValue("WEBORDER_LOGO_FILENAME" & InstanzNr)
            End If

            ' This is restored before Lade so that Lade picks the test URL when the flag is set.
            CheckBoxTestSystem.Checked = settings.ReadBoolean("VIP_is_test")
            Lade()

            chkNurOnlineProdukteExportieren.Checked = IntraSell_DLL.FunctionsVars.VarValue_DefaultBool("WEBORDER_NUR_ONLINE_PRODUKTE_EXPORTIEREN", True)
            CheckBoxMobileKassaAktiv.Checked = IntraSell_DLL.FunctionsVars.VarValue_DefaultBool("WEBORDER_MOBILE_KASSA_AKTIV", False)
            ShowInfo()
        Catch ex As Exception
            IntraSell_DLL.ModuleMessages.HandleAppError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Answering Yes lets the close go ahead; any other answer cancels it. Minimising with
    ''' ButtonSchliessen keeps the interface running.
    ''' </summary>
    Private Sub Browser_FormClosing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim s = MsgBox("Die Weborder.pro Schnittstelle wird somit beendet, es werden keine Orders importiert. Sicher?", MsgBoxStyle.YesNo)
        If s = MsgBoxResult.Yes Then Return
        e.Cancel = True
    End Sub

    Private Sub ButtonSave_Click(sender As Object, e As EventArgs) Handles ButtonSave.Click
        Try
            ' VIP_in and VIP_api_url are written unsuffixed and shared by all instances; only the
            ' restaurant id is per instance. Lade then overwrites TextBoxRestaurantId with
            ' GetMandant().
            settings.Write("VIP_in", TextBoxFolderIn.Text)
            settings.Write("VIP_restaurant_id" & InstanzNr, TextBoxRestaurantId.Text)
            settings.Write("VIP_api_url", TextBoxAPIURL.Text)
            Lade()
        Catch ex As Exception
            IntraSell_DLL.ModuleMessages.HandleAppError(ex)
        End Try
    End Sub


    Private Sub ButtonGetOrders_Click(sender As Object, e As EventArgs) Handles ButtonGetOrders.Click
        Try
            ' The window runs from midnight three days ago to midnight tomorrow; on the 10th it
            ' covers the 7th 00:00 to the 11th 00:00, so all of today is included.
            Dim dateFrom As DateTime = DateTime.Today.AddDays(-3)
            Dim dateUntil As DateTime = DateTime.Today.AddDays(1)
            Dim folder = settings.Read("VIP_in")
            Dim response = VIPCLient.GetOrders(dateFrom, dateUntil, GetMandant(), folder)
            textBoxRequest.Text = response.Request
            textBoxResponse.Text = response.ResponseText
        Catch ex As Exception
            IntraSell_DLL.ModuleMessages.HandleAppError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shared by the export prompt, the upload button and the flyer button. It writes products.csv
    ''' relative to the working directory, posts the same CSV, shows the request and response, and
    ''' only then opens the page; any earlier exception skips opening it.
    ''' </summary>
    Private Sub UploadProductsOpenUrl(url As String)
        Try
            isell.Init(settings.Read("intrasell_daten_2_ConnectionString"))
            Dim csv As String = IntraSell_Net_Base.ExportArtikel.ExportArtikelCSV()
            File.WriteAllText("products.csv", csv, System.Text.Encoding.UTF8)
            Dim response = VIPCLient.PostProductsCSV(GetMandant(), csv)
            textBoxRequest.Text = response.Request
            textBoxResponse.Text = response.ResponseText
            Process.Start(url)
        Catch ex As Exception
            IntraSell_DLL.ModuleMessages.HandleAppError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Attached to ArtikelStammdatenGeaendert by Lade; the Exportieren action of the prompt leads
    ''' to AchtungExport.
    ''' </summary>
    Friend Sub UploadProducts()

        If Not hintUploadShown Then
            Dim mitteilung As New IntraSell_DLL.Achtung()
            mitteilung.ShowMessage("Export", "Artikeldaten wurden geändert! Exporteren nach weborder.pro?",
                         New IntraSell_DLL.Aktion() With {.ButtonText = "Exportieren"})
            mitteilung.Show()
            AddHandler mitteilung.OnAktion, AddressOf AchtungExport
        End If

        hintUploadShown = True
    End Sub

    ''' <summary>
    ''' After the upload it opens the restaurant edit page for the current mandant.
    ''' </summary>
    Private Sub AchtungExport(ByRef Aktion As IntraSell_DLL.Aktion)
        Dim url As String = GetWebOrderBaseAdresse() & "/be/restaurant-edit/" & GetMandant()
        UploadProductsOpenUrl(url)
    End Sub

    Private Sub ButtonUploadProducts_Click(sender As Object, e As EventArgs) Handles ButtonUploadProducts.Click
        Dim url = GetWebOrderBaseAdresse() & "/be/restaurant-menu-csv/" & GetMandant() & "?transformCSV=true"
        UploadProductsOpenUrl(url)
    End Sub

    Private Sub ButtonFlyer_Click(sender As Object, e As EventArgs) Handles ButtonFlyer.Click
        Dim url = GetWebOrderBaseAdresse() & "/flyer/" & GetMandant() & "?transformCSV=true"
        UploadProductsOpenUrl(url)
    End Sub

    ''' <summary>
    ''' The CSV comes back through the productsCsv argument and is shown instead of the response
    ''' text; the form then switches to the debug tab.
    ''' </summary>
    Private Sub ButtonGetProductsCSV_Click(sender As Object, e As EventArgs) Handles ButtonGetProductsCSV.Click
        Try
            isell.Init(settings.Read("intrasell_daten_2_ConnectionString"))
            Dim productsCsv As String = Nothing
            Dim response = VIPCLient.GetProductsCSV(GetMandant(), productsCsv)
            textBoxRequest.Text = response.Request
            textBoxResponse.Text = productsCsv
            tabControl1.SelectedTab = TabPageDebug
        Catch ex As Exception
            IntraSell_DLL.ModuleMessages.HandleAppError(ex)
        End Try
    End Sub

    Private Sub ButtonGetProductsActive_Click(sender As Object, e As EventArgs) Handles ButtonGetProductsActive.Click
        Try
            ' Unlike the other page buttons, this one builds the address from BASE_URL and the
            ' stored restaurant id rather than from GetWebOrderBaseAdresse and GetMandant.
            Dim restaurantId = settings.Read("VIP_restaurant_id" & InstanzNr)
            Dim url = String.Format("{0}/be/restaurant-edit/{1}", BASE_URL, restaurantId)
            Process.Start(url)
        Catch ex As Exception
            IntraSell_DLL.ModuleMessages.HandleAppError(ex)
        End Try
    End Sub

    Private Sub ButtonCreateRestaurant_Click(sender As Object, e As EventArgs) Handles ButtonCreateRestaurant.Click
        Try
            isell.Init(settings.Read("intrasell_daten_2_ConnectionString"))
            Dim response = VIPCLient.CreateOrUpdateRestaurant(GetMandant())
            textBoxRequest.Text = response.Request
            textBoxResponse.Text = response.ResponseText
            Dim url = GetWebOrderBaseAdresse() & "/be/restaurant-edit/" & GetMandant()
            Process.Start(url)
        Catch ex As Exception
            IntraSell_DLL.ModuleMessages.HandleAppError(ex)
        End Try
    End Sub

    Private Sub ButtonLogoUpload_Click(sender As Object, e As EventArgs) Handles ButtonLogoUpload.Click
        Try
            Dim FD As FileDialog = New OpenFileDialog()
            FD.ShowDialog()
            Dim filename = FD.FileName
            ' A cancelled dialog leaves FileName empty, File.Exists returns False, and nothing is
            ' changed.
            If IO.File.Exists(filename) Then
                PictureBoxLogo.ImageLocation = filename
                ' The logo path is stored per instance, which FormVIP_Load reads back into
                ' PictureBoxLogo.
                IntraSell_DLL.FunctionsVars.SetVarValue("WEBORDER_LOGO_FILENAME" & InstanzNr, filename)
                Dim s = MsgBox("Jetzt Online aktivieren?", MsgBoxStyle.YesNo)
                If s = MsgBoxResult.Yes Then
                    ' The handler ignores its arguments, so Nothing is passed for both.
                    ButtonCreateRestaurant_Click(Nothing, Nothing)
                End If
            End If
        Catch ex As Exception
            IntraSell_DLL.ModuleMessages.HandleAppError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Click fires after the box has toggled, so Checked already holds the new value. In the main
    ''' instance the suffixed key equals "VIPORDER_AKTIV", so that setting is written twice with the
    ''' same value.
    ''' </summary>
    Private Sub CheckBoxAktiv_Click(sender As Object, e As EventArgs) Handles CheckBoxAktiv.Click
        Try
            If CheckBoxAktiv.Checked Then
                settings.WriteBoolean("VIP_aktiv", CheckBoxAktiv.Checked)
            End If
            IntraSell_DLL.FunctionsVars.SetVarValueBool("VIPORDER_AKTIV" & InstanzNr, CheckBoxAktiv.Checked)
            ' Only the main instance writes the unsuffixed key; instances 2 and 3 write their own.
            If InstanzNr = "" Then settings.WriteBoolean("VIPORDER_AKTIV", CheckBoxAktiv.Checked)
            settings.WriteBoolean("VIPORDER_AKTIV" & InstanzNr, CheckBoxAktiv.Checked)

            IntraSell_DLL.FunctionsVars.SetVarValueBool("VIP Order_autostart", CheckBoxAktiv.Checked)
            IntraSell_DLL.FunctionsVars.SetVarValueBool("WebOrder.pro_autostart", CheckBoxAktiv.Checked)
            ' The online-orders autostart is only switched on here, never off.
            If CheckBoxAktiv.Checked Then
                IntraSell_DLL.FunctionsVars.SetVarValueBool("Online Bestellungen_autostart", True)
            End If
            ' Lade reads back the value just written and enables or disables the timer,
            ' subscriptions and handlers to match.
            Lade()
        Catch ex As Exception
            IntraSell_DLL.ModuleMessages.HandleAppError(ex)
        End Try
    End Sub

    Private Sub CheckBoxAktiv_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxAktiv.CheckedChanged
        Try
            ' This reads the stored setting, not the box. On a user click WinForms raises
            ' CheckedChanged before Click, so this runs before CheckBoxAktiv_Click writes the new
            ' value, and CheckBoxAktiv_Click then applies it through Lade. When Lade sets Checked
            ' in code, only this event fires.
            TimerDownloadOrders.Enabled = settings.ReadBoolean("VIPORDER_AKTIV" & InstanzNr)

        Catch ex As Exception
            IntraSell_DLL.ModuleMessages.HandleAppError(ex)
        End Try
    End Sub

    Private Sub TimerDownloadOrders_Tick(sender As Object, e As EventArgs) Handles TimerDownloadOrders.Tick
        Try
            ' DownloadOrders returns as soon as its thread starts, so the label shows MSG as it
            ' was before this tick's import finishes.
            DownloadOrders()
            LabelMessages.Text = MSG
        Catch ex As Exception
            IntraSell_DLL.ModuleMessages.HandleAppError(ex, Nothing, True)
        End Try
    End Sub

    ''' <summary>
    ''' Each call starts a new thread that runs OrdersImport off the UI thread; the Try covers only
    ''' creating and starting the thread, and the lambda's code runs later on that thread.
    ''' </summary>
    Private Sub DownloadOrders()
        Try

            Dim th = New System.Threading.Thread(Sub()


                                                     Dim response As Response = orderProcessor.OrdersImport()

                                                     ' Controls may only be touched on the UI thread, so
                                                     ' the result is passed back with Invoke; a Nothing
                                                     ' response leaves the previous debug text in place.
                                                     Invoke(Sub()
                                                                If response Is Nothing Then Return
                                                                textBoxRequest.Text = response.Request
                                                                textBoxResponse.Text = response.ResponseText
                                                            End Sub)
                                                 End Sub)
            th.Start()

        Catch ex As Exception
            IntraSell_DLL.ModuleMessages.HandleAppError(ex, Nothing, True)
        End Try
    End Sub

    Private Sub ButtonWebOrder1_Click(sender As Object, e As EventArgs) Handles ButtonWebOrder1.Click
        Try
            Process.Start(GetWebOrderAdresse())
        Catch ex As Exception
            IntraSell_DLL.ModuleMessages.HandleAppError(ex, Nothing, True)
        End Try
    End Sub

    Private Sub ButtonSchliessen_Click(sender As Object, e As EventArgs)
        WindowState = FormWindowState.Minimized
    End Sub

    Private Sub ButtonOrderConfirm_Click(sender As Object, e As EventArgs) Handles ButtonOrderConfirm.Click
        Try
            ' A cancelled InputBox returns an empty string, so the popup then gets "VIP:orderid:"
            ' with no key.
            Dim vipOrderKey = InputBox("VIP OrderKey", "", "_VXU2ZT")
            PopUp.ShowPopUp("VIP", "VIP:orderid:" & vipOrderKey, "AU", 4, "Zustellung", PictureBoxLogo.Image)

        Catch ex As Exception
            IntraSell_DLL.ModuleMessages.HandleAppError(ex)
        End Try
    End Sub

    Private Sub ButtonZweiteInstanz_Click(sender As Object, e As EventArgs) Handles ButtonZweiteInstanz.Click
        Konfigurereinstanz("2")
    End Sub

    Private Sub ButtonDritteInstanz_Click(sender As Object, e As EventArgs) Handles ButtonDritteInstanz.Click
        Konfigurereinstanz("3")
    End Sub

    ''' <summary>
    ''' Builds VIPSync&lt;nr&gt;.Plugin from VIPSync.Plugin with the display names suffixed, so "VIP
    ''' Sync" becomes "VIP Sync #2", and replaces the exe copy. File.Delete does not throw for a
    ''' missing file, so the first creation works. A copy failure only shows a message box; the form
    ''' is still opened afterwards.
    ''' </summary>
    Sub Konfigurereinstanz(nr As String)
        Dim exe As String = "VIPSync" & nr & ".exe"
        Try
            Dim text As String = File.ReadAllText("VIPSync.Plugin")
            text = text.Replace("VIP Sync", "VIP Sync #" & nr & "")
            text = text.Replace("Web Order weborder.pro", "Web Order weborder.pro #" & nr & "")
            File.WriteAllText("VIPSync" & nr & ".Plugin", text)
            File.Delete(exe)
            File.Copy("VIPSync.exe", exe)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Try
            ZweiteInstanz.OpenPluginForm(exe, "VIPSync.FormVIP", nr)
        Catch ex As Exception
            IntraSell_DLL.ModuleMessages.HandleAppError(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Copies are only refreshed where they already exist; this never creates a new one.
    ''' </summary>
    Sub BeiNeuerVersionExeUeberschreieben()
        Try
            If File.Exists("VIPSync2.exe") Then
                File.Delete("VIPSync2.exe")
                File.Copy("VIPSync.exe", "VIPSync2.exe")

            End If
            If File.Exists("VIPSync3.exe") Then
                File.Delete("VIPSync3.exe")
                File.Copy("VIPSync.exe", "VIPSync3.exe")
            End If

        Catch ex As Exception
            IntraSell_DLL.ModuleMessages.HandleAppError(ex, Nothing, True)
        End Try
    End Sub

    ''' <summary>
    ''' File.Delete does not throw when the file is already gone, so deleting twice is harmless.
    ''' </summary>
    Private Sub ButtonZweiteInstanzLoeschen_Click(sender As Object, e As EventArgs) Handles ButtonZweiteInstanzLoeschen.Click
        Try
            File.Delete("VIPSync2.Plugin")
            File.Delete("VIPSync2.exe")

        Catch ex As Exception
            IntraSell_DLL.ModuleMessages.HandleAppError(ex)
        End Try
    End Sub

    Private Sub ButtonDritteInstanzLoeschen_Click(sender As Object, e As EventArgs) Handles ButtonDritteInstanzLoeschen.Click
        Try
            File.Delete("VIPSync3.Plugin")
            File.Delete("VIPSync3.exe")

        Catch ex As Exception
            IntraSell_DLL.ModuleMessages.HandleAppError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The topic is ignored; the raw message and the VIP_in folder go to ConvertOneOrder. There is
    ''' no Try here, so exceptions leave the handler.
    ''' </summary>
    Private Sub UcMqttSubscriberOrderData_NewCommandDetected(topic As String, command As String) Handles UcMqttSubscriberOrderData.NewCommandDetected
        IntraSell_DLL.ModuleLog.WriteLog("UcMqttSubscriberOrderData_NewCommandDetected " & command)
        Dim folder = settings.Read("VIP_in")
        Dim o As New ExtractOrders()
        o.ConvertOneOrder(folder, command)

    End Sub

    Private Sub UcMqttSubscriberHomepageVisits_NewCommandDetected(topic As String, command As String) Handles UcMqttSubscriberHomepageVisits.NewCommandDetected
        Try

            ' The lambda creates and shows a form, so it runs on the UI thread through Invoke,
            ' which passes its exceptions back to the Catch below.
            Dim t = Sub()

                        If refInfo Is Nothing Then
                            refInfo = New InfoWeborderVisit
                            AddHandler refInfo.FormClosing, AddressOf refInfo_FormClosing
                        End If
                        Dim _visit As JObject = JsonConvert.DeserializeObject(command)
                        ' The message must be a JSON object with "besucherId"; ButtonTest sends
                        ' {besucherId:"123-456"}, which sets BesucherId to "123-456". If the
                        ' property is missing, Item returns Nothing and ToString throws.
                        refInfo.BesucherId = _visit.Item("besucherId").ToString
                        refInfo.Mandant = GetMandant()
                        refInfo.Show()
                        refInfo.BringToFront()
                        refInfo = InfoWeborderVisit
                    End Sub
            If SHOW_INFO_VISIT Then
                Invoke(t)
            End If

            Return


        Catch ex As Exception
            IntraSell_DLL.ModuleMessages.HandleAppError(ex, Nothing, True)
        End Try
    End Sub

    Private Sub UcMqttSubscriberKuechenDisplay_NewCommandDetected(topic As String, orderAsJSONString As String) Handles UcMqttSubscriberKuechenDisplay.NewCommandDetected
        Try
            IntraSell_DLL.ModuleLog.WriteLog("VIPSync: UcMqttSubscriberKuechenDisplay_NewCommandDetected " & orderAsJSONString)
            ' A plain substring check skips messages on this topic that lack both property names,
            ' before any parsing is done.
            If (orderAsJSONString.Contains("intraSellVorgangTyp") AndAlso orderAsJSONString.Contains("intraSellVorgangNummer")) Then
                Dim _order As JObject = JsonConvert.DeserializeObject(orderAsJSONString)
                Dim intraSellVorgangTyp As String = _order("intraSellVorgangTyp").ToString()
                ' For
                ' {"intraSellVorgangTyp":"AU","intraSellVorgangNummer":"17","status":"fertig"},
                ' this requests the order AU-17 and shows "Küchen Auftrag AU-17 wurde als fertig
                ' gemeldet."; a number that is not an integer throws FormatException, which is
                ' caught below.
                Dim intraSellVorgangNummer As Integer = Integer.Parse(_order.Item("intraSellVorgangNummer").ToString())
                Dim status As JToken = _order.Item("status")
                Dim ic = New IntraSellVorgangCommand() With {.Typ = intraSellVorgangTyp, .Nummer = intraSellVorgangNummer}
                ic.command = IntraSellCommands.VorgangAbrufen
                ModuleGlobal.RequestCommand(ic)
                Me.Invoke(Sub()

                              ' A new notice is created for each message and the previous
                              ' reference is dropped.
                              achtung = New IntraSell_DLL.Achtung()
                              Dim meldung As String = $"Küchen Auftrag {intraSellVorgangTyp}-{intraSellVorgangNummer} wurde als {status} gemeldet."
                              achtung.Show()
                              achtung.ShowMessage("Küchen Auftrag is fertig!", meldung)

                          End Sub)
            End If
        Catch ex As Exception
            IntraSell_DLL.ModuleMessages.HandleAppError(ex, Nothing, True)
        End Try
    End Sub

    Private Sub UcMqttSubscriberKassa_NewCommandDetected(topic As String, command As String) Handles UcMqttSubscriberKassa.NewCommandDetected
        ' The subscriber itself is passed along with the topic and message.
        KassaModule.HandleCommand(topic, command, UcMqttSubscriberKassa)
    End Sub

    Private Sub refInfo_FormClosing(sender As Object, e As FormClosingEventArgs)
        refInfo = Nothing
    End Sub

    ''' <summary>
    ''' The test flag is shared by all instances; Lade switches BASE_URL at once.
    ''' </summary>
    Private Sub CheckBoxTestSystem_Click(sender As Object, e As EventArgs) Handles CheckBoxTestSystem.Click
        Try
            settings.WriteBoolean("VIP_is_test", CheckBoxTestSystem.Checked)
            Lade()
        Catch ex As Exception
            IntraSell_DLL.ModuleMessages.HandleAppError(ex)
        End Try

    End Sub

    Private Sub ButtonTest_Click(sender As Object, e As EventArgs) Handles ButtonTest.Click


        ' Simulates a visit message without MQTT.
        UcMqttSubscriberHomepageVisits_NewCommandDetected("any", "{besucherId:""123-456""}")
    End Sub

    Private Sub ButtonKüchendisplay_Click(sender As Object, e As EventArgs) Handles ButtonKüchendisplay.Click
        Try
            Dim url = GetWebOrderBaseAdresse() & "/be/kuechen-display/" & GetMandant()
            Process.Start(url)

        Catch ex As Exception
            IntraSell_DLL.ModuleMessages.HandleAppError(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Attached to the export listener by Lade; it publishes the command text to the same
    ''' "&lt;mandant&gt;/orders-kueche" topic that the kitchen subscriber listens on.
    ''' </summary>
    Private Sub KuechenAuftragErstellt(cmd As IntraSellVorgangCommand)
        Try
            Dim topic = GetMandant() & "/orders-kueche"
            UcMqttSubscriberKuechenDisplay.SendMessage(topic, cmd.ToString())
        Catch ex As Exception
            IntraSell_DLL.ModuleMessages.HandleAppError(ex)
        End Try
    End Sub


    Private Sub ButtonOnlineMenu_Click(sender As Object, e As EventArgs) Handles ButtonOnlineMenu.Click
        Try
            Dim url = GetWebOrderBaseAdresse() & "/be/tables-qrcodes/" & GetMandant()
            Process.Start(url)
        Catch ex As Exception
            IntraSell_DLL.ModuleMessages.HandleAppError(ex)
        End Try
    End Sub

    Private Sub SendOrderStatusForDeliveryPage(vipOrderId As String, info As String, status As String)
        'status service/storniert/aufliefer etc, info: eine Zeile zum anzeigen
        Try
            Dim txt As String = ""
            ' The status overrides the info: info "unterwegs" with status "aufliefer" sends "Order
            ' Status: aufliefer". When both are empty an empty text is sent. The topic has no
            ' mandant prefix, unlike the other topics.
            If info <> "" Then txt = info
            If status <> "" Then txt = $"Order Status: {status}"
            Dim topic = $"order/{vipOrderId}"
            UcMqttSubscriberKuechenDisplay.SendMessage(topic, txt)

        Catch ex As Exception
            IntraSell_DLL.ModuleMessages.HandleAppError(ex)
        End Try
    End Sub

    Private Sub InfoWeborderTextAendern_Click(sender As Object, e As EventArgs) Handles InfoWeborderTextAendern.Click
        InfoWeborderVisit.Show()

    End Sub

    Private Sub chkNurOnlineProdukteExportieren_Click(sender As Object, e As EventArgs) Handles chkNurOnlineProdukteExportieren.Click
        ' The value is stored at once; no reload is needed.
        IntraSell_DLL.FunctionsVars.SetVarValueBool("WEBORDER_NUR_ONLINE_PRODUKTE_EXPORTIEREN", chkNurOnlineProdukteExportieren.Checked)
    End Sub

    Private Sub ButtonWebOrderDatenHolen_Click(sender As Object, e As EventArgs) Handles ButtonWebOrderDatenHolen.Click
        Try
            VIPCLient.InitialisiereIntraSellMitRestaurant()
        Catch ex As Exception
            IntraSell_DLL.ModuleMessages.HandleAppError(ex)
        End Try

    End Sub

    Private Sub CheckBoxMobileKassaAktiv_Click(sender As Object, e As EventArgs) Handles CheckBoxMobileKassaAktiv.Click
        Try
            IntraSell_DLL.FunctionsVars.SetVarValueBool("WEBORDER_MOBILE_KASSA_AKTIV", CheckBoxMobileKassaAktiv.Checked)
            MobileKassaAktiveren(CheckBoxMobileKassaAktiv.Checked)
        Catch ex As Exception
            IntraSell_DLL.ModuleMessages.HandleAppError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The restaurant id is read from the unsuffixed key, which the Save button writes only in the
    ''' main instance. An existing API_mandant is kept; only an empty one is filled from FIRMA.
    ''' Turning the option off changes nothing beyond the stored variable.
    ''' </summary>
    Sub MobileKassaAktiveren(aktiv As Boolean)
        ' wenn mobile kassa aktiv, dann muessen die settings API und Mandant enthalten sein
        ' und aktiv settingen
        If aktiv Then
            Dim restaurantId = settings.Read("VIP_restaurant_id")
            Dim apiMandant = IntraSell_DLL.FunctionsVars.VarValue("FIRMA")
            If String.IsNullOrEmpty(restaurantId) Then
                IntraSell_DLL.ModuleMessages.UserMessagePopUp("Deine Firma in Weborder anlegen", "Zuerst einen Account in Weborder.pro erstellen mit dem Button 'Firma anlegen'", MsgBoxStyle.Information)
            Else
                Dim settingApiMandant = settings.Read("API_mandant")
                If String.IsNullOrEmpty(settingApiMandant) Then
                    settings.Write("API_mandant", apiMandant)
                End If
                ' CheckBox für API akvitieren
                IntraSell_DLL.FunctionsVars.SetVarValueBool("IntraSell API_autostart", True)

            End If
        Else

        End If
    End Sub

    Private Sub ButtonWebOrderQRCode_Click(sender As Object, e As EventArgs) Handles ButtonWebOrderQRCode.Click
        Try
            ' Deleting the hide flag makes ShowInfo open the connect form again before the
            ' cash-desk page opens.
            IntraSell_DLL.FunctionsVars.DeleteVar("WEBORDER_HIDE_INFO")
            ShowInfo()
            Dim url = GetWebOrderKassaAddresse()
            Process.Start(url)
        Catch ex As Exception
            IntraSell_DLL.ModuleMessages.HandleAppError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A missing WEBORDER_HIDE_INFO counts as False, so the connect form is shown until that
    ''' variable is stored as True.
    ''' </summary>
    Sub ShowInfo()
        Dim hideinfo As Boolean = False
        If IntraSell_DLL.FunctionsVars.ExistsVarValue("WEBORDER_HIDE_INFO") Then
            hideinfo = IntraSell_DLL.FunctionsVars.VarValueBool("WEBORDER_HIDE_INFO")
        End If
        If Not hideinfo Then
            FormVerbindeKassaMobile.Show()
            FormVerbindeKassaMobile.Focus()
        End If

    End Sub
End Class
