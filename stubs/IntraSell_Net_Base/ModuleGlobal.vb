' Stand-in for the host program's library IntraSell_Net_Base: the host's command requests, logged and
' handed to whoever listens (the host's own printing and closing are not rebuilt).
Namespace IntraSell_Net_Base
    Public Module ModuleGlobal
        Public Event CommandRequestEvent(cmd As IntraSellCommand)

        Public Sub RequestCommand(cmd As IntraSellCommand)
            IntraSell_DLL.ModuleLog.WriteLog("RequestCommand " & cmd.Serialize())
            RaiseEvent CommandRequestEvent(cmd)
        End Sub

        Public Sub RequestCommandDirekt(cmd As IntraSellCommand)
            IntraSell_DLL.ModuleLog.WriteLog("RequestCommandDirekt " & cmd.Serialize())
            RaiseEvent CommandRequestEvent(cmd)
        End Sub
    End Module
End Namespace
