' Stand-in for the host program's library IntraSell_Net_Base: the commands the host's parts send each other.
Imports Newtonsoft.Json

Namespace IntraSell_Net_Base
    Public Enum IntraSellCommands
        VorgangAbrufen
        VorgangAbgeschlossen
        VorgangAbgerechnet
        VorgangBestaetigen
        VorgangStatus_Setzen
        VorgangRechnungDrucken
        VorgangNullbelegDrucken
    End Enum

    Public Class IntraSellCommand
        Public Property command As IntraSellCommands

        Public Function Serialize() As String
            Return JsonConvert.SerializeObject(Me)
        End Function

        Public Overrides Function ToString() As String
            Return Serialize()
        End Function
    End Class

    Public Class IntraSellVorgangCommand
        Inherits IntraSellCommand
        Public Property Typ As String
        Public Property Nummer As Integer
    End Class

    Public Class IntraSellVorgangStatusCommand
        Inherits IntraSellVorgangCommand
        Public Property Status As String
    End Class

    Public Class IntraSellVorgangInfoCommand
        Inherits IntraSellVorgangCommand
        Public Property Info As String
    End Class

    Public Class IntraSellVorgangSigniertCommand
        Inherits IntraSellVorgangCommand
        Public Property QRCodeFilename As String
    End Class
End Namespace
