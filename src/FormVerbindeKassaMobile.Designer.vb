<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormVerbindeKassaMobile
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CheckBoxHide = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PictureBoxQRCode = New System.Windows.Forms.PictureBox()
        CType(Me.PictureBoxQRCode, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CheckBoxHide
        '
        Me.CheckBoxHide.AutoSize = True
        Me.CheckBoxHide.Location = New System.Drawing.Point(28, 36)
        Me.CheckBoxHide.Name = "CheckBoxHide"
        Me.CheckBoxHide.Size = New System.Drawing.Size(160, 17)
        Me.CheckBoxHide.TabIndex = 1
        Me.CheckBoxHide.Text = "Diese Info nicht mehr zeigen"
        Me.CheckBoxHide.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(25, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(277, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "QR Code scannen und Kassa mit Smartphone verbinden:"
        '
        'PictureBoxQRCode
        '
        Me.PictureBoxQRCode.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBoxQRCode.Location = New System.Drawing.Point(60, 59)
        Me.PictureBoxQRCode.Name = "PictureBoxQRCode"
        Me.PictureBoxQRCode.Size = New System.Drawing.Size(329, 332)
        Me.PictureBoxQRCode.TabIndex = 0
        Me.PictureBoxQRCode.TabStop = False
        '
        'FormVerbindeKassaMobile
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(466, 403)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CheckBoxHide)
        Me.Controls.Add(Me.PictureBoxQRCode)
        Me.Name = "FormVerbindeKassaMobile"
        Me.Text = "Verbinde die Kassa mit deinem Smartphone"
        CType(Me.PictureBoxQRCode, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PictureBoxQRCode As PictureBox
    Friend WithEvents CheckBoxHide As CheckBox
    Friend WithEvents Label1 As Label
End Class
