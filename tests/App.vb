Imports System.Net
Imports System.Text
Imports System.Threading
Imports MySql.Data.MySqlClient
Imports Newtonsoft.Json.Linq
Imports uPLibrary.Networking.M2Mqtt

''' <summary>
''' The program as it runs: the default FormVIP on a UI thread of its own, started by
''' Application.Run, with the sample host settings (Aktiv, test system). The other ends of its
''' jobs: the document service, the broker and the host's database.
''' </summary>
Public Module App
    Public Const Mandant = "pizzeria-test"
    Public Const Service = "http://127.0.0.1:4200/vip/"
    Private form As VIPSync.FormVIP
    Private ReadOnly shown As New ManualResetEvent(False)

    ''' <summary>
    ''' Reading Main is what starts the program: the first caller turns VIPORDER_AKTIV on, starts
    ''' the form on its own UI thread and waits for it, and every later caller gets the same form.
    ''' The lock makes concurrent first callers wait, so only one UI thread and one form are
    ''' created.
    ''' </summary>
    Public ReadOnly Property Main As VIPSync.FormVIP
        Get
            SyncLock shown
                If form Is Nothing Then
                    ' The setting is written before the form is created, so the form already sees
                    ' it as on.
                    Call New IntraSell_DLL.ClassSettings().WriteBoolean("VIPORDER_AKTIV", True)
                    ' A background thread, so the test process can end while Application.Run is
                    ' still pumping messages.
                    Dim ui As New Thread(Sub()
                                             form = VIPSync.My.MyProject.Forms.FormVIP
                                             AddHandler form.Shown, Sub() shown.Set()
                                             Application.Run(form)
                                         End Sub) With {.IsBackground = True}
                    ' Windows Forms needs a single-threaded apartment on the thread that runs its
                    ' message loop.
                    ui.SetApartmentState(ApartmentState.STA)
                    ui.Start()
                    ' Waits for the Shown event, so the handle exists for Invoke and BeginInvoke.
                    ' After 60 s it returns anyway, and the form may not be shown yet.
                    shown.WaitOne(60000)
                End If
            End SyncLock
            Return form
        End Get
    End Property

    ''' <summary>Runs f on the UI thread, as a click does.</summary>
    Public Function Ui(Of T)(f As Func(Of T)) As T
        ' Invoke blocks until f has run on the UI thread. Its boxed result is converted to T here.
        Return Main.Invoke(f)
    End Function

    Public Sub Ui(a As Action)
        Main.Invoke(a)
    End Sub

    ''' <summary>Runs a click on the UI thread without waiting: for clicks that open a modal box.</summary>
    Public Sub UiLater(a As Action)
        ' BeginInvoke returns at once. The test thread can then call Answer while the UI thread
        ' sits in the modal box's own message loop.
        Main.BeginInvoke(a)
    End Sub

    ''' <summary>A user's click: the tab page that holds the control is selected first.</summary>
    Public Sub UserClick(control As Control)
        ' The whole walk runs on the UI thread, because it reads Parent and changes SelectedTab.
        Ui(Sub()
               Dim page = control.Parent
               While page IsNot Nothing AndAlso TypeOf page IsNot TabPage
                   page = page.Parent
               End While
               ' Assumes that a TabPage's parent is its TabControl. Controls outside any tab page
               ' are clicked as they are.
               If page IsNot Nothing Then CType(page.Parent, TabControl).SelectedTab = page
               ' Control.OnClick is protected, so it is reached through reflection. This works for
               ' any control type, not only buttons.
               GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(control, {EventArgs.Empty})
           End Sub)
    End Sub

    ''' <summary>
    ''' Polls f every 200 ms until it gives a usable value or the time runs out, so tests can wait
    ''' for work done on other threads, the broker or the service.
    ''' </summary>
    Public Function WaitFor(Of T)(f As Func(Of T), Optional seconds As Integer = 20) As T
        Dim until = Now.AddSeconds(seconds)
        Do
            Try
                Dim value = f()
                ' A value counts as found unless it is Nothing or False. WaitFor(Function() n = 1)
                ' keeps polling while the comparison is False, and an exception from f is treated
                ' like not found yet.
                If value IsNot Nothing AndAlso Not value.Equals(False) Then Return value
            Catch ex As Exception
            End Try
            ' On timeout the result is Nothing, which is False for Boolean. Callers assert on it.
            If Now > until Then Return Nothing
            Thread.Sleep(200)
        Loop
    End Function

    Public Function OpenForm(Of T As Form)(Optional where As Func(Of T, Boolean) = Nothing) As T
        ' OpenForms is read on the UI thread, and the last match is the most recently opened form.
        ' The optional where lets a caller skip an older form of the same type.
        Return WaitFor(Function() Ui(Function() Application.OpenForms.OfType(Of T).LastOrDefault(Function(f) where Is Nothing OrElse where(f))))
    End Function

    ''' <summary>Answers the modal box that a click opened (MsgBox, InputBox).</summary>
    Public Sub Answer(result As DialogResult, Optional text As String = Nothing)
        ' The newest modal form is taken to be the box the click opened.
        Dim box = WaitFor(Function() Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal))
        Assert.NotNull(box)
        box.Invoke(Sub()
                       ' An InputBox has one TextBox, which is filled in before the box is closed.
                       If text IsNot Nothing Then box.Controls.OfType(Of TextBox).First().Text = text
                       ' Setting DialogResult on a modal form closes it, and the click's
                       ' ShowDialog returns this result.
                       box.DialogResult = result
                   End Sub)
    End Sub

    ' The document service
    Private Function Client() As WebClient
        ' Each call gets a new client with UTF-8 and the same two headers: Basic authentication
        ' built from the user and password, and a JSON body.
        Dim c As New WebClient With {.Encoding = Encoding.UTF8}
        c.Headers.Add("Authorization:Basic " & Convert.ToBase64String(Encoding.UTF8.GetBytes("Administrator:YOUR_PASSWORD")))
        c.Headers.Add("Content-Type:application/json")
        Return c
    End Function

    Public Function GetDoc(id As String) As JObject
        Try
            ' The id is escaped, because ids such as "order:KEY" or "pizzeria-test:AU5" hold
            ' characters that must not go into the path raw. Any WebException, such as a missing
            ' document, gives Nothing.
            Return JObject.Parse(Client().DownloadString(Service & Uri.EscapeDataString(id)))
        Catch ex As WebException
            Return Nothing
        End Try
    End Function

    Public Sub PutDoc(doc As JObject)
        ' Copies the stored document's _rev, so the upload is made against the current revision. A
        ' new id is sent without one.
        Dim old = GetDoc(doc("_id").ToString)
        If old IsNot Nothing Then doc("_rev") = old("_rev")
        Client().UploadString(Service.TrimEnd("/"c), doc.ToString) ' POST /vip/ is the service's attachment route
    End Sub

    Public Function NewOrder(key As String, Optional restaurantId As String = Mandant) As JObject
        ' An order as the platform sends it. For example, NewOrder("ABC") gives _id "order:ABC",
        ' orderKey "ABC", customer "Max ABC" and one line of product 101 at 9.5, which equals
        ' totalPrice.
        Return JObject.FromObject(New With {._id = "order:" & key, .class = "order", .orderKey = key,
            .restaurantId = restaurantId, .orderDate = Now.ToString("yyyy-MM-ddTHH:mm:ssZ"),
            .paymentMethod = "Bar", .totalPrice = 9.5, .customer = New With {.name = "Max " & key},
            .products = {New With {.id = "101", .name = "Pizza Margherita", .vat = 10, .count = 1, .price = 9.5}}})
    End Function

    ' The host's database
    Public Function Sql(query As String, ParamArray values() As Object) As DataTable
        ' Values bind by position to @p0, @p1 and so on: Sql("... where Woher=@p0", x) binds x to
        ' @p0.
        Dim cmd As New MySqlCommand(query, New MySqlConnection(New IntraSell_DLL.ClassSettings().Read("intrasell_daten_2_ConnectionString")))
        For i = 0 To values.Length - 1
            cmd.Parameters.AddWithValue("@p" & i, values(i))
        Next
        Dim dt As New DataTable
        ' The adapter opens the closed connection for Fill and closes it again.
        Call New MySqlDataAdapter(cmd).Fill(dt)
        Return dt
    End Function

    Public ReadOnly Property OrderFolder As String
        Get
            ' The folder the order files are written to, taken from the host setting VIP_in.
            Return IO.Path.GetFullPath(New IntraSell_DLL.ClassSettings().Read("VIP_in"))
        End Get
    End Property

    Public Function OrderFile(key As String) As String
        ' Waits up to 20 s for a file whose text contains key anywhere. It is a substring match,
        ' so a key that is part of another order's key can find that order's file.
        Return WaitFor(Function() IO.Directory.GetFiles(OrderFolder).FirstOrDefault(Function(f) IO.File.ReadAllText(f).Contains(key)))
    End Function

    ''' <summary>A phone or kitchen display on the broker: what it hears on topic.</summary>
    Public Class Peer
        ''' <summary>
        ''' Each entry is the topic, a space and the message text. It is locked because the handler
        ''' runs on the MQTT reader thread while the tests read it.
        ''' </summary>
        Public ReadOnly Heard As New List(Of String)
        Private ReadOnly mqtt As New MqttClient("localhost")

        Public Sub New(Optional topic As String = Nothing)
            Assert.NotNull(Main) ' the program listens before its peers speak
            ' A client id unique per peer, so two peers never share one session on the broker.
            mqtt.Connect("test-" & Guid.NewGuid.ToString)
            ' The handler is in place before Subscribe, so no message on the topic is missed.
            AddHandler mqtt.MqttMsgPublishReceived, Sub(s, e)
                                                        SyncLock Heard
                                                            Heard.Add(e.Topic & " " & Encoding.UTF8.GetString(e.Message))
                                                        End SyncLock
                                                    End Sub
            ' Without a topic the peer only publishes, as the display and till peers in the tests
            ' do.
            If topic IsNot Nothing Then mqtt.Subscribe({topic}, {1})
        End Sub

        Public Sub Publish(topic As String, text As String)
            mqtt.Publish(topic, Encoding.UTF8.GetBytes(text))
        End Sub

        Public Function Hears(part As String, Optional seconds As Integer = 15) As String
            ' The first entry containing part, waiting up to 15 s by default, or Nothing.
            Return WaitFor(Function()
                               SyncLock Heard
                                   Return Heard.FirstOrDefault(Function(h) h.Contains(part))
                               End SyncLock
                           End Function, seconds)
        End Function
    End Class

    ''' <summary>The commands the program hands to the host.</summary>
    Public Class HostCommands
        Implements IDisposable
        ''' <summary>
        ''' Filled from the host's shared command event, in the order the commands are raised. Tests
        ''' wrap this in Using, so a later test's commands do not land here.
        ''' </summary>
        Public ReadOnly Seen As New List(Of IntraSell_Net_Base.IntraSellCommand)

        Public Sub New()
            AddHandler IntraSell_Net_Base.ModuleGlobal.CommandRequestEvent, AddressOf Add
        End Sub

        Private Sub Add(cmd As IntraSell_Net_Base.IntraSellCommand)
            SyncLock Seen
                Seen.Add(cmd)
            End SyncLock
        End Sub

        Public Function Find(command As IntraSell_Net_Base.IntraSellCommands, typ As String) As IntraSell_Net_Base.IntraSellVorgangCommand
            Return WaitFor(Function()
                               SyncLock Seen
                                   ' OfType also keeps subtypes such as
                                   ' IntraSellVorgangSigniertCommand. The wait is WaitFor's 20 s.
                                   Return Seen.OfType(Of IntraSell_Net_Base.IntraSellVorgangCommand).FirstOrDefault(Function(c) c.command = command AndAlso c.Typ = typ)
                               End SyncLock
                           End Function)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            ' A delegate from AddressOf Add compares equal to the one that was added, so this
            ' removes it.
            RemoveHandler IntraSell_Net_Base.ModuleGlobal.CommandRequestEvent, AddressOf Add
        End Sub
    End Class
End Module
