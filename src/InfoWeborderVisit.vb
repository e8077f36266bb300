' Form that subscribes its MQTT control to the client's visits topic on load and, on button click,
' sends the text box text to one visitor's subtopic and closes.
Imports IntraSell_DLL

Public Class InfoWeborderVisit
    Public Property Mandant As String
    Public Property BesucherId As String
    Private Sub ButtonSendeHallo_Click(sender As Object, e As EventArgs) Handles ButtonSendeHallo.Click
        Try
            ' Topic looks like A/visits/42; the form stays open if sending throws.
            UcMqttSubscriberHomepageVisits.SendMessage(Mandant & "/visits/" & BesucherId, TextBox1.Text)
            Me.Close()
        Catch ex As Exception
            HandleAppError(ex, Nothing, False)
        End Try
    End Sub

    Private Sub InfoWeborderVisit_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            UcMqttSubscriberHomepageVisits.Konfiguriere("VIPSyncVisits", Mandant, Mandant & "/visits")
        Catch ex As Exception
            HandleAppError(ex, Nothing, False)
        End Try

    End Sub
End Class
