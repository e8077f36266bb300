' Builds the web-order address for the current instance by joining a base address, chosen by the
' test-system checkbox, with "/order/" and a restaurant id taken from settings or from a default.
Imports IntraSell_DLL

Partial Public Class FormVIP
    Private settings As New ClassSettings

    Const BASE_URL_TEST = "http://localhost:4200"
    Const BASE_URL_LIVE = "https://weborder.pro"

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Function GetWebOrderBaseAdresse() As String
        If CheckBoxTestSystem.Checked Then
            Return BASE_URL_TEST
        Else
            Return BASE_URL
        End If
    End Function

    Public Function GetWebOrderAdresse() As String
        ' For example, with the checkbox ticked and id "abc", this returns the test base followed
        ' by "/order/abc".
        Return GetWebOrderBaseAdresse() + "/order/" + Me.GetMandant()
    End Function

    Public Function GetMandant() As String
        Dim RestaurantId As String = ""

        ' The id is kept per instance under "VIP_restaurant_id" plus InstanzNr, and a missing or
        ' empty entry falls back to the "Firma" default value.
        If settings.Read("VIP_restaurant_id" + InstanzNr) IsNot Nothing Then
            RestaurantId = settings.Read("VIP_restaurant_id" + InstanzNr).ToString()
        End If
        If RestaurantId = "" Then
            RestaurantId = VarValue_Default("Firma", "Test")
        End If
        Return RestaurantId
    End Function
End Class
