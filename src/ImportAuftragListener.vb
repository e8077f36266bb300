Imports IntraSell_DLL
Imports IntraSell_MQTT
Imports IntraSell_Net_Base
Imports MySql.Data.MySqlClient
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public Class ImportAuftragListener
    Private vorgang As New IntraSellVorgang
    ''' <summary>
    ''' Shared across instances, so only the first successful Init subscribes to the global command
    ''' event.
    ''' </summary>
    Private Shared InitDone As Boolean = False
    ''' <summary>
    ''' There is no Try here. If vorgang.Init throws, the exception reaches the caller and InitDone
    ''' stays False.
    ''' </summary>
    Public Sub Init()
        ModuleLog.WriteLog("VIPSync: ImportAuftragListener Init")
        If InitDone = True Then Return
        vorgang.Init(FunctionsDB.GetConnString())

        AddHandler ModuleGlobal.CommandRequestEvent, AddressOf Me.CommandRequestHandler
        InitDone = True
    End Sub

    ''' <summary>
    ''' Runs synchronously on the thread that raised the event. It forwards info and status changes
    ''' to VIP only for orders whose Woher contains "VIP:orderid:", and first stores the command as
    ''' a property of the order.
    ''' </summary>
    Public Sub CommandRequestHandler(cmd As IntraSellCommand)
        Try
            ModuleLog.WriteDebug("VIPSync: CommandRequestHandler cmd: " & cmd.Serialize)

            If TypeOf cmd Is IntraSellVorgangInfoCommand OrElse TypeOf cmd Is IntraSellVorgangStatusCommand Then
                Dim Typ As String = Nothing
                Dim Nummer As Integer = 0
                Dim Info As String = Nothing
                Dim Status As String = Nothing
                If TypeOf cmd Is IntraSellVorgangInfoCommand Then
                    Typ = CType(cmd, IntraSellVorgangInfoCommand).Typ
                    Nummer = CType(cmd, IntraSellVorgangInfoCommand).Nummer
                    Info = CType(cmd, IntraSellVorgangInfoCommand).Info
                End If
                If TypeOf cmd Is IntraSellVorgangStatusCommand Then
                    Typ = CType(cmd, IntraSellVorgangStatusCommand).Typ
                    Nummer = CType(cmd, IntraSellVorgangStatusCommand).Nummer
                    ' For status commands the status serves as both the info text and the status.
                    ' Info commands leave Status as Nothing.
                    Info = CType(cmd, IntraSellVorgangStatusCommand).Status
                    Status = CType(cmd, IntraSellVorgangStatusCommand).Status
                End If

                ' Comparing with Nothing here means comparing with 0, so a command with Nummer 0
                ' is skipped.
                If Typ IsNot Nothing AndAlso Nummer <> Nothing AndAlso Info IsNot Nothing Then
                    Dim sql = "Select woher from buchVorgang where Nummer=" & Nummer & " and Typ='" & MySqlHelper.EscapeString(Typ) & "'"
                    Dim woher = FunctionsVars.FirstRow(sql)

                    If IsDBNull(woher) = False Then
                        Dim wohercontent As String
                        wohercontent = woher
                        If wohercontent IsNot Nothing AndAlso wohercontent.Contains("VIP:orderid:") Then
                            vorgang.SetVorgangEigenschaft(Typ, Nummer, "WebOrder:CommandRequestHandler", cmd.Serialize)
                            'order-id
                            Dim viporderid = wohercontent.Replace("VIP:orderid:", "")
                            VIPCLient.SendOrderStatus(viporderid, Info, Status, Nothing)
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            ModuleLog.WriteLog("VIPSync: CommandRequestHandler Fehler: " & ex.Message)
            ModuleMessages.HandleAppError(ex, Nothing, True)
        End Try
    End Sub
End Class
