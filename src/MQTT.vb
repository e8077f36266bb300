Imports uPLibrary.Networking.M2Mqtt
Imports uPLibrary.Networking.M2Mqtt.Messages

Module MQTT
    Public MQTT_BROKER_ADDRESS As String = "mqtt.example"

    Public Function CreateClient(topic As String) As MqttClient
        Dim client As MqttClient = Nothing
        Try
            client = New MqttClient(MQTT_BROKER_ADDRESS)

            ' A new GUID per call stops two clients sharing an id, which would make the broker
            ' drop the older one.
            Dim clientId As String = Guid.NewGuid.ToString()
            client.Connect(clientId) 'Connect the client to the broker
            client.Subscribe(New String() {topic}, 'Subscribe to the given topic
                     New Byte() {MqttMsgBase.QOS_LEVEL_AT_LEAST_ONCE}) 'at least once
            Return client
        Catch ex As Exception 'if there is an error or the connection fails
            Debug.WriteLine("Error in Subscribe" & ex.ToString) 'write the error to the debug output
            If client IsNot Nothing AndAlso client.IsConnected Then client.Disconnect()
        End Try
        ' Any failure returns Nothing, so callers must check.
        Return Nothing
    End Function
End Module
