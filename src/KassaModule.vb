Imports IntraSell_DLL
Imports IntraSell_MQTT
Imports MySql.Data.MySqlClient
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Module KassaModule
    ''' <summary>
    ''' Module-level instances shared by every call in this module.
    ''' </summary>
    Dim ExtractVorgangTConnect As New TConnectSync.ExtractVorgangTConnect
    Dim ExtractOrders As New ExtractOrders
    ''' <summary>
    ''' Dispatches on substrings of the topic, and the first matching branch wins. Topics that match
    ''' none of the branches are ignored without a reply.
    ''' </summary>
    Sub HandleCommand(topic As String, command As String, UcMqttSubscriberKassa As ucMqttSubscriber)
        Try
            ModuleLog.WriteLog("VIPSync: UcMqttSubscriberKassa_NewCommandDetected on topic " & topic & " command " & command)
            If topic.Contains("invoice/last") Then
                ErstelleVorgangSigniertCommand()
            ElseIf topic.Contains("invoice/printlast") Then
                DruckeLetzteRechnungCommand()
            ElseIf topic.Contains("invoice/print-zero-invoice") Then
                DruckeNullBelegCommand()
            ElseIf topic.Contains("invoice/create-invoice") Then
                AbschliessenMitRechnung(command)
            ElseIf topic.Contains("invoice/close-order-alreadypaid") Then
                AbschliessenOhneRechnung(command)
            ElseIf topic.Contains("invoice/ping") Then
                ' Every "ping" in the topic is replaced, so "R7/invoice/ping" is answered on
                ' "R7/invoice/pong".
                Dim pongTopic As String = topic.Replace("ping", "pong")
                UcMqttSubscriberKassa.SendMessage(pongTopic, "OK")
            ElseIf topic.Contains("invoice/login") Then
                Dim pongTopic As String = topic.Replace("login", "login/response")
                ' A new GUID is passed as the default value for WEBORDER_KEY.
                Dim accessToken = FunctionsVars.VarValue_Default("WEBORDER_KEY", System.Guid.NewGuid.ToString)
                Dim jsLoginObject As JObject = JsonConvert.DeserializeObject(command)
                ' A payload without "key" throws here and is reported by the Catch. A wrong key
                ' gets no response at all.
                Dim key As String = jsLoginObject("key").ToString
                If key = accessToken Then UcMqttSubscriberKassa.SendMessage(pongTopic, "{""Response"":""OK""}")
            End If

        Catch ex As Exception
            ModuleMessages.HandleAppError(ex, Nothing, True)
        End Try
    End Sub

    ''' <summary>
    ''' Picks the "AR" row with the latest Datum. Because of limit 1, the loop runs at most once.
    ''' For AR 1234 the file name is "qrcode_AR_1234.png", which ExportRechnung checks for.
    ''' </summary>
    Friend Sub ErstelleVorgangSigniertCommand()
        Dim dt = ModuleCommons.OpenRecordsetInMemory("select Typ, Nummer from buchVorgang where Typ='AR' order by Datum desc limit 1")
        If dt IsNot Nothing Then
            For Each dr As DataRow In dt.Rows
                Dim cmd = New IntraSellVorgangSigniertCommand
                cmd.Nummer = dr("Nummer")
                cmd.Typ = dr("Typ")
                cmd.QRCodeFilename = String.Format("qrcode_{0}_{1}.png", cmd.Typ, cmd.Nummer)
                ModuleGlobal.RequestCommandDirekt(cmd)
            Next
        End If
    End Sub

    Friend Sub DruckeLetzteRechnungCommand()
        Dim dt = ModuleCommons.OpenRecordsetInMemory("select Typ, Nummer from buchVorgang where Typ='AR' order by Datum desc limit 1")
        If dt IsNot Nothing Then
            For Each dr As DataRow In dt.Rows
                Dim cmd = New IntraSellVorgangCommand
                cmd.command = IntraSellCommands.VorgangRechnungDrucken
                cmd.Typ = dr("Typ")
                cmd.Nummer = dr("Nummer")
                ModuleGlobal.RequestCommandDirekt(cmd)
            Next
        End If
    End Sub

    Friend Sub DruckeNullBelegCommand()
        ' Nummer is left at its default value.
        Dim cmd = New IntraSellVorgangCommand()
        cmd.command = IntraSellCommands.VorgangNullbelegDrucken
        cmd.Typ = "AR"

        ModuleGlobal.RequestCommandDirekt(cmd)
    End Sub

    ''' <summary>
    ''' Finds the order by comparing orderKey with the part of Woher after the last ':', with
    ''' leading underscores trimmed, so "VIP:orderid:_X1" matches "X1". If "isIntraSellExport" is
    ''' "true", a lookup by type and number replaces that result. A found order gets
    ''' VorgangAbgeschlossen. Otherwise the order is created from the payload and looked up once
    ''' more.
    ''' </summary>
    Friend Sub AbschliessenMitRechnung(command As String, Optional anlegen As Boolean = True)
        ModuleLog.WriteLog("AbschliessenMitRechnung")
        Dim requestPayload As JObject = JsonConvert.DeserializeObject(command)
        Dim extOrderId = requestPayload("orderKey").ToString
        ModuleLog.WriteLog("AbschliessenMitRechnung " & extOrderId)
        Dim dt = ModuleCommons.OpenRecordsetInMemory("select Typ, Nummer from buchVorgang where trim(leading '_' from substring_index(woher, ':', -1)) = '" & MySqlHelper.EscapeString(extOrderId) & "'")
        ' The first query has already run even when this lookup replaces its result. Val turns a
        ' missing or non-numeric number into 0.
        If requestPayload("isIntraSellExport") IsNot Nothing AndAlso requestPayload("isIntraSellExport").ToString = "true" Then
            dt = ModuleCommons.OpenRecordsetInMemory(String.Format("select Typ, Nummer from buchVorgang where typ='{0}' and Nummer={1}", MySqlHelper.EscapeString(CStr(requestPayload("intraSellVorgangTyp"))), Val(CStr(requestPayload("intraSellVorgangNummer")))))
        End If
        If dt.Rows.Count > 0 Then
            Dim typ = dt.Rows(0)("Typ")
            Dim nummer = CType(dt.Rows(0)("Nummer"), Integer)
            Dim cmd = New IntraSellVorgangCommand
            cmd.command = IntraSellCommands.VorgangAbgeschlossen
            cmd.Typ = typ
            cmd.Nummer = nummer
            ModuleGlobal.RequestCommand(cmd)
        Else
            ModuleLog.WriteLog($"Auftrag mit Woher={extOrderId} nicht gefunden!")
            ' The recursive call passes False, so an order is created at most once and the
            ' recursion stops after one retry.
            If Not anlegen Then Return
            Dim VIP_inDir = ModuleWeborder.settings.Read("VIP_in")
            'Ok-Dir festlegen
            Dim VIP_okDir = VIP_inDir.Replace("\in\", "\ok\")
            Dim vorgangFilename As String = ExtractOrders.ConvertOneOrder(VIP_okDir, command)
            ExtractVorgangTConnect.CreateAuftrag(vorgangFilename, TConnectSync.Systems.VIP.ToString)
            AbschliessenMitRechnung(command, False)
        End If
    End Sub

    ''' <summary>
    ''' Uses the same lookup as AbschliessenMitRechnung but requests VorgangAbgerechnet. A missing
    ''' order is only logged and never created.
    ''' </summary>
    Friend Sub AbschliessenOhneRechnung(command As String)
        Dim requestPayload As JObject = JsonConvert.DeserializeObject(command)
        Dim extOrderId = requestPayload("orderKey").ToString
        ModuleLog.WriteLog("AbschliessenOhneRechnung " & extOrderId)

        Dim dt = ModuleCommons.OpenRecordsetInMemory("select Typ, Nummer from buchVorgang where trim(leading '_' from substring_index(woher, ':', -1)) = '" & MySqlHelper.EscapeString(extOrderId) & "'")
        If requestPayload("isIntraSellExport") IsNot Nothing AndAlso requestPayload("isIntraSellExport").ToString = "true" Then
            dt = ModuleCommons.OpenRecordsetInMemory(String.Format("select Typ, Nummer from buchVorgang where typ='{0}' and Nummer={1}", MySqlHelper.EscapeString(CStr(requestPayload("intraSellVorgangTyp"))), Val(CStr(requestPayload("intraSellVorgangNummer")))))
        End If
        If dt.Rows.Count > 0 Then
            Dim typ = dt.Rows(0)("Typ")
            Dim nummer = CType(dt.Rows(0)("Nummer"), Integer)
            Dim cmd = New IntraSellVorgangCommand
            cmd.command = IntraSellCommands.VorgangAbgerechnet
            cmd.Typ = typ
            cmd.Nummer = nummer
            ModuleGlobal.RequestCommand(cmd)
        Else
            ModuleLog.WriteLog($"Auftrag mit Woher={extOrderId} nicht gefunden!")
        End If
    End Sub

End Module
