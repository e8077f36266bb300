Imports System.ComponentModel
Imports System.IO
Imports IntraSell_DLL
Imports IntraSell_MQTT
Imports IntraSell_Net_Base
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public Class FormVIP

    Inherits AbstractForm
    Private settings As New ClassSettings
    Private isell As New IntraSellConn

    Private BASE_URL = BASE_URL_LIVE
    Const BASE_URL_TEST = "http://localhost:4200"
    Const BASE_URL_LIVE = "https://weborder.pro"

    Friend Shared MSG As String

    Private orderProcessor As OrderProcessor

    Private ReadOnly importAuftragListener As New ImportAuftragListener
    Private ReadOnly exportAuftragListener As New ExportAuftragListener

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Property InstanzNr As String

    Public Function GetWebOrderBaseAdresse() As String
        ' The test checkbox wins over whatever BASE_URL holds.
        If CheckBoxTestSystem.Checked Then
            Return BASE_URL_TEST
        Else
            Return BASE_URL
        End If
    End Function

    Public Function GetWebOrderAdresse() As String
        Return GetWebOrderBaseAdresse() + "/order/" + Me.GetMandant()
    End Function

    ''' <summary>
    ''' The key is suffixed with InstanzNr, e.g. "VIP_restaurant_id2" for instance 2 and plain
    ''' "VIP_restaurant_id" for the main one. A missing or empty value falls back to the "Firma"
    ''' variable, and to "Test" if that is unset.
    ''' </summary>
    Public Function GetMandant() As String
        Dim RestaurantId As String = ""

        If settings.Read("VIP_restaurant_id" + InstanzNr) IsNot Nothing Then
            RestaurantId = settings.Read("VIP_restaurant_id" + InstanzNr).ToString()
        End If
        If RestaurantId = "" Then
            RestaurantId = VarValue_Default("Firma", "Test")
        End If
        Return RestaurantId
    End Function

    ''' <summary>
    ''' Settings are re-created so values written by Save or the Aktiv box are read fresh. This also
    ''' reconfigures all three MQTT subscribers for the current restaurant id.
    ''' </summary>
    Private Sub Lade()
        Try
            settings = New ClassSettings

            Dim RestaurantId = GetMandant()
            TextBoxRestaurantId.Text = RestaurantId

            TextBoxWebOrderURL.Text = GetWebOrderAdresse()

            Dim ordnerIn = settings.Read("VIP_in")
            If ordnerIn IsNot Nothing Then
                Directory.CreateDirectory(ordnerIn)
            End If

            TimerDownloadOrders.Enabled = settings.ReadBoolean("VIPORDER_AKTIV" + InstanzNr)

            ' If the boolean setting cannot be read, the variable value is used instead, with a
            ' default of "false".
            Dim isAktiv = False
            Try
                isAktiv = settings.ReadBoolean("VIPORDER_AKTIV" + InstanzNr)
            Catch ex As Exception
                Log(ex)
                isAktiv = VarValue_Default("VIPORDER_AKTIV" + InstanzNr, "false")
            End Try

            CheckBoxAktiv.Checked = isAktiv
            Me.TimerDownloadOrders.Enabled = isAktiv

            ' Topics are built from the restaurant id, e.g. "pizza1/orders/new". When inactive,
            ' the subscribers get no topic.
            If isAktiv Then
                Me.UcMqttSubscriber1.Konfiguriere("VIPSync", RestaurantId, RestaurantId + "/orders/new")
                Me.UcMqttSubscriberHomepageVisits.Konfiguriere("VIPSyncVisits", RestaurantId, RestaurantId + "/visits")
                Me.UcMqttSubscriberKuechenDisplay.Konfiguriere("VIPSyncOrderKueche", RestaurantId, RestaurantId + "/orders-kueche")
            Else
                Me.UcMqttSubscriber1.Konfiguriere("VIPSync", RestaurantId, Nothing)
                Me.UcMqttSubscriberHomepageVisits.Konfiguriere("VIPSyncVisits", RestaurantId, Nothing)
                Me.UcMqttSubscriberKuechenDisplay.Konfiguriere("VIPSyncOrderKueche", RestaurantId, Nothing)
            End If

            AddHandler exportAuftragListener.KuechenAuftragErstellt, AddressOf Me.KuechenAuftragErstellt
        Catch ex As Exception
            HandleAppError(ex)
        End Try
    End Sub

    Private Sub FormVIP_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try

            ' InstanzNr must be resolved before the OrderProcessor is built and before any
            ' per-instance key is read. An empty string means the main instance.
            InstanzNr = ZweiteInstanz.ResolveInstanzNr()
            orderProcessor = New OrderProcessor(InstanzNr)

            ' Only the main instance refreshes the copied exes and inits the order listeners.
            If InstanzNr = "" Then
                BeiNeuerVersionExeUeberschreieben()
            End If
            If Not InstanzNr = "" Then
                Me.Text += " Instanz Nr " + InstanzNr
            End If
            LabelInstanzNr.Text = InstanzNr

            Me.ParentBindingNavigator.Visible = False

            AddHandler Me.ButtonSchliessen.Click, AddressOf ButtonSchliessen_Click

            IntraSell_DLL.ModuleLog.Init("VIPOrder.log")
            AddHandler IntraSell_DLL.ModuleLog.LogEvent, AddressOf PushLog
            Log("VIPSync: FormVIP_Load START")

            isell.Init(settings.Read("intrasell_daten_2_ConnectionString"))

            ' Missing or empty falls back to the live URL. Stored URLs containing the old host are
            ' rewritten to weborder.pro before they are shown.
            BASE_URL = settings.Read("VIP_api_url")

            If BASE_URL Is Nothing Or BASE_URL = "" Then
                BASE_URL = BASE_URL_LIVE
            End If
            BASE_URL = BASE_URL.Replace("legacy-shop.example", "weborder.pro")
            TextBoxAPIURL.Text = BASE_URL

            TextBoxEmail.Text = VarValue_Default("Firma_Email", "office@...")

            If settings.Read("VIP_in") <> "" Then
                TextBoxFolderIn.Text = settings.Read("VIP_in")
            End If
            If ExistsVarValue("WEBORDER_LOGO_FILENAME" + InstanzNr) Then
                PictureBoxLogo.ImageLocation = VarValue("WEBORDER_LOGO_FILENAME" + InstanzNr)
            End If

            Lade()

            If InstanzNr = "" Then
                importAuftragListener.Init()

                exportAuftragListener.Init(InstanzNr)
            End If

            AddHandler ModuleArtikel.ArtikelStammdatenGeaendert, AddressOf Me.UploadProducts

        Catch ex As Exception
            HandleAppError(ex)
        End Try
    End Sub

    Private Sub Browser_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.Closing
        ' Any answer other than Yes cancels the close, so the form can only be closed on an
        ' explicit confirmation.
        If MsgBox("Die Weborder.pro Schnittstelle wird somit beendet, es werden keine Orders importiert. Sicher?", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then
            e.Cancel = True
        End If
    End Sub

    Private Sub ButtonSave_Click(sender As Object, e As EventArgs) Handles ButtonSave.Click
        Try

            Dim set1 As New ClassSettings
            set1.Write("VIP_in", Me.TextBoxFolderIn.Text)
            set1.Write("VIP_restaurant_id" + InstanzNr, Me.TextBoxRestaurantId.Text)
            set1.Write("VIP_api_url", Me.TextBoxAPIURL.Text)

            Lade()

        Catch ex2 As Exception
            Log(ex2)
            MsgBox(ex2.Message)
        End Try

    End Sub

    ''' <summary>
    ''' The log box is capped near 10000 characters. For example, with 10500 characters and a
    ''' 200-character line, the last 9800 are kept and the line is appended, giving 10000.
    ''' </summary>
    Public Sub PushLog(logline As String)
        txtLog.Invoke(Sub()
                          If txtLog.Text.Length > 10000 Then
                              txtLog.Text = Strings.Right(txtLog.Text, 10000 - logline.Length)
                          End If
                          txtLog.AppendText(logline)
                      End Sub)
    End Sub

    Private Sub ButtonGetOrders_Click(sender As Object, e As EventArgs) Handles ButtonGetOrders.Click
        Try

            ' For day D the window runs from D-3 to D+1.
            Dim DateVon As Date = Date.Today.AddDays(-3)
            Dim DateBis As Date = Date.Today.AddDays(1)

            Dim tmpInDir As String = settings.Read("VIP_in")

            Dim resp = VIPCLient.GetOrders(DateVon, DateBis, GetMandant(), tmpInDir)
            textBoxRequest.Text = resp.Request
            textBoxResponse.Text = resp.Response

        Catch ex As Exception
            HandleAppError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The DB connection is re-initialised before export. The CSV is also written to products.csv
    ''' in the working directory. The URL is only opened if the export and post did not throw.
    ''' </summary>
    Private Sub UploadProductsOpenUrl(url)

        Try
            isell.Init(settings.Read("intrasell_daten_2_ConnectionString"))


            Dim csv = IntraSell_Net_Base.ExportArtikel.ExportArtikelCSV()

            IO.File.WriteAllText("products.csv", csv, System.Text.Encoding.UTF8)

            Dim resp = VIPCLient.PostProductsCSV(GetMandant(), csv)
            textBoxRequest.Text = resp.Request
            textBoxResponse.Text = resp.Response

            System.Diagnostics.Process.Start(url)

        Catch ex As Exception
            HandleAppError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The hint appears at most once per form lifetime, since the flag is never reset.
    ''' </summary>
    Friend Sub UploadProducts()
        If Not hintUploadShown Then

            Dim achtung = New Achtung
            achtung.ShowMessage("Export", "Artikeldaten wurden geändert! Exporteren nach weborder.pro?", New Aktion With {
                .ButtonText = "Exportieren"
            })
            achtung.Show()
            AddHandler achtung.OnAktion, AddressOf AchtungExport
        End If
        hintUploadShown = True

    End Sub

    Dim hintUploadShown = False

    Dim refInfo As InfoWeborderVisit
    Private Sub AchtungExport()
        Dim url = GetWebOrderBaseAdresse() + "/be/restaurant-edit/" + GetMandant()
        UploadProductsOpenUrl(url)
    End Sub

    Dim achtung As New Achtung
    Private Sub ButtonUploadProducts_Click(sender As Object, e As EventArgs) Handles ButtonUploadProducts.Click
        Dim url = GetWebOrderBaseAdresse() + "/be/restaurant-menu-csv/" + GetMandant() + "?transformCSV=true"
        UploadProductsOpenUrl(url)
    End Sub

    Private Sub ButtonFlyer_Click(sender As Object, e As EventArgs) Handles ButtonFlyer.Click
        Dim url = GetWebOrderBaseAdresse() + "/flyer/" + GetMandant() + "?transformCSV=true"
        UploadProductsOpenUrl(url)
    End Sub

    Private Sub ButtonGetProductsCSV_Click(sender As Object, e As EventArgs) Handles ButtonGetProductsCSV.Click
        Try
            isell.Init(settings.Read("intrasell_daten_2_ConnectionString"))

            Dim csv As String = Nothing
            Dim resp = VIPCLient.GetProductsCSV(GetMandant(), csv)
            textBoxRequest.Text = resp.Request
            ' This shows the csv variable, not resp.Response.
            textBoxResponse.Text = csv

            tabControl1.SelectedTab = TabPageDebug
        Catch ex As Exception
            HandleAppError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the other links, this takes the id straight from the setting, without GetMandant's
    ''' fallback to Firma.
    ''' </summary>
    Private Sub ButtonGetProductsActive_Click(sender As Object, e As EventArgs) Handles ButtonGetProductsActive.Click
        Try
            Dim RestaurantId = settings.Read("VIP_restaurant_id" + InstanzNr)
            Dim url = $"{BASE_URL}/be/restaurant-edit/{RestaurantId}"
            System.Diagnostics.Process.Start(url)

        Catch ex As Exception
            HandleAppError(ex)
        End Try
    End Sub

    Private Sub ButtonCreateRestaurant_Click(sender As Object, e As EventArgs) Handles ButtonCreateRestaurant.Click
        Try
            isell.Init(settings.Read("intrasell_daten_2_ConnectionString"))

            Dim resp = VIPCLient.CreateOrUpdateRestaurant(GetMandant())
            textBoxRequest.Text = resp.Request
            textBoxResponse.Text = resp.Response

            Dim url = GetWebOrderBaseAdresse() + "/be/restaurant-edit/" + GetMandant()
            System.Diagnostics.Process.Start(url)
        Catch ex As Exception
            HandleAppError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A cancelled dialog leaves an empty file name, which fails the Exists check, so nothing is
    ''' stored.
    ''' </summary>
    Private Sub ButtonLogoUpload_Click(sender As Object, e As EventArgs) Handles ButtonLogoUpload.Click
        Try
            Dim logofile As FileDialog
            logofile = New OpenFileDialog
            logofile.ShowDialog()

            Dim filename = logofile.FileName
            If IO.File.Exists(filename) Then
                PictureBoxLogo.ImageLocation = filename
                ' The logo path is stored per instance. Answering Yes then runs the same
                ' create/update as the button.
                SetVarValue("WEBORDER_LOGO_FILENAME" + InstanzNr, filename)
                If (MsgBox("Jetzt Online aktivieren?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes) Then
                    ButtonCreateRestaurant_Click(Nothing, Nothing)
                End If
            End If
        Catch ex As Exception
            Log(ex)
            HandleAppError(ex)
        End Try

    End Sub

    ''' <summary>
    ''' The unsuffixed VIPORDER_AKTIV is written by every instance, so the last one clicked sets it.
    ''' VIP_aktiv is only ever written as True here.
    ''' </summary>
    Private Sub CheckBoxAktiv_Click(sender As Object, e As EventArgs) Handles CheckBoxAktiv.Click
        Try
            If CheckBoxAktiv.Checked Then
                settings.Write("VIP_aktiv", CheckBoxAktiv.Checked)
            End If
            SetVarValue("VIPORDER_AKTIV" + InstanzNr, CheckBoxAktiv.Checked)
            settings.Write("VIPORDER_AKTIV", CheckBoxAktiv.Checked)
            settings.Write("VIPORDER_AKTIV" + InstanzNr, CheckBoxAktiv.Checked)
            SetVarValue("VIP Order_autostart", CheckBoxAktiv.Checked)
            SetVarValue("Web Order weborder.pro_autostart", CheckBoxAktiv.Checked)

        Catch ex As Exception
            HandleAppError(ex)
        End Try

    End Sub

    Private Sub CheckBoxAktiv_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxAktiv.CheckedChanged
        Try

            ' This reads the stored setting, not the box state.
            TimerDownloadOrders.Enabled = settings.Read("VIPORDER_AKTIV" + InstanzNr)

        Catch ex As Exception
            HandleAppError(ex)
        End Try
    End Sub

    Private Sub TimerDownloadOrders_Tick(sender As Object, e As EventArgs) Handles TimerDownloadOrders.Tick
        Try

            DownloadOrders()
            ' DownloadOrders returns as soon as the thread starts, so this shows MSG as it stands
            ' at that moment. MSG is shared by all FormVIP objects.
            LabelMessages.Text = MSG
        Catch ex As Exception
            HandleAppError(ex, , True)
        End Try
    End Sub

    ''' <summary>
    ''' Each call starts its own thread, and both the timer and the new-order MQTT message call
    ''' this, so imports can overlap. The Try here only covers creating and starting the thread.
    ''' </summary>
    Private Sub DownloadOrders()
        Try
            Dim thread As System.Threading.Thread = New System.Threading.Thread(Sub()
                                                                                Dim resp = orderProcessor.OrdersImport()
                                                                                ' The import runs off the UI thread, so the debug
                                                                                ' boxes are only written through Invoke.
                                                                                Invoke(Sub()
                                                                                           If (Not resp Is Nothing) Then
                                                                                               textBoxRequest.Text = resp.Request
                                                                                               textBoxResponse.Text = resp.Response
                                                                                           End If
                                                                                       End Sub)
                                                                            End Sub)
            thread.Start()
        Catch ex As Exception
            HandleAppError(ex, , True)
        End Try
    End Sub

    Private Sub ButtonWebOrder1_Click(sender As Object, e As EventArgs) Handles ButtonWebOrder1.Click
        Try
            System.Diagnostics.Process.Start(GetWebOrderAdresse())
        Catch ex As Exception
            HandleAppError(ex, , True)
        End Try

    End Sub

    ''' <summary>
    ''' The close button only minimizes, so importing continues. A real close goes through the
    ''' confirmation.
    ''' </summary>
    Private Sub ButtonSchliessen_Click(sender As Object, e As EventArgs)
        Me.WindowState = FormWindowState.Minimized
    End Sub

    Private Sub ButtonOrderConfirm_Click(sender As Object, e As EventArgs) Handles ButtonOrderConfirm.Click
        Try

            Dim OrderKey As String = InputBox("VIP OrderKey", , "_VXU2ZT")

            PopUp.ShowPopUp("VIP", "VIP:orderid:" + OrderKey, "AU", 4, "Zustellung", PictureBoxLogo.Image)

        Catch ex As Exception
            Log(ex)
            HandleAppError(ex)
        End Try
    End Sub

    Private Sub ButtonZweiteInstanz_Click(sender As Object, e As EventArgs) Handles ButtonZweiteInstanz.Click

        Konfigurereinstanz("2")

    End Sub

    Private Sub ButtonDritteInstanz_Click(sender As Object, e As EventArgs) Handles ButtonDritteInstanz.Click
        Konfigurereinstanz("3")
    End Sub

    ''' <summary>
    ''' For nr "2" this writes VIPSync2.Plugin with titles "VIP Sync #2" and "Web Order weborder.pro
    ''' #2", and replaces VIPSync2.exe with a copy of VIPSync.exe. Opening is attempted even if
    ''' copying failed.
    ''' </summary>
    Public Sub Konfigurereinstanz(nr As String)

        Dim filename As String = "VIPSync" + nr + ".exe"
        Try
            Dim template = IO.File.ReadAllText("VIPSync.Plugin")
            template = template.Replace("VIP Sync", "VIP Sync #" + nr)
            template = template.Replace("Web Order weborder.pro", "Web Order weborder.pro #" + nr)
            IO.File.WriteAllText("VIPSync" + nr + ".Plugin", template)
            ' File.Delete does not throw on a missing file, so a first-time setup works.
            IO.File.Delete(filename)
            IO.File.Copy("VIPSync.exe", filename)
        Catch ex As Exception
            Log(ex)
            MsgBox(ex.Message)
        End Try


        Try

            ZweiteInstanz.OpenPluginForm(filename, "VIPSync.FormVIP", nr)

        Catch ex As Exception
            Log(ex)
            HandleAppError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only copies that already exist are refreshed, so deleted instances stay deleted.
    ''' </summary>
    Public Sub BeiNeuerVersionExeUeberschreieben()

        Try
            If IO.File.Exists("VIPSync2.exe") Then
                IO.File.Delete("VIPSync2.exe")
                IO.File.Copy("VIPSync.exe", "VIPSync2.exe")
            End If
            If IO.File.Exists("VIPSync3.exe") Then
                IO.File.Delete("VIPSync3.exe")
                IO.File.Copy("VIPSync.exe", "VIPSync3.exe")
            End If
        Catch ex As Exception
            HandleAppError(ex, , True)
        End Try

    End Sub

    Private Sub ButtonZweiteInstanzLoeschen_Click(sender As Object, e As EventArgs) Handles ButtonZweiteInstanzLoeschen.Click
        Try
            IO.File.Delete("VIPSync2.Plugin")
            IO.File.Delete("VIPSync2.exe")
        Catch ex As Exception
            Log(ex)
            HandleAppError(ex)
        End Try
    End Sub


    Private Sub ButtonDritteInstanzLoeschen_Click(sender As Object, e As EventArgs) Handles ButtonDritteInstanzLoeschen.Click
        Try
            IO.File.Delete("VIPSync3.Plugin")
            IO.File.Delete("VIPSync3.exe")
        Catch ex As Exception
            Log(ex)
            HandleAppError(ex)
        End Try
    End Sub

    Private Sub UcMqttSubscriber1_NewOrderDetected(payload As String) Handles UcMqttSubscriber1.NewCommandDetected

        DownloadOrders()

    End Sub

    Private Sub UcMqttSubscriberHomepageVisits_NewCommandDetected(payload As String) Handles UcMqttSubscriberHomepageVisits.NewCommandDetected
        Try
            Invoke(Sub()
                       ' A single visit window is reused. Its FormClosing handler clears the
                       ' reference so the next message builds a new one.
                       If refInfo Is Nothing Then
                           refInfo = New InfoWeborderVisit
                           AddHandler refInfo.FormClosing, AddressOf refInfo_FormClosing

                       End If
                       ' The payload must be a JSON object with besucherId. Json.NET also accepts
                       ' the unquoted key sent by the test button.
                       Dim test1 As JObject = JsonConvert.DeserializeObject(payload)
                       refInfo.BesucherId = test1("besucherId")
                       refInfo.Mandant = Me.GetMandant()
                       refInfo.Show()
                       refInfo.BringToFront()
                       refInfo = InfoWeborderVisit

                   End Sub)
        Catch ex As Exception
            HandleAppError(ex, , True)
        End Try

    End Sub

    Private Sub UcMqttSubscriberKuechenDisplay_NewCommandDetected(orderAsJSONString As String) Handles UcMqttSubscriberKuechenDisplay.NewCommandDetected
        Try
            ' The payload carries intraSellVorgangTyp, intraSellVorgangNummer and status. The
            ' fetch command is requested before the notice is shown.
            Dim test1 As JObject = JsonConvert.DeserializeObject(orderAsJSONString)
            Dim tmpintraSellVorgangTyp = test1("intraSellVorgangTyp")
            Dim intraSellVorgangNummer = test1("intraSellVorgangNummer")
            Dim status = test1("status")

            Dim cmd As New IntraSellVorgangCommand With {
                .Typ = tmpintraSellVorgangTyp,
                .Nummer = intraSellVorgangNummer
            }
            cmd.command = IntraSellCommands.fetchCommand
            ModuleGlobal.RequestCommand(cmd)

            Invoke(Sub()
                       ' The field is replaced on each message, so it refers only to the latest
                       ' notice.
                       achtung = New Achtung

                       Dim meldung As String = $"Küchen Auftrag {tmpintraSellVorgangTyp}-{intraSellVorgangNummer} wurde als {status} gemeldet."
                       achtung.Show()

                       achtung.ShowMessage("Küchen Auftrag is fertig!", meldung, Nothing)

                   End Sub)
        Catch ex As Exception
            HandleAppError(ex, , True)
        End Try
    End Sub

    Private Sub refInfo_FormClosing(sender As Object, e As FormClosingEventArgs)
        refInfo = Nothing
    End Sub

    ''' <summary>
    ''' Unchecking sets the live constant, not the URL read from settings, and Lade then rebuilds
    ''' the links.
    ''' </summary>
    Private Sub CheckBoxTestSystem_Click(sender As Object, e As EventArgs) Handles CheckBoxTestSystem.Click
        Try
            If CheckBoxTestSystem.Checked Then
                BASE_URL = BASE_URL_TEST
            Else
                BASE_URL = BASE_URL_LIVE
            End If
            Lade()
        Catch ex As Exception
            HandleAppError(ex)
        End Try
    End Sub


    Private Sub ButtonTest_Click(sender As Object, e As EventArgs) Handles ButtonTest.Click
        UcMqttSubscriberHomepageVisits_NewCommandDetected("{besucherId:""123-456""}")
    End Sub

    Private Sub ButtonKüchendisplay_Click(sender As Object, e As EventArgs) Handles ButtonKüchendisplay.Click
        Try
            Dim url = GetWebOrderBaseAdresse() + "/be/kuechen-display/" + GetMandant()
            System.Diagnostics.Process.Start(url)

        Catch ex As Exception
            HandleAppError(ex)
        End Try
    End Sub

    Private Sub KuechenAuftragErstellt(ByVal cmd As IntraSellVorgangCommand)
        Try
            ' This publishes on the same "<id>/orders-kueche" topic the kitchen subscriber is
            ' configured with in Lade.
            UcMqttSubscriberKuechenDisplay.SendMessage(GetMandant() + "/orders-kueche", cmd.ToString())
        Catch ex As Exception
            HandleAppError(ex)
        End Try

    End Sub

End Class
