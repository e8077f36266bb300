' Stand-in for the MQTT client library M2Mqtt (uPLibrary.Networking.M2Mqtt): a small MQTT 3.1.1 client over TCP port 1883.
Imports System.IO
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports uPLibrary.Networking.M2Mqtt.Messages

Namespace uPLibrary.Networking.M2Mqtt

    ''' <summary>
    ''' Connects with a clean session and a keep-alive of 60 s (a PINGREQ goes out every 30 s),
    ''' subscribes, publishes with QoS 0 and receives with QoS 0 or 1 on a background thread,
    ''' which raises MqttMsgPublishReceived.
    ''' </summary>
    Public Class MqttClient
        Private Const KeepAliveSeconds As Integer = 60

        Private ReadOnly brokerHost As String
        Private tcp As TcpClient
        Private stream As NetworkStream
        Private ReadOnly writeLock As New Object
        Private pingTimer As Timer
        Private connectedFlag As Boolean
        Private lastPacketId As Integer
        Private ReadOnly subAckReceived As New AutoResetEvent(False)
        Private subAckBody As Byte()

        Public Event MqttMsgPublishReceived(sender As Object, e As MqttMsgPublishEventArgs)

        Public Sub New(brokerHost As String)
            Me.brokerHost = brokerHost
        End Sub

        Public ReadOnly Property IsConnected As Boolean
            Get
                Return connectedFlag
            End Get
        End Property

        ''' <summary>CONNECT, then waits for CONNACK; throws when the broker refuses.</summary>
        Public Sub Connect(clientId As String)
            tcp = New TcpClient(brokerHost, 1883)
            stream = tcp.GetStream()

            Dim body As New MemoryStream
            WriteString(body, "MQTT")
            body.WriteByte(4)                          ' protocol level 3.1.1
            body.WriteByte(2)                          ' flags: clean session
            body.WriteByte(CByte(KeepAliveSeconds \ 256))
            body.WriteByte(CByte(KeepAliveSeconds Mod 256))
            WriteString(body, clientId)
            Send(&H10, body.ToArray())

            Dim header As Byte
            Dim connAck = ReadPacket(header)
            If header >> 4 <> 2 Then Throw New IOException("MQTT: expected CONNACK, got packet type " & (header >> 4))
            If connAck(1) <> 0 Then Throw New IOException("MQTT: connection refused, return code " & connAck(1))
            connectedFlag = True

            Dim reader As New Thread(AddressOf ReadLoop)
            reader.IsBackground = True
            reader.Name = "MQTT reader " & clientId
            reader.Start()
            pingTimer = New Timer(AddressOf Ping, Nothing, KeepAliveSeconds * 500, KeepAliveSeconds * 500)
        End Sub

        ''' <summary>SUBSCRIBE, then waits for SUBACK; throws when the broker refuses a topic.</summary>
        Public Sub Subscribe(topics As String(), qos As Byte())
            Dim body As New MemoryStream
            WritePacketId(body)
            For i = 0 To topics.Length - 1
                WriteString(body, topics(i))
                body.WriteByte(qos(i))
            Next
            Send(&H82, body.ToArray())
            If Not subAckReceived.WaitOne(10000) Then Throw New TimeoutException("MQTT: no SUBACK")
            ' The return codes follow the 2-byte packet id; &H80 means failure.
            For i = 2 To subAckBody.Length - 1
                If subAckBody(i) = &H80 Then Throw New IOException("MQTT: subscription refused: " & topics(i - 2))
            Next
        End Sub

        ''' <summary>PUBLISH with QoS 0.</summary>
        Public Sub Publish(topic As String, message As Byte())
            Dim body As New MemoryStream
            WriteString(body, topic)
            body.Write(message, 0, message.Length)
            Send(&H30, body.ToArray())
        End Sub

        Public Sub Disconnect()
            If connectedFlag Then
                Try
                    Send(&HE0, New Byte() {})
                Catch ex As Exception
                    ' The connection is already gone; Close below is all that is left to do.
                End Try
            End If
            Close()
        End Sub

        Private Sub Close()
            connectedFlag = False
            If pingTimer IsNot Nothing Then pingTimer.Dispose()
            tcp.Close()
        End Sub

        Private Sub Ping(state As Object)
            Try
                Send(&HC0, New Byte() {})
            Catch ex As Exception
                ' The reader thread notices the broken connection and closes it.
            End Try
        End Sub

        Private Sub ReadLoop()
            Try
                Do
                    Dim header As Byte
                    Dim body = ReadPacket(header)
                    Select Case header >> 4
                        Case 3 ' PUBLISH
                            Dim qos = (header >> 1) And 3
                            Dim topicLength = body(0) * 256 + body(1)
                            Dim topic = Encoding.UTF8.GetString(body, 2, topicLength)
                            Dim pos = 2 + topicLength
                            If qos > 0 Then
                                If qos = 1 Then Send(&H40, New Byte() {body(pos), body(pos + 1)}) ' PUBACK
                                pos += 2
                            End If
                            Dim message(body.Length - pos - 1) As Byte
                            Array.Copy(body, pos, message, 0, message.Length)
                            RaiseEvent MqttMsgPublishReceived(Me, New MqttMsgPublishEventArgs(topic, message))
                        Case 9 ' SUBACK
                            subAckBody = body
                            subAckReceived.Set()
                    End Select
                Loop
            Catch ex As Exception
                ' Connection closed by Disconnect or lost.
            End Try
            If connectedFlag Then Close()
        End Sub

        ''' <summary>Reads one packet: the fixed header byte into header, the body as result.</summary>
        Private Function ReadPacket(ByRef header As Byte) As Byte()
            header = ReadBytes(1)(0)
            Dim length = 0
            Dim multiplier = 1
            Dim b As Byte
            Do
                b = ReadBytes(1)(0)
                length += (b And 127) * multiplier
                multiplier *= 128
            Loop While (b And 128) <> 0
            Return ReadBytes(length)
        End Function

        Private Function ReadBytes(count As Integer) As Byte()
            Dim buffer(count - 1) As Byte
            Dim done = 0
            While done < count
                Dim n = stream.Read(buffer, done, count - done)
                If n = 0 Then Throw New EndOfStreamException("MQTT: connection closed by the broker")
                done += n
            End While
            Return buffer
        End Function

        ''' <summary>Writes the fixed header, the remaining length and the body in one write.</summary>
        Private Sub Send(header As Byte, body As Byte())
            Dim packet As New MemoryStream
            packet.WriteByte(header)
            Dim length = body.Length
            Do
                Dim b = length Mod 128
                length \= 128
                If length > 0 Then b = b Or 128
                packet.WriteByte(CByte(b))
            Loop While length > 0
            packet.Write(body, 0, body.Length)
            Dim bytes = packet.ToArray()
            SyncLock writeLock
                stream.Write(bytes, 0, bytes.Length)
            End SyncLock
        End Sub

        Private Shared Sub WriteString(target As MemoryStream, text As String)
            Dim bytes = Encoding.UTF8.GetBytes(text)
            target.WriteByte(CByte(bytes.Length \ 256))
            target.WriteByte(CByte(bytes.Length Mod 256))
            target.Write(bytes, 0, bytes.Length)
        End Sub

        Private Sub WritePacketId(target As MemoryStream)
            Dim id = Interlocked.Increment(lastPacketId) Mod 65535 + 1
            target.WriteByte(CByte(id \ 256))
            target.WriteByte(CByte(id Mod 256))
        End Sub
    End Class

End Namespace
