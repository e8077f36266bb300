''' <summary>
''' Checks the state right after start: the order address, the restaurant id and both checkboxes
''' show this mandant's test setup, the connect window is open, and a ping on the invoice topic gets
''' an OK reply.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub StartShowsSettingsAndConnectWindow()
        Dim form = Main
        Assert.Equal("http://localhost:4200/order/" & Mandant, Ui(Function() form.TextBoxWebOrderURL.Text))
        Assert.Equal(Mandant, Ui(Function() form.TextBoxRestaurantId.Text))
        Assert.True(Ui(Function() form.CheckBoxTestSystem.Checked AndAlso form.CheckBoxAktiv.Checked))
        Assert.NotNull(OpenForm(Of VIPSync.FormVerbindeKassaMobile)(Function(f) f.Visible))
        ' The subscribers are on the mandant's topics: the till's ping is answered.
        Dim till As New Peer(Mandant & "/invoice/pong")
        till.Publish(Mandant & "/invoice/ping", "")
        Assert.NotNull(till.Hears("OK"))
    End Sub
End Class
