' Fetches orders for one restaurant via VIPCLient, picking the restaurant by the constructor's
' instance number; errors are logged and Nothing returned.
Imports IntraSell_DLL

Class OrderProcessor
    Public Property InstanzNr As String
    Dim settings As New ClassSettings

    Public Sub New(_InstanzNr As String)
        InstanzNr = _InstanzNr
    End Sub

    Public Function OrdersImport() As Response
        Try
            ModuleLog.WriteLog("VIP Order: Prüfe für neue Orders.")

            Dim folder As String = settings.Read("VIP_in")

            ' Instance number suffixes the key, e.g. "2" reads VIP_restaurant_id2.
            Dim restaurant_id As String = settings.Read("VIP_restaurant_id" & InstanzNr)
            ' Window runs from twelve hours before now to twelve after.
            Dim response = VIPCLient.GetOrders(DateTime.Now.AddHours(-12), DateTime.Now.AddHours(12), restaurant_id, folder)
            Return response
        Catch ex As Exception
            ModuleLog.WriteLog("VIP Order: Fehler in OrdersImport " & ex.Message)
        End Try

        Return Nothing
    End Function

End Class
