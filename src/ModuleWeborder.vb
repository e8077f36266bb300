Imports IntraSell_DLL

Module ModuleWeborder
    Public settings As New ClassSettings

    ''' <summary>
    ''' The mobile till page of this restaurant, with the access key that KassaModule's
    ''' invoice/login compares, so that a phone that scanned it can log in.
    ''' </summary>
    Public Function GetWebOrderKassaAddresse() As String
        Dim key = FunctionsVars.VarValue_Default("WEBORDER_KEY", Guid.NewGuid.ToString)
        Return FormVIP.GetWebOrderBaseAdresse() & "/kassa/" & FormVIP.GetMandant() & "?key=" & key
    End Function
End Module
