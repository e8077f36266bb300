' Stand-in for the host program's library IntraSell_MQTT: a control that subscribes to an MQTT topic and publishes.
Imports System.Drawing
Imports System.Text
Imports uPLibrary.Networking.M2Mqtt
Imports uPLibrary.Networking.M2Mqtt.Messages

Namespace IntraSell_MQTT

    ''' <summary>
    ''' Shows its client name, topic and last message received. Connects to the broker named by the
    ''' host setting MQTT_broker (localhost when absent).
    ''' </summary>
    Public Class ucMqttSubscriber
        Inherits UserControl

        ''' <summary>Raised on the receiving thread for each message received.</summary>
        Public Event NewCommandDetected(topic As String, payload As String)

        Private client As MqttClient
        Private clientName As String
        Private ReadOnly LabelClient As New Label With {.AutoSize = True, .Location = New Point(3, 3)}
        Private ReadOnly LabelTopic As New Label With {.AutoSize = True, .Location = New Point(200, 3)}
        Private ReadOnly LabelMessage As New Label With {.AutoSize = False, .AutoEllipsis = True, .Location = New Point(3, 22),
                                                          .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right}

        Public Sub New()
            LabelMessage.Size = New Size(Width - 6, 18)
            Controls.Add(LabelClient)
            Controls.Add(LabelTopic)
            Controls.Add(LabelMessage)
        End Sub

        ''' <summary>
        ''' Replaces this control's client with a new one and subscribes to topic (QoS 1) unless it
        ''' is Nothing. A connection error is logged, and the control stays without a client.
        ''' </summary>
        Public Sub Konfiguriere(clientName As String, mandant As String, topic As String)
            Me.clientName = clientName
            LabelClient.Text = clientName
            LabelTopic.Text = topic
            Try
                Verbinde()
                If topic IsNot Nothing Then client.Subscribe(New String() {topic}, New Byte() {MqttMsgBase.QOS_LEVEL_AT_LEAST_ONCE})
            Catch ex As Exception
                IntraSell_DLL.ModuleLog.WriteLog("IntraSell_MQTT " & clientName & ": " & ex.Message)
            End Try
        End Sub

        ''' <summary>Publishes text as UTF-8 (QoS 0).</summary>
        Public Sub SendMessage(topic As String, text As String)
            If client Is Nothing Then Verbinde()
            client.Publish(topic, Encoding.UTF8.GetBytes(text))
        End Sub

        Private Sub Verbinde()
            Trenne()
            Dim host = New IntraSell_DLL.ClassSettings().Read("MQTT_broker")
            If String.IsNullOrEmpty(host) Then host = "localhost"
            Dim newClient As New MqttClient(host)
            AddHandler newClient.MqttMsgPublishReceived, AddressOf Client_MqttMsgPublishReceived
            ' A new Guid per client: the broker drops the older of two clients with the same id,
            ' and two controls in one process may use the same clientName.
            newClient.Connect(clientName & "-" & Guid.NewGuid().ToString())
            client = newClient
        End Sub

        Private Sub Trenne()
            If client Is Nothing Then Return
            RemoveHandler client.MqttMsgPublishReceived, AddressOf Client_MqttMsgPublishReceived
            client.Disconnect()
            client = Nothing
        End Sub

        Private Sub Client_MqttMsgPublishReceived(sender As Object, e As MqttMsgPublishEventArgs)
            Dim payload = Encoding.UTF8.GetString(e.Message)
            Try
                If IsHandleCreated Then BeginInvoke(Sub() LabelMessage.Text = e.Topic & ": " & payload)
                RaiseEvent NewCommandDetected(e.Topic, payload)
            Catch ex As Exception
                IntraSell_DLL.ModuleLog.WriteLog("IntraSell_MQTT " & clientName & ": " & ex.Message)
            End Try
        End Sub

        ''' <summary>A closed form takes its clients' connections with it.</summary>
        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then Trenne()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
