' Stand-in for the host program's library IntraSell_Net_Base: the host's base form, its order pop-up
' and its QR code helper.
Imports System.Drawing
Imports QRCoder

Namespace IntraSell_Net_Base
    ''' <summary>The host's base form: a navigator on top and a close button at the bottom.</summary>
    Public Class AbstractForm
        Inherits Form

        Protected ParentBindingNavigator As BindingNavigator
        Protected ButtonSchliessen As Button

        Public Sub New()
            ParentBindingNavigator = New BindingNavigator() With {.Name = "ParentBindingNavigator", .Dock = DockStyle.Top}
            ButtonSchliessen = New Button() With {.Name = "ButtonSchliessen", .Text = "Schließen", .Dock = DockStyle.Bottom}
            Controls.Add(ParentBindingNavigator)
            Controls.Add(ButtonSchliessen)
        End Sub
    End Class

    ''' <summary>The host's order pop-up (not modal): OK requests a status or an info command for the order.</summary>
    Public Class PopUp
        Inherits Form

        Public LabelVorgang As Label
        Public PictureBoxLogo As PictureBox
        Public TextBoxInfo As TextBox
        Public TextBoxStatus As TextBox
        Public WithEvents ButtonOK As Button
        Private ReadOnly typ As String
        Private ReadOnly nummer As Integer

        Public Shared Sub ShowPopUp(system As String, woher As String, typ As String, nummer As Integer, title As String, logo As Image)
            Call New PopUp(system, woher, typ, nummer, title, logo).Show()
        End Sub

        Public Sub New(system As String, woher As String, typ As String, nummer As Integer, title As String, logo As Image)
            Me.typ = typ
            Me.nummer = nummer
            Name = "PopUp"
            Text = title
            ClientSize = New Size(360, 300)
            PictureBoxLogo = New PictureBox() With {.Name = "PictureBoxLogo", .Image = logo, .SizeMode = PictureBoxSizeMode.Zoom, .Bounds = New Rectangle(10, 10, 80, 80)}
            LabelVorgang = New Label() With {.Name = "LabelVorgang", .Bounds = New Rectangle(100, 10, 250, 80),
                .Text = title & vbCrLf & system & vbCrLf & woher & vbCrLf & typ & "-" & nummer}
            Dim labelInfo As New Label() With {.Text = "Minuten oder Text:", .Bounds = New Rectangle(10, 100, 340, 20)}
            TextBoxInfo = New TextBox() With {.Name = "TextBoxInfo", .Bounds = New Rectangle(10, 120, 340, 24)}
            Dim labelStatus As New Label() With {.Text = "Status:", .Bounds = New Rectangle(10, 155, 340, 20)}
            TextBoxStatus = New TextBox() With {.Name = "TextBoxStatus", .Bounds = New Rectangle(10, 175, 340, 24)}
            ButtonOK = New Button() With {.Name = "ButtonOK", .Text = "OK", .Bounds = New Rectangle(250, 230, 100, 40)}
            Controls.AddRange(New Control() {PictureBoxLogo, LabelVorgang, labelInfo, TextBoxInfo, labelStatus, TextBoxStatus, ButtonOK})
        End Sub

        Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
            If TextBoxStatus.Text <> "" Then
                ModuleGlobal.RequestCommand(New IntraSellVorgangStatusCommand() With {
                    .command = IntraSellCommands.VorgangStatus_Setzen, .Typ = typ, .Nummer = nummer, .Status = TextBoxStatus.Text})
            Else
                ModuleGlobal.RequestCommand(New IntraSellVorgangInfoCommand() With {.Typ = typ, .Nummer = nummer, .Info = TextBoxInfo.Text})
            End If
            Close()
        End Sub
    End Class

    ''' <summary>Renders a text as QR code image (QRCoder).</summary>
    Public Class QRCodeUtil
        Public Function RenderQrCode(text As String) As Bitmap
            Dim data = New QRCodeGenerator().CreateQrCode(text, QRCodeGenerator.ECCLevel.Q)
            Return New QRCode(data).GetGraphic(5)
        End Function
    End Class
End Namespace
