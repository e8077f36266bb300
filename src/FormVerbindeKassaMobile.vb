' Displays the web-order cash register address as a QR code when the form loads. A checkbox stores
' a hide flag and closes the form.
Imports QRCoder
Imports IntraSell_Net_Base
Imports IntraSell_DLL

Public Class FormVerbindeKassaMobile

    Private Sub FormVerbindeKassaMobile_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MakeQRCode()
    End Sub

    Public Sub MakeQRCode()
        Dim qrGenerator As QRCodeUtil
        qrGenerator = New QRCodeUtil

        Dim strMessage As String
        strMessage = ModuleWeborder.GetWebOrderKassaAddresse()
        Dim qrCodeImage = qrGenerator.RenderQrCode(strMessage)

        PictureBoxQRCode.BackgroundImage = qrCodeImage
        PictureBoxQRCode.BackgroundImageLayout = ImageLayout.Center

    End Sub


    ''' <summary>
    ''' Each click saves the current checked state under WEBORDER_HIDE_INFO and closes the form at
    ''' once.
    ''' </summary>
    Private Sub CheckBoxHide_Click(sender As Object, e As EventArgs) Handles CheckBoxHide.Click
        SetVarValueBool("WEBORDER_HIDE_INFO", CheckBoxHide.Checked)
        Me.Close()
    End Sub
End Class
