Imports IntraSell_DLL
Imports IntraSell_MQTT
Imports IntraSell_Net_Base
Imports MySql.Data.MySqlClient
Imports Newtonsoft.Json.Linq

Public Class ExportAuftragListener
    ''' <summary>
    ''' Initialised once in Init with the database connection string.
    ''' </summary>
    Private vorgang As New IntraSellVorgang
    ''' <summary>
    ''' Shared across all instances, so only the first instance whose Init gets past the early
    ''' return initialises vorgang, subscribes to the global command event and stores the MQTT
    ''' subscriber. Later instances' Init calls only set InstanzNr.
    ''' </summary>
    Private Shared InitDone As Boolean = False
    ''' <summary>
    ''' Keyed by the serialized command. TryAdd is atomic, so when several worker threads carry the
    ''' same serialized command, only one of them exports it for the lifetime of this instance.
    ''' </summary>
    Private AlreadyExportedOrders As New Collections.Concurrent.ConcurrentDictionary(Of String, IntraSellVorgangCommand) ' each command runs on its own thread

    Public Property InstanzNr As String
    ''' <summary>
    ''' InstanzNr is assigned before the InitDone check, so it changes on every call. If
    ''' vorgang.Init throws, the handler is not attached and InitDone stays False, so a later call
    ''' tries again.
    ''' </summary>
    Public Sub Init(_instanzNr As String, UcMqttSubscriberOrderData As ucMqttSubscriber)
        Try

            ModuleLog.WriteLog("VIPSync: ExportAuftragListener Init")
            Me.InstanzNr = _instanzNr
            If InitDone = True Then Return
            vorgang.Init(FunctionsDB.GetConnString())

            AddHandler ModuleGlobal.CommandRequestEvent, AddressOf Me.CommandRequestHandler
            Me.UcMqttSubscriberOrderData = UcMqttSubscriberOrderData

            InitDone = True
        Catch ex As Exception
            ' The error is logged and passed to HandleAppError with False, while the other
            ' handlers in this file pass True.
            ModuleLog.WriteLog("VIPSync: Init Fehler: " & ex.Message)
            ModuleMessages.HandleAppError(ex, Nothing, False)
        End Try
    End Sub

    ''' <summary>
    ''' Each command runs on its own new thread, so the code that raises CommandRequestEvent is
    ''' never blocked by a database query or a VIP call. The two type checks are independent Ifs, so
    ''' a command that satisfies both would go through both exports.
    ''' </summary>
    Public Sub CommandRequestHandler(cmd As IntraSellCommand)
        Try
            Dim CmdThread As New System.Threading.Thread(Sub()
                                                             Try
                                                                 ModuleLog.WriteDebug("VIPSync:ExportAuftragListener:CommandRequestHandler cmd: " & cmd.Serialize)
                                                                 If TypeOf cmd Is IntraSellVorgangCommand Then
                                                                     ExportOrder(CType(cmd, IntraSellVorgangCommand))
                                                                 End If
                                                                 If TypeOf cmd Is IntraSellVorgangSigniertCommand Then
                                                                     Dim signedCmd = CType(cmd, IntraSellVorgangSigniertCommand)
                                                                     ' Signed commands with any Typ other than "AR" are
                                                                     ' ignored.
                                                                     If signedCmd.Typ = "AR" Then
                                                                         ExportRechnung(signedCmd)
                                                                     End If
                                                                 End If

                                                             Catch ex As Exception
                                                                 ModuleLog.WriteLog("VIPSync:ExportAuftragListener:CommandRequestHandler Fehler: " & ex.Message)
                                                                 ModuleMessages.HandleAppError(ex, Nothing, True)
                                                             End Try
                                                         End Sub)
            CmdThread.Start()
        Catch ex As Exception
            ModuleMessages.HandleAppError(ex, Nothing, False)
        End Try
    End Sub
    ''' <summary>
    ''' Set only by the first successful Init. While it is Nothing, ExportRechnung does nothing.
    ''' </summary>
    Dim UcMqttSubscriberOrderData As ucMqttSubscriber
    ''' <summary>
    ''' Converts the invoice to a VIP order JSON object, adds the QR code file name plus either the
    ''' image as base64 or a placeholder text, and publishes it. For example, with InstanzNr "2" the
    ''' setting key is "VIP_restaurant_id2", and a value "R7" gives the topic "R7/invoice/created".
    ''' </summary>
    Private Sub ExportRechnung(cmd As IntraSellVorgangSigniertCommand)
        ModuleLog.WriteLog("VIPSync:ExportAuftragListener:ExportRechnung cmd: " & cmd.Serialize)
        If UcMqttSubscriberOrderData IsNot Nothing Then
            Dim VIPRestaurantID As String = ModuleWeborder.settings.Read("VIP_restaurant_id" & InstanzNr)
            Dim topic As String = VIPRestaurantID & "/invoice/created"

            Dim convert As New ConvertVorgangToVIPOrder(InstanzNr)
            Dim order = convert.Convert(cmd.Typ, cmd.Nummer)
            ' JObject.Add throws if the property already exists, so the converted order must not
            ' already contain "qrcode" or "qrcodefilename".
            order.Add("qrcodefilename", cmd.QRCodeFilename)
            ' The file names built in KassaModule have no directory, so this check resolves them
            ' against the current working directory.
            If System.IO.File.Exists(cmd.QRCodeFilename) Then
                order.Add("qrcode", VIPCLient.ConvertFileToBase64Image(cmd.QRCodeFilename))
            Else
                order.Add("qrcode", String.Format("QRCode Bild {0} noch nicht erstellt!", cmd.QRCodeFilename))
            End If

            Dim msg = order.ToString
            UcMqttSubscriberOrderData.SendMessage(topic, msg)
        End If
    End Sub

    ''' <summary>
    ''' Decides whether to export, sends status updates for status commands, then exports a command
    ''' at most once per serialized form. It skips orders whose system column is "VIP", tags Woher,
    ''' creates the delivery order and raises KuechenAuftragErstellt.
    ''' </summary>
    Private Sub ExportOrder(cmd As IntraSellVorgangCommand)
        ModuleLog.WriteDebug("VIPSync:ExportAuftragListener:ExportOrder cmd: " & cmd.Serialize)
        Try
            ' Typ "AU" with VorgangBestaetigen gives True. Typ "AU" with any other command gives
            ' False unless the status branch below sets it. Typ "KU" is always exported, whatever
            ' the command.
            Dim Export = (cmd.Typ = "AU" AndAlso (cmd.command = IntraSellCommands.VorgangAbgeschlossen OrElse cmd.command = IntraSellCommands.VorgangAbgerechnet OrElse cmd.command = IntraSellCommands.VorgangBestaetigen))
            If cmd.Typ = "KU" Then Export = True

            If TypeOf cmd Is IntraSellVorgangStatusCommand AndAlso cmd.Typ = "AU" Then
                Dim StatusCmd = CType(cmd, IntraSellVorgangStatusCommand)
                ' "KUECHE" sets Export for any status command. When the command is also
                ' VorgangStatus_Setzen, the products are updated below first, and the export then
                ' still runs, subject to the duplicate check.
                If StatusCmd.Status = "KUECHE" Then Export = True
                ' Setting the status "abgeschlossen" only reports the order as paid. The Return
                ' skips the duplicate check and the export.
                If StatusCmd.command = IntraSellCommands.VorgangStatus_Setzen AndAlso StatusCmd.Status = "abgeschlossen" Then
                    Dim convert As New ConvertVorgangToVIPOrder(InstanzNr)
                    Dim order = convert.Convert(cmd.Typ, cmd.Nummer)
                    ' If the converted order has no "orderKey", this throws and the error is
                    ' reported by the Catch below.
                    Dim vipOrderId = order("orderKey").ToString
                    VIPCLient.SendOrderStatus(vipOrderId, "Vorgang in IntraSell abgeschlossen", Nothing, "Bezahlt")
                    Return
                End If
                If StatusCmd.command = IntraSellCommands.VorgangStatus_Setzen AndAlso StatusCmd.Status = "KUECHE" Then
                    Dim convert As New ConvertVorgangToVIPOrder(InstanzNr)
                    Dim order = convert.Convert(cmd.Typ, cmd.Nummer)
                    Dim vipOrderId = order("orderKey").ToString
                    VIPCLient.UpdateOrderProducts(vipOrderId, order)
                End If
            End If
            If Export = True Then
                ' The whole serialization is the key. For the same order, VorgangAbgeschlossen and
                ' VorgangAbgerechnet give different keys, so each passes this check.
                Dim _key = cmd.Serialize
                ' The key is added before any work is done, so the same command is not tried again
                ' even if the export below returns early or throws.
                If Not AlreadyExportedOrders.TryAdd(_key, cmd) Then
                    ModuleLog.WriteLog("VIPSync:ExportAuftragListener:Order already exported" & _key)
                Else

                    Dim CurrentDB = New MySqlConnection
                    CurrentDB.ConnectionString = FunctionsDB.CurrentDB.ConnectionString
                    Dim sql = String.Format("select system, woher from buchVorgang  where typ='{0}' and Nummer={1}", MySqlHelper.EscapeString(cmd.Typ), cmd.Nummer)
                    Dim mqlcmd = New MySqlCommand(sql)
                    mqlcmd.Connection = CurrentDB
                    Dim dt = ModuleCommons.OpenRecordsetInMemoryWithNewConnection(mqlcmd)
                    ' Orders whose system column is "VIP" are not sent back to VIP. A missing row
                    ' or a NULL system column lets the export continue.
                    If dt.Rows.Count > 0 Then
                        If IsDBNull(dt.Rows(0)("system")) = False Then
                            If CType(dt.Rows(0)("system"), String) = "VIP" Then
                                Return

                            End If
                        End If
                    End If

                    ' Only a NULL Woher is overwritten. For example, AU 1234 becomes
                    ' "IntraSell:orderid:AU1234". KassaModule matches orders by the text after the
                    ' last ':', so "AU1234" finds this order again.
                    Dim sqlOrderId = String.Format("update buchVorgang set Woher=concat('IntraSell:orderid:',typ, nummer) where typ='{0}' and Nummer={1} and Woher is null", MySqlHelper.EscapeString(cmd.Typ), cmd.Nummer)
                    Dim mqlcmdOrderId = New MySqlCommand(sqlOrderId)
                    mqlcmdOrderId.Connection = CurrentDB
                    ModuleCommons.RunSQL(mqlcmdOrderId)
                    Dim convert As New ConvertVorgangToVIPOrder(InstanzNr)
                    Dim order = convert.Convert(cmd.Typ, cmd.Nummer)
                    VIPCLient.CreateDeliveryOrder(order)
                    ' Raised only after CreateDeliveryOrder returns without an exception.
                    RaiseEvent KuechenAuftragErstellt(cmd)
                    ModuleLog.WriteLog("VIPSync:ExportAuftragListener:ExportOrder Order " & order.ToString)
                    ModuleLog.WriteDebug("VIPSync:ExportAuftragListener:ExportOrder DONE")
                End If
            End If
        Catch ex As Exception
            ModuleLog.WriteLog("VIPSync:ExportAuftragListener:ExportOrder Fehler: " & ex.Message)
            ModuleMessages.HandleAppError(ex, Nothing, True)
        End Try
    End Sub

    ''' <summary>
    ''' Raised on the worker thread of the command, so handlers run on that thread.
    ''' </summary>
    Public Event KuechenAuftragErstellt(cmd As IntraSellVorgangCommand)

End Class
