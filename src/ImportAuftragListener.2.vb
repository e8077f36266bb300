Imports IntraSell_DLL
Imports IntraSell_Net_Base
Public Class ImportAuftragListener
    Dim vorgang As New IntraSell_DLL.IntraSellVorgang()
    ''' <summary>
    ''' Shared, so only the first instance subscribes. Init has no Try, so a failure here reaches
    ''' the caller.
    ''' </summary>
    Shared InitDone As Boolean = False
    Public Sub Init()
        log("VIPSync: ImportAuftragListener Init")
        If InitDone = True Then Exit Sub
        vorgang.Init(IntraSell_DLL.FunctionsDB.GetConnString)
        AddHandler ModuleGlobal.CommandRequestEvent, AddressOf CommandRequestHandler
        InitDone = True
    End Sub
    ''' <summary>
    ''' Runs synchronously on the raising thread.
    ''' </summary>
    Public Sub CommandRequestHandler(cmd As IntraSellCommand)
        Try
            log("VIPSync: CommandRequestHandler cmd: " & cmd.Serialize)
            If TypeOf cmd Is IntraSellVorgangInfoCommand _
           OrElse TypeOf cmd Is IntraSellVorgangStatusCommand Then
                Dim typ As String = Nothing
                Dim nummer As String = Nothing
                Dim status As String = Nothing
                If TypeOf cmd Is IntraSellVorgangInfoCommand Then
                    typ = (DirectCast(cmd, IntraSellVorgangInfoCommand)).Typ
                    nummer = (DirectCast(cmd, IntraSellVorgangInfoCommand)).Nummer
                    status = (DirectCast(cmd, IntraSellVorgangInfoCommand)).Info
                End If
                If TypeOf cmd Is IntraSellVorgangStatusCommand Then
                    typ = (DirectCast(cmd, IntraSellVorgangStatusCommand)).Typ
                    nummer = (DirectCast(cmd, IntraSellVorgangStatusCommand)).Nummer
                    status = (DirectCast(cmd, IntraSellVorgangStatusCommand)).Status
                End If
                ' Only proceeds when the command supplied a type, number and status.
                If Not typ Is Nothing And Not nummer Is Nothing And Not status Is Nothing Then
                    'Quelle prüfen, wenn VIP => nicht notwendig
                    Dim sql As String = "Select woher from buchVorgang where Nummer=" & CLng(nummer) & " and Typ='" & typ.Replace("\", "\\").Replace("'", "''") & "'"
                    Dim woher As Object = FunctionsVars.FirstRow(sql)
                    ' A Nothing result passes this check, but CType(Nothing, String) stays Nothing
                    ' and the next check catches it.
                    If IsDBNull(woher) = False Then
                        Dim wstr As String = CType(woher, String)
                        ' Only orders that came from the platform are reported back. Exported
                        ' orders carry "IntraSell:orderid:" and are skipped.
                        If Not wstr Is Nothing AndAlso wstr.Contains("VIP:orderid:") = True Then
                            'Fremdsystem Reponse speichern
                            vorgang.SetVorgangEigenschaft(typ, nummer, "WebOrder:CommandRequestHandler", cmd.Serialize)
                            ' E.g. "VIP:orderid:abc1" becomes "abc1".
                            wstr = wstr.Replace("VIP:orderid:", "")
                            VIPCLient.SendOrderStatus(wstr, status, Nothing)
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            log("VIPSync: CommandRequestHandler Fehler: " & ex.Message)
            log(ex)
        End Try
    End Sub

End Class
