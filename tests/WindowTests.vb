Imports IntraSell_DLL

Public Class WindowTests
    ''' <summary>
    ''' Settings are read straight from storage, so each test checks what was saved and not only
    ''' what the window shows.
    ''' </summary>
    Private ReadOnly settings As New ClassSettings

    <Fact>
    Public Sub SpeichernStoresSettingsAndReloads()
        Try
            ' Only the restaurant id changes; the folder and API URL must be saved from their text
            ' boxes unchanged.
            Ui(Sub() Main.TextBoxRestaurantId.Text = "pizzeria-neu")
            UserClick(Main.ButtonSave)
            Assert.Equal("pizzeria-neu", settings.Read("VIP_restaurant_id"))
            Assert.Equal(Ui(Function() Main.TextBoxFolderIn.Text), settings.Read("VIP_in"))
            Assert.Equal(Ui(Function() Main.TextBoxAPIURL.Text), settings.Read("VIP_api_url"))
            ' After saving, the order address is rebuilt from the new id.
            Assert.Equal("http://localhost:4200/order/pizzeria-neu", Ui(Function() Main.TextBoxWebOrderURL.Text))
        Finally
            ' The mandant is put back and saved again in Finally, so later tests see the original
            ' id.
            Ui(Sub() Main.TextBoxRestaurantId.Text = Mandant)
            UserClick(Main.ButtonSave)
        End Try
    End Sub

    <Fact>
    Public Sub AktivStartsAndStopsTimerAndSubscriptions()
        ' The till peer listens on the pong topic; it is created up front so it can check both the
        ' unanswered ping and the answered one.
        Dim till As New Peer(Mandant & "/invoice/pong")
        Try
            ' Unticking Aktiv clears the flag in both the settings file and the variables, and
            ' stops the import timer.
            UserClick(Main.CheckBoxAktiv)
            Assert.False(settings.ReadBoolean("VIPORDER_AKTIV"))
            Assert.False(FunctionsVars.VarValueBool("VIPORDER_AKTIV"))
            Assert.False(Ui(Function() Main.TimerDownloadOrders.Enabled))
            till.Publish(Mandant & "/invoice/ping", "")
            ' With the subscriptions stopped, no OK reply may be heard during the short wait.
            Assert.Null(till.Hears("OK", 3))
        Finally
            UserClick(Main.CheckBoxAktiv)
        End Try
        ' Instance 2 unticks its own flag, not the main instance's
        Ui(Sub() Main.InstanzNr = "2")
        Try
            UserClick(Main.CheckBoxAktiv)
            Assert.False(settings.ReadBoolean("VIPORDER_AKTIV2"))
            Assert.True(settings.ReadBoolean("VIPORDER_AKTIV"))
        Finally
            ' InstanzNr is reset before ticking again, so this click runs as the main instance and
            ' the last checks find its flag, autostart and timer back on and the ping answered.
            Ui(Sub() Main.InstanzNr = "")
            UserClick(Main.CheckBoxAktiv)
        End Try
        Assert.True(settings.ReadBoolean("VIPORDER_AKTIV") AndAlso FunctionsVars.VarValueBool("VIP Order_autostart"))
        Assert.True(Ui(Function() Main.TimerDownloadOrders.Enabled))
        till.Publish(Mandant & "/invoice/ping", "")
        Assert.NotNull(till.Hears("OK"))
    End Sub

    <Fact>
    Public Sub TestsystemSwitchesBaseUrl()
        Try
            ' Unticking the test system stores VIP_is_test as false and switches the client base
            ' URL to the live address, and the order URL follows it.
            UserClick(Main.CheckBoxTestSystem)
            Assert.False(settings.ReadBoolean("VIP_is_test"))
            Assert.Equal("https://weborder.pro", VIPSync.VIPCLient.BASE_URL)
            Assert.Equal("https://weborder.pro/order/" & Mandant, Ui(Function() Main.TextBoxWebOrderURL.Text))
        Finally
            ' Ticking again in Finally brings back the local base URL checked below.
            UserClick(Main.CheckBoxTestSystem)
        End Try
        Assert.True(settings.ReadBoolean("VIP_is_test"))
        Assert.Equal("http://localhost:4200", VIPSync.VIPCLient.BASE_URL)
    End Sub

    <Fact>
    Public Sub VisitWindowSendsTextToVisitor()
        ' The visitor peer listens on its own topic under visits, named after its id b-15.
        Dim visitor As New Peer(Mandant & "/visits/b-15")
        ' Announcing the visitor id on the visits topic opens a visit window bound to that id.
        visitor.Publish(Mandant & "/visits", "{""besucherId"":""b-15""}")
        Dim visit = OpenForm(Of VIPSync.InfoWeborderVisit)(Function(f) f.Visible AndAlso f.BesucherId = "b-15")
        Assert.NotNull(visit)
        Ui(Sub() visit.TextBox1.Text = "Hallo b-15")
        UserClick(visit.ButtonSendeHallo)
        ' The text typed into the window is sent to the visitor's topic.
        Assert.NotNull(visitor.Hears("Hallo b-15"))

        ' The test button opens a visit window for the fixed visitor id "123-456".
        UserClick(Main.ButtonTest)
        Assert.NotNull(OpenForm(Of VIPSync.InfoWeborderVisit)(Function(f) f.Visible AndAlso f.BesucherId = "123-456"))
        UserClick(Main.InfoWeborderTextAendern)
        ' Changing the info text shows the default instance of the visit form.
        Assert.True(Ui(Function() VIPSync.My.MyProject.Forms.InfoWeborderVisit.Visible))
    End Sub

    <Fact>
    Public Sub MobileKassaAndItsQrWindow()
        Try
            ' Ticking the mobile till sets its variable, stores the company name under API_mandant
            ' and turns on the API autostart.
            UserClick(Main.CheckBoxMobileKassaAktiv)
            Assert.True(FunctionsVars.VarValueBool("WEBORDER_MOBILE_KASSA_AKTIV"))
            Assert.Equal("Pizzeria Test", settings.Read("API_mandant"))
            Assert.True(FunctionsVars.VarValueBool("IntraSell API_autostart"))
        Finally
            UserClick(Main.CheckBoxMobileKassaAktiv)
        End Try

        Dim key = FunctionsVars.VarValue("WEBORDER_KEY")
        ' The till address appends the stored WEBORDER_KEY as a query value, e.g. base plus
        ' "/kassa/" plus Mandant plus "?key=" plus the key.
        Assert.Equal("http://localhost:4200/kassa/" & Mandant & "?key=" & key, Ui(Function() VIPSync.ModuleWeborder.GetWebOrderKassaAddresse()))
        ' The hide flag is set first, so the test can show that opening the QR window removes the
        ' variable entirely.
        FunctionsVars.SetVarValueBool("WEBORDER_HIDE_INFO", True)
        UserClick(Main.ButtonWebOrderQRCode)
        Dim qr = OpenForm(Of VIPSync.FormVerbindeKassaMobile)(Function(f) f.Visible)
        Assert.NotNull(qr)
        Assert.False(FunctionsVars.ExistsVarValue("WEBORDER_HIDE_INFO"))

        ' Ticking hide in the QR window stores the flag and disposes the window.
        UserClick(qr.CheckBoxHide)
        Assert.True(FunctionsVars.VarValueBool("WEBORDER_HIDE_INFO"))
        Assert.True(Ui(Function() qr.IsDisposed))
        UserClick(Main.ButtonWebOrderQRCode)
    End Sub

    <Fact>
    Public Sub SecondInstanceStartedRefreshedAndDeleted()
        ' Creating a second instance writes VIPSync2.Plugin with "#2" names and opens a window
        ' whose title ends in "Instanz Nr 2".
        UserClick(Main.ButtonZweiteInstanz)
        Dim plugin = IO.File.ReadAllText("VIPSync2.Plugin")
        Assert.Contains("VIP Sync #2", plugin)
        Assert.Contains("Web Order weborder.pro #2", plugin)
        Dim second = OpenForm(Of Form)(Function(f) f.Text.EndsWith("Instanz Nr 2"))
        Assert.NotNull(second)
        ' The second window is disposed so it does not stay open for other tests.
        Ui(Sub() second.Dispose())

        ' A stale VIPSync2.exe is written first, so the update step can be shown to replace it
        ' with a byte-for-byte copy of VIPSync.exe.
        IO.File.WriteAllText("VIPSync2.exe", "old")
        Ui(Sub() Main.BeiNeuerVersionExeUeberschreieben())
        Assert.Equal(IO.File.ReadAllBytes("VIPSync.exe"), IO.File.ReadAllBytes("VIPSync2.exe"))

        ' Deleting the second instance removes both its exe and its plugin file.
        UserClick(Main.ButtonZweiteInstanzLoeschen)
        Assert.False(IO.File.Exists("VIPSync2.exe") OrElse IO.File.Exists("VIPSync2.Plugin"))
    End Sub

    <Fact>
    Public Sub CloseButtonMinimisesAndClosingAsksFirst()
        Dim schliessen = Ui(Function() Main.Controls.OfType(Of Button).First(Function(b) b.Text = "Schließen"))
        UserClick(schliessen)
        ' The Schließen button only minimises the window, which is then restored to normal.
        Assert.True(WaitFor(Function() Ui(Function() Main.WindowState = FormWindowState.Minimized), 5))
        Ui(Sub() Main.WindowState = FormWindowState.Normal)

        ' Close is queued because it opens a confirmation dialog; answering No cancels the close,
        ' so the main window stays visible and is not disposed.
        UiLater(Sub() Main.Close())
        Answer(DialogResult.No)
        Assert.True(WaitFor(Function() Ui(Function() Application.OpenForms.Cast(Of Form).All(Function(f) Not f.Modal))))
        Assert.True(Ui(Function() Main.Visible AndAlso Not Main.IsDisposed))
    End Sub
End Class
