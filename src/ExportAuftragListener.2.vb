Imports IntraSell_Net_Base
Imports IntraSell_DLL
Imports IntraSell_DLL.ModuleCommons
Imports Newtonsoft.Json.Linq

Public Class ExportAuftragListener
    Dim vorgang As New IntraSell_DLL.IntraSellVorgang()
    ''' <summary>
    ''' Shared across all instances, so only the first instance to finish Init subscribes to
    ''' commands. Later calls only set InstanzNr on their own instance.
    ''' </summary>
    Shared InitDone As Boolean = False

    ''' <summary>
    ''' Keyed by the full serialized command, so only an identical command is skipped. The
    ''' dictionary lives in memory only and is empty again after a restart.
    ''' </summary>
    Dim AlreadyExportedOrders As New Dictionary(Of String, IntraSell_Net_Base.IntraSellVorgangCommand)

    Public Property InstanzNr As String

    Public Sub Init(_instanzNr As String)
        Try
            log("VIPSync: ExportAuftragListener Init")
            Me.InstanzNr = _instanzNr
            If InitDone = True Then Exit Sub
            vorgang.Init(IntraSell_DLL.FunctionsDB.GetConnString)
            AddHandler ModuleGlobal.CommandRequestEvent, AddressOf CommandRequestHandler
            ' Set only after the handler is attached, so a failed Init can be retried.
            InitDone = True
        Catch ex As Exception
            log("VIPSync: Init Fehler: " & ex.Message)
            log(ex)
        End Try
    End Sub
    Public Sub CommandRequestHandler(cmd As IntraSellCommand)
        ' Each command runs on its own thread so the raising event returns at once. The Try inside
        ' matters because an unhandled exception on a worker thread would end the process.
        Dim th1 As New Threading.Thread(Sub()
                                            Try
                                                log("VIPSync:ExportAuftragListener:CommandRequestHandler cmd: " & cmd.Serialize)
                                                If TypeOf cmd Is IntraSellVorgangCommand Then
                                                    ExportOrder(cmd)
                                                End If

                                            Catch ex As Exception
                                                log("VIPSync:ExportAuftragListener:CommandRequestHandler Fehler: " & ex.Message)
                                                log(ex)
                                            End Try
                                        End Sub)
        th1.Start()
    End Sub
    Private Sub ExportOrder(cmd As IntraSellVorgangCommand)
        log("VIPSync:ExportAuftragListener:ExportOrder cmd: " & cmd.Serialize)
        Try
            ' AndAlso binds tighter than OrElse. The block runs for every KU command, but for AU
            ' only when the command is DELETE_VORGANG, REMOVE_VORGANG or TRACKING_VORGANG.
            If cmd.Typ = "AU" AndAlso Not (cmd.command <> IntraSellCommands.DELETE_VORGANG AndAlso cmd.command <> IntraSellCommands.REMOVE_VORGANG AndAlso (cmd.command <> IntraSellCommands.TRACKING_VORGANG)) _
            OrElse cmd.Typ = "KU" Then

                Dim id As String = cmd.Serialize
                If AlreadyExportedOrders.Keys.Contains(id) Then
                    log("VIPSync:ExportAuftragListener:Order already exported" & id)
                    Exit Sub
                Else
                    ' Recorded before the export runs, so a command whose export later throws is
                    ' not tried again.
                    AlreadyExportedOrders.Add(id, cmd)
                End If

                'Quelle prüfen, wenn VIP => nicht notwendig
                Dim conn As New MySql.Data.MySqlClient.MySqlConnection
                conn.ConnectionString = FunctionsDB.CurrentDB.ConnectionString
                Dim sql As String = String.Format("select system, woher from buchVorgang  where typ='{0}' and Nummer={1}", cmd.Typ, CLng(cmd.Nummer))
                Dim cmdSel As New MySql.Data.MySqlClient.MySqlCommand(sql)
                cmdSel.Connection = conn

                Dim rec As DataTable = OpenRecordsetInMemoryWithNewConnection(cmdSel)
                ' With no row or a NULL system, the export goes ahead.
                If rec.Rows.Count > 0 AndAlso IsDBNull(rec.Rows(0)("system")) = False Then
                    If rec.Rows(0)("system") = "VIP" Then
                        Exit Sub
                    End If
                End If

                'bei Vorgang Nummer und orderID merken:
                Dim sqlwoher As String = String.Format("update buchVorgang set Woher=concat('IntraSell:orderid:',nummer) where typ='{0}' and Nummer={1} and Woher is null", cmd.Typ, CLng(cmd.Nummer))
                Dim cmdwoher As New MySql.Data.MySqlClient.MySqlCommand(sqlwoher)
                cmdwoher.Connection = conn
                ' Must run before Convert, which reads Woher without a null check. An existing
                ' Woher is kept, and a NULL one becomes e.g. "IntraSell:orderid:42".
                RunSQL(cmdwoher)

                Dim cvt As New ConvertVorgangToVIPOrder(Me.InstanzNr)
                Dim order As JObject = cvt.Convert(cmd.Typ, cmd.Nummer)
                VIPCLient.CreateDeliveryOrder(order)

                ' Raised only when CreateDeliveryOrder returned without throwing.
                RaiseEvent KuechenAuftragErstellt(cmd)

                log("VIPSync:ExportAuftragListener:ExportOrder Order " & order.ToString)
                log("VIPSync:ExportAuftragListener:ExportOrder DONE")
            End If
        Catch ex As Exception
            log("VIPSync:ExportAuftragListener:ExportOrder Fehler: " & ex.Message)
            log(ex)
        End Try
    End Sub

    Public Event KuechenAuftragErstellt(cmd As IntraSell_Net_Base.IntraSellVorgangCommand)
End Class
