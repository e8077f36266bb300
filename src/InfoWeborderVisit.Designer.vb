<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InfoWeborderVisit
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
        Me.LabelInfo = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.ButtonSendeHallo = New System.Windows.Forms.Button()
        Me.UcMqttSubscriberHomepageVisits = New IntraSell_MQTT.ucMqttSubscriber()
        Me.SuspendLayout()
        '
        'LabelInfo
        '
        Me.LabelInfo.AutoSize = True
        Me.LabelInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelInfo.Location = New System.Drawing.Point(20, 20)
        Me.LabelInfo.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelInfo.Name = "LabelInfo"
        Me.LabelInfo.Size = New System.Drawing.Size(443, 24)
        Me.LabelInfo.TabIndex = 0
        Me.LabelInfo.Text = "Jemand besucht gerade deine Shopportal.example Seite!"
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.Location = New System.Drawing.Point(26, 76)
        Me.TextBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(231, 156)
        Me.TextBox1.TabIndex = 109
        Me.TextBox1.Text = "Hallo! Wir haben offen und freuen uns auf Deiner Bestellung!"
        '
        'ButtonSendeHallo
        '
        Me.ButtonSendeHallo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonSendeHallo.BackgroundImage = My.Resources.Resources.More
        Me.ButtonSendeHallo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.ButtonSendeHallo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonSendeHallo.Location = New System.Drawing.Point(268, 163)
        Me.ButtonSendeHallo.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ButtonSendeHallo.Name = "ButtonSendeHallo"
        Me.ButtonSendeHallo.Size = New System.Drawing.Size(204, 67)
        Me.ButtonSendeHallo.TabIndex = 1
        Me.ButtonSendeHallo.Text = "Sende Text an Kunden"
        Me.ButtonSendeHallo.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ButtonSendeHallo.UseVisualStyleBackColor = True
        '
        'UcMqttSubscriberHomepageVisits
        '
        Me.UcMqttSubscriberHomepageVisits.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcMqttSubscriberHomepageVisits.Location = New System.Drawing.Point(2, 239)
        Me.UcMqttSubscriberHomepageVisits.Margin = New System.Windows.Forms.Padding(6, 8, 6, 8)
        Me.UcMqttSubscriberHomepageVisits.Name = "UcMqttSubscriberHomepageVisits"
        Me.UcMqttSubscriberHomepageVisits.Size = New System.Drawing.Size(470, 43)
        Me.UcMqttSubscriberHomepageVisits.TabIndex = 108
        '
        'InfoWeborderVisit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gold
        Me.ClientSize = New System.Drawing.Size(502, 286)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.UcMqttSubscriberHomepageVisits)
        Me.Controls.Add(Me.ButtonSendeHallo)
        Me.Controls.Add(Me.LabelInfo)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "InfoWeborderVisit"
        Me.Text = "Info Weborder Visit"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelInfo As Label
    Friend WithEvents ButtonSendeHallo As Button
    Friend WithEvents UcMqttSubscriberHomepageVisits As IntraSell_MQTT.ucMqttSubscriber
    Friend WithEvents TextBox1 As TextBox
End Class
