' Stand-in for the MQTT client library M2Mqtt (uPLibrary.Networking.M2Mqtt): its message classes.
Namespace uPLibrary.Networking.M2Mqtt.Messages

    Public Class MqttMsgBase
        Public Const QOS_LEVEL_AT_LEAST_ONCE As Byte = 1
    End Class

    ''' <summary>A message received on a subscribed topic.</summary>
    Public Class MqttMsgPublishEventArgs
        Inherits EventArgs

        Public Sub New(topic As String, message As Byte())
            Me.Topic = topic
            Me.Message = message
        End Sub

        Public ReadOnly Property Topic As String
        Public ReadOnly Property Message As Byte()
    End Class

End Namespace
