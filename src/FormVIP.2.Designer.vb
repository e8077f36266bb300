<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormVIP
    Inherits IntraSell_Net_Base.AbstractForm

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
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

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormVIP))
        Me.ButtonUploadProducts = New System.Windows.Forms.Button()
        Me.ButtonCreateRestaurant = New System.Windows.Forms.Button()
        Me.TextBoxRestaurantId = New System.Windows.Forms.TextBox()
        Me.LabelRestaurantId = New System.Windows.Forms.Label()
        Me.ButtonGetProductsCSV = New System.Windows.Forms.Button()
        Me.tabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPageAktionen = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.ButtonTest = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ButtonKüchendisplay = New System.Windows.Forms.Button()
        Me.ButtonOrderConfirm = New System.Windows.Forms.Button()
        Me.ButtonGetProductsActive = New System.Windows.Forms.Button()
        Me.ButtonGetOrders = New System.Windows.Forms.Button()
        Me.ButtonFlyer = New System.Windows.Forms.Button()
        Me.PictureBoxWebOrderPro = New System.Windows.Forms.PictureBox()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.CheckBoxTestSystem = New System.Windows.Forms.CheckBox()
        Me.ButtonDritteInstanzLoeschen = New System.Windows.Forms.Button()
        Me.ButtonDritteInstanz = New System.Windows.Forms.Button()
        Me.ButtonZweiteInstanzLoeschen = New System.Windows.Forms.Button()
        Me.ButtonZweiteInstanz = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TextBoxFolderIn = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ButtonSave = New System.Windows.Forms.Button()
        Me.TextBoxAPIURL = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBoxEmail = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ButtonLogoUpload = New System.Windows.Forms.Button()
        Me.TabPageDebug = New System.Windows.Forms.TabPage()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.textBoxResponse = New System.Windows.Forms.TextBox()
        Me.textBoxRequest = New System.Windows.Forms.TextBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.txtLog = New System.Windows.Forms.TextBox()
        Me.CheckBoxAktiv = New System.Windows.Forms.CheckBox()
        Me.PictureBoxLogo = New System.Windows.Forms.PictureBox()
        Me.TimerDownloadOrders = New System.Windows.Forms.Timer(Me.components)
        Me.LabelMessages = New System.Windows.Forms.Label()
        Me.ButtonWebOrder1 = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TextBoxWebOrderURL = New System.Windows.Forms.TextBox()
        Me.LabelInstanzNr = New System.Windows.Forms.Label()
        Me.UcMqttSubscriberHomepageVisits = New IntraSell_MQTT.ucMqttSubscriber()
        Me.UcMqttSubscriber1 = New IntraSell_MQTT.ucMqttSubscriber()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.UcMqttSubscriberKuechenDisplay = New IntraSell_MQTT.ucMqttSubscriber()
        Me.tabControl1.SuspendLayout()
        Me.TabPageAktionen.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.PictureBoxWebOrderPro, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage1.SuspendLayout()
        Me.TabPageDebug.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        CType(Me.PictureBoxLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonSchliessen
        '
        Me.ButtonSchliessen.Location = New System.Drawing.Point(935, 659)
        '
        'ButtonUploadProducts
        '
        Me.ButtonUploadProducts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonUploadProducts.Location = New System.Drawing.Point(247, 5)
        Me.ButtonUploadProducts.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ButtonUploadProducts.Name = "ButtonUploadProducts"
        Me.ButtonUploadProducts.Size = New System.Drawing.Size(235, 80)
        Me.ButtonUploadProducts.TabIndex = 1
        Me.ButtonUploadProducts.Text = "Produkte uploaden"
        Me.ButtonUploadProducts.UseVisualStyleBackColor = True
        '
        'ButtonCreateRestaurant
        '
        Me.ButtonCreateRestaurant.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonCreateRestaurant.Location = New System.Drawing.Point(4, 5)
        Me.ButtonCreateRestaurant.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ButtonCreateRestaurant.Name = "ButtonCreateRestaurant"
        Me.ButtonCreateRestaurant.Size = New System.Drawing.Size(235, 80)
        Me.ButtonCreateRestaurant.TabIndex = 4
        Me.ButtonCreateRestaurant.Text = "Firma anlegen / aktualisieren"
        Me.ButtonCreateRestaurant.UseVisualStyleBackColor = True
        '
        'TextBoxRestaurantId
        '
        Me.TextBoxRestaurantId.Location = New System.Drawing.Point(123, 28)
        Me.TextBoxRestaurantId.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TextBoxRestaurantId.Name = "TextBoxRestaurantId"
        Me.TextBoxRestaurantId.Size = New System.Drawing.Size(368, 26)
        Me.TextBoxRestaurantId.TabIndex = 5
        '
        'LabelRestaurantId
        '
        Me.LabelRestaurantId.AutoSize = True
        Me.LabelRestaurantId.Location = New System.Drawing.Point(14, 28)
        Me.LabelRestaurantId.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelRestaurantId.Name = "LabelRestaurantId"
        Me.LabelRestaurantId.Size = New System.Drawing.Size(107, 20)
        Me.LabelRestaurantId.TabIndex = 6
        Me.LabelRestaurantId.Text = "RestaurantId:"
        '
        'ButtonGetProductsCSV
        '
        Me.ButtonGetProductsCSV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonGetProductsCSV.Location = New System.Drawing.Point(247, 95)
        Me.ButtonGetProductsCSV.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ButtonGetProductsCSV.Name = "ButtonGetProductsCSV"
        Me.ButtonGetProductsCSV.Size = New System.Drawing.Size(235, 80)
        Me.ButtonGetProductsCSV.TabIndex = 7
        Me.ButtonGetProductsCSV.Text = "Produkte CSV herunterladen"
        Me.ButtonGetProductsCSV.UseVisualStyleBackColor = True
        '
        'tabControl1
        '
        Me.tabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabControl1.Controls.Add(Me.TabPageAktionen)
        Me.tabControl1.Controls.Add(Me.TabPage1)
        Me.tabControl1.Controls.Add(Me.TabPageDebug)
        Me.tabControl1.Controls.Add(Me.TabPage3)
        Me.tabControl1.Location = New System.Drawing.Point(12, 256)
        Me.tabControl1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tabControl1.Name = "tabControl1"
        Me.tabControl1.SelectedIndex = 0
        Me.tabControl1.Size = New System.Drawing.Size(987, 491)
        Me.tabControl1.TabIndex = 8
        '
        'TabPageAktionen
        '
        Me.TabPageAktionen.Controls.Add(Me.TableLayoutPanel2)
        Me.TabPageAktionen.Controls.Add(Me.PictureBoxWebOrderPro)
        Me.TabPageAktionen.Location = New System.Drawing.Point(4, 29)
        Me.TabPageAktionen.Name = "TabPageAktionen"
        Me.TabPageAktionen.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageAktionen.Size = New System.Drawing.Size(979, 458)
        Me.TabPageAktionen.TabIndex = 3
        Me.TabPageAktionen.Text = "Aktionen"
        Me.TabPageAktionen.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 4
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.ButtonCreateRestaurant, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.ButtonTest, 3, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.Label7, 3, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.ButtonKüchendisplay, 2, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.ButtonUploadProducts, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.ButtonGetProductsCSV, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.ButtonOrderConfirm, 3, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.ButtonGetProductsActive, 1, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.ButtonGetOrders, 3, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.ButtonFlyer, 2, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 5
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(973, 452)
        Me.TableLayoutPanel2.TabIndex = 110
        '
        'ButtonTest
        '
        Me.ButtonTest.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonTest.Location = New System.Drawing.Point(733, 185)
        Me.ButtonTest.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ButtonTest.Name = "ButtonTest"
        Me.ButtonTest.Size = New System.Drawing.Size(236, 80)
        Me.ButtonTest.TabIndex = 108
        Me.ButtonTest.Text = "Test"
        Me.ButtonTest.UseVisualStyleBackColor = True
        Me.ButtonTest.Visible = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label7.Location = New System.Drawing.Point(732, 270)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(238, 90)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "Orders werden mit dem Plugin Lieferservice importiert."
        '
        'ButtonKüchendisplay
        '
        Me.ButtonKüchendisplay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonKüchendisplay.Image = My.Resources.Resources.monitor
        Me.ButtonKüchendisplay.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonKüchendisplay.Location = New System.Drawing.Point(490, 95)
        Me.ButtonKüchendisplay.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ButtonKüchendisplay.Name = "ButtonKüchendisplay"
        Me.ButtonKüchendisplay.Size = New System.Drawing.Size(235, 80)
        Me.ButtonKüchendisplay.TabIndex = 109
        Me.ButtonKüchendisplay.Tag = "Küchen Display"
        Me.ButtonKüchendisplay.Text = "Küchen Display Link"
        Me.ButtonKüchendisplay.UseVisualStyleBackColor = True
        '
        'ButtonOrderConfirm
        '
        Me.ButtonOrderConfirm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonOrderConfirm.Location = New System.Drawing.Point(733, 95)
        Me.ButtonOrderConfirm.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ButtonOrderConfirm.Name = "ButtonOrderConfirm"
        Me.ButtonOrderConfirm.Size = New System.Drawing.Size(236, 80)
        Me.ButtonOrderConfirm.TabIndex = 8
        Me.ButtonOrderConfirm.Text = "(test) Order confirm"
        Me.ButtonOrderConfirm.UseVisualStyleBackColor = True
        Me.ButtonOrderConfirm.Visible = False
        '
        'ButtonGetProductsActive
        '
        Me.ButtonGetProductsActive.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonGetProductsActive.Location = New System.Drawing.Point(247, 185)
        Me.ButtonGetProductsActive.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ButtonGetProductsActive.Name = "ButtonGetProductsActive"
        Me.ButtonGetProductsActive.Size = New System.Drawing.Size(235, 80)
        Me.ButtonGetProductsActive.TabIndex = 11
        Me.ButtonGetProductsActive.Text = "Produkte  herunterladen (aktuelle online)"
        Me.ButtonGetProductsActive.UseVisualStyleBackColor = True
        '
        'ButtonGetOrders
        '
        Me.ButtonGetOrders.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonGetOrders.Location = New System.Drawing.Point(733, 5)
        Me.ButtonGetOrders.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ButtonGetOrders.Name = "ButtonGetOrders"
        Me.ButtonGetOrders.Size = New System.Drawing.Size(236, 80)
        Me.ButtonGetOrders.TabIndex = 0
        Me.ButtonGetOrders.Text = "Orders importieren"
        Me.ButtonGetOrders.UseVisualStyleBackColor = True
        '
        'ButtonFlyer
        '
        Me.ButtonFlyer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonFlyer.Location = New System.Drawing.Point(490, 5)
        Me.ButtonFlyer.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ButtonFlyer.Name = "ButtonFlyer"
        Me.ButtonFlyer.Size = New System.Drawing.Size(235, 80)
        Me.ButtonFlyer.TabIndex = 9
        Me.ButtonFlyer.Text = "Flyer erstellen"
        Me.ButtonFlyer.UseVisualStyleBackColor = True
        '
        'PictureBoxWebOrderPro
        '
        Me.PictureBoxWebOrderPro.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBoxWebOrderPro.Image = My.Resources.Resources.weborder_pro_logo2
        Me.PictureBoxWebOrderPro.InitialImage = CType(resources.GetObject("PictureBoxWebOrderPro.InitialImage"), System.Drawing.Image)
        Me.PictureBoxWebOrderPro.Location = New System.Drawing.Point(833, 8)
        Me.PictureBoxWebOrderPro.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PictureBoxWebOrderPro.Name = "PictureBoxWebOrderPro"
        Me.PictureBoxWebOrderPro.Size = New System.Drawing.Size(127, 60)
        Me.PictureBoxWebOrderPro.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBoxWebOrderPro.TabIndex = 107
        Me.PictureBoxWebOrderPro.TabStop = False
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.CheckBoxTestSystem)
        Me.TabPage1.Controls.Add(Me.ButtonDritteInstanzLoeschen)
        Me.TabPage1.Controls.Add(Me.ButtonDritteInstanz)
        Me.TabPage1.Controls.Add(Me.ButtonZweiteInstanzLoeschen)
        Me.TabPage1.Controls.Add(Me.ButtonZweiteInstanz)
        Me.TabPage1.Controls.Add(Me.Label10)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.TextBoxFolderIn)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.ButtonSave)
        Me.TabPage1.Controls.Add(Me.TextBoxAPIURL)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.TextBoxEmail)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.ButtonLogoUpload)
        Me.TabPage1.Controls.Add(Me.LabelRestaurantId)
        Me.TabPage1.Controls.Add(Me.TextBoxRestaurantId)
        Me.TabPage1.Location = New System.Drawing.Point(4, 29)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TabPage1.Size = New System.Drawing.Size(979, 458)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Konfiguration"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'CheckBoxTestSystem
        '
        Me.CheckBoxTestSystem.AutoSize = True
        Me.CheckBoxTestSystem.Location = New System.Drawing.Point(503, 99)
        Me.CheckBoxTestSystem.Name = "CheckBoxTestSystem"
        Me.CheckBoxTestSystem.Size = New System.Drawing.Size(109, 24)
        Me.CheckBoxTestSystem.TabIndex = 112
        Me.CheckBoxTestSystem.Text = "Testsystem"
        Me.CheckBoxTestSystem.UseVisualStyleBackColor = True
        '
        'ButtonDritteInstanzLoeschen
        '
        Me.ButtonDritteInstanzLoeschen.Location = New System.Drawing.Point(315, 276)
        Me.ButtonDritteInstanzLoeschen.Name = "ButtonDritteInstanzLoeschen"
        Me.ButtonDritteInstanzLoeschen.Size = New System.Drawing.Size(176, 43)
        Me.ButtonDritteInstanzLoeschen.TabIndex = 111
        Me.ButtonDritteInstanzLoeschen.Text = "Lösche Instanz #3"
        Me.ButtonDritteInstanzLoeschen.UseVisualStyleBackColor = True
        '
        'ButtonDritteInstanz
        '
        Me.ButtonDritteInstanz.Location = New System.Drawing.Point(123, 276)
        Me.ButtonDritteInstanz.Name = "ButtonDritteInstanz"
        Me.ButtonDritteInstanz.Size = New System.Drawing.Size(176, 43)
        Me.ButtonDritteInstanz.TabIndex = 110
        Me.ButtonDritteInstanz.Text = "Starte Instanz #3"
        Me.ButtonDritteInstanz.UseVisualStyleBackColor = True
        '
        'ButtonZweiteInstanzLoeschen
        '
        Me.ButtonZweiteInstanzLoeschen.Location = New System.Drawing.Point(315, 227)
        Me.ButtonZweiteInstanzLoeschen.Name = "ButtonZweiteInstanzLoeschen"
        Me.ButtonZweiteInstanzLoeschen.Size = New System.Drawing.Size(176, 43)
        Me.ButtonZweiteInstanzLoeschen.TabIndex = 109
        Me.ButtonZweiteInstanzLoeschen.Text = "Lösche Instanz #2"
        Me.ButtonZweiteInstanzLoeschen.UseVisualStyleBackColor = True
        '
        'ButtonZweiteInstanz
        '
        Me.ButtonZweiteInstanz.Location = New System.Drawing.Point(123, 227)
        Me.ButtonZweiteInstanz.Name = "ButtonZweiteInstanz"
        Me.ButtonZweiteInstanz.Size = New System.Drawing.Size(176, 43)
        Me.ButtonZweiteInstanz.TabIndex = 108
        Me.ButtonZweiteInstanz.Text = "Starte Instanz #2"
        Me.ButtonZweiteInstanz.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(499, 140)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(289, 20)
        Me.Label10.TabIndex = 107
        Me.Label10.Text = "Orders werden hier gespeichert c:\vip\in\"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(499, 67)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(243, 20)
        Me.Label9.TabIndex = 106
        Me.Label9.Text = "Email für Order Benachrichtigung"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(499, 34)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(285, 20)
        Me.Label8.TabIndex = 105
        Me.Label8.Text = "Ohne Sonderzeichen und Leerzeichen!"
        '
        'TextBoxFolderIn
        '
        Me.TextBoxFolderIn.Enabled = False
        Me.TextBoxFolderIn.Location = New System.Drawing.Point(123, 134)
        Me.TextBoxFolderIn.Name = "TextBoxFolderIn"
        Me.TextBoxFolderIn.Size = New System.Drawing.Size(368, 26)
        Me.TextBoxFolderIn.TabIndex = 103
        Me.TextBoxFolderIn.Text = "c:\vip\in\"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(14, 137)
        Me.Label6.Margin = New System.Windows.Forms.Padding(3)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(95, 20)
        Me.Label6.TabIndex = 104
        Me.Label6.Text = "Verzeichnis:"
        '
        'ButtonSave
        '
        Me.ButtonSave.Location = New System.Drawing.Point(123, 333)
        Me.ButtonSave.Name = "ButtonSave"
        Me.ButtonSave.Size = New System.Drawing.Size(368, 47)
        Me.ButtonSave.TabIndex = 102
        Me.ButtonSave.Text = "Speichern"
        Me.ButtonSave.UseVisualStyleBackColor = True
        '
        'TextBoxAPIURL
        '
        Me.TextBoxAPIURL.Enabled = False
        Me.TextBoxAPIURL.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxAPIURL.Location = New System.Drawing.Point(123, 100)
        Me.TextBoxAPIURL.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TextBoxAPIURL.Name = "TextBoxAPIURL"
        Me.TextBoxAPIURL.Size = New System.Drawing.Size(368, 26)
        Me.TextBoxAPIURL.TabIndex = 100
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(14, 100)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(63, 20)
        Me.Label4.TabIndex = 101
        Me.Label4.Text = "API Url:"
        '
        'TextBoxEmail
        '
        Me.TextBoxEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxEmail.Location = New System.Drawing.Point(123, 64)
        Me.TextBoxEmail.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TextBoxEmail.Name = "TextBoxEmail"
        Me.TextBoxEmail.Size = New System.Drawing.Size(368, 26)
        Me.TextBoxEmail.TabIndex = 98
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(14, 64)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 20)
        Me.Label3.TabIndex = 99
        Me.Label3.Text = "Email:"
        '
        'ButtonLogoUpload
        '
        Me.ButtonLogoUpload.Location = New System.Drawing.Point(123, 179)
        Me.ButtonLogoUpload.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ButtonLogoUpload.Name = "ButtonLogoUpload"
        Me.ButtonLogoUpload.Size = New System.Drawing.Size(176, 40)
        Me.ButtonLogoUpload.TabIndex = 7
        Me.ButtonLogoUpload.Text = "Logo konfigurieren"
        Me.ButtonLogoUpload.UseVisualStyleBackColor = True
        '
        'TabPageDebug
        '
        Me.TabPageDebug.Controls.Add(Me.Label2)
        Me.TabPageDebug.Controls.Add(Me.Label1)
        Me.TabPageDebug.Controls.Add(Me.textBoxResponse)
        Me.TabPageDebug.Controls.Add(Me.textBoxRequest)
        Me.TabPageDebug.Location = New System.Drawing.Point(4, 29)
        Me.TabPageDebug.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TabPageDebug.Name = "TabPageDebug"
        Me.TabPageDebug.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TabPageDebug.Size = New System.Drawing.Size(979, 458)
        Me.TabPageDebug.TabIndex = 1
        Me.TabPageDebug.Text = "Debug"
        Me.TabPageDebug.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 212)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(82, 20)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Response"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 6)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(70, 20)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Request"
        '
        'textBoxResponse
        '
        Me.textBoxResponse.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textBoxResponse.Location = New System.Drawing.Point(4, 242)
        Me.textBoxResponse.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textBoxResponse.Multiline = True
        Me.textBoxResponse.Name = "textBoxResponse"
        Me.textBoxResponse.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.textBoxResponse.Size = New System.Drawing.Size(971, 267)
        Me.textBoxResponse.TabIndex = 5
        '
        'textBoxRequest
        '
        Me.textBoxRequest.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textBoxRequest.Location = New System.Drawing.Point(6, 32)
        Me.textBoxRequest.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textBoxRequest.Multiline = True
        Me.textBoxRequest.Name = "textBoxRequest"
        Me.textBoxRequest.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.textBoxRequest.Size = New System.Drawing.Size(969, 156)
        Me.textBoxRequest.TabIndex = 4
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.txtLog)
        Me.TabPage3.Location = New System.Drawing.Point(4, 29)
        Me.TabPage3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TabPage3.Size = New System.Drawing.Size(979, 458)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Log"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'txtLog
        '
        Me.txtLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtLog.Location = New System.Drawing.Point(4, 5)
        Me.txtLog.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtLog.Multiline = True
        Me.txtLog.Name = "txtLog"
        Me.txtLog.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtLog.Size = New System.Drawing.Size(971, 448)
        Me.txtLog.TabIndex = 11
        '
        'CheckBoxAktiv
        '
        Me.CheckBoxAktiv.AutoSize = True
        Me.CheckBoxAktiv.Location = New System.Drawing.Point(3, 49)
        Me.CheckBoxAktiv.Name = "CheckBoxAktiv"
        Me.CheckBoxAktiv.Size = New System.Drawing.Size(62, 24)
        Me.CheckBoxAktiv.TabIndex = 97
        Me.CheckBoxAktiv.Text = "Aktiv"
        Me.CheckBoxAktiv.UseVisualStyleBackColor = True
        '
        'PictureBoxLogo
        '
        Me.PictureBoxLogo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBoxLogo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBoxLogo.Location = New System.Drawing.Point(740, 5)
        Me.PictureBoxLogo.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PictureBoxLogo.Name = "PictureBoxLogo"
        Me.TableLayoutPanel1.SetRowSpan(Me.PictureBoxLogo, 3)
        Me.PictureBoxLogo.Size = New System.Drawing.Size(239, 128)
        Me.PictureBoxLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBoxLogo.TabIndex = 9
        Me.PictureBoxLogo.TabStop = False
        '
        'TimerDownloadOrders
        '
        Me.TimerDownloadOrders.Interval = 30000
        '
        'LabelMessages
        '
        Me.LabelMessages.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelMessages.Location = New System.Drawing.Point(149, 184)
        Me.LabelMessages.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelMessages.Name = "LabelMessages"
        Me.LabelMessages.Size = New System.Drawing.Size(482, 20)
        Me.LabelMessages.TabIndex = 10
        Me.LabelMessages.Text = "Nachrichten"
        '
        'ButtonWebOrder1
        '
        Me.ButtonWebOrder1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonWebOrder1.Location = New System.Drawing.Point(639, 3)
        Me.ButtonWebOrder1.Name = "ButtonWebOrder1"
        Me.ButtonWebOrder1.Size = New System.Drawing.Size(94, 34)
        Me.ButtonWebOrder1.TabIndex = 104
        Me.ButtonWebOrder1.Text = "Start"
        Me.ButtonWebOrder1.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(123, 20)
        Me.Label5.TabIndex = 103
        Me.Label5.Text = "WebOrder URL:"
        '
        'TextBoxWebOrderURL
        '
        Me.TextBoxWebOrderURL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxWebOrderURL.BackColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.TextBoxWebOrderURL.Enabled = False
        Me.TextBoxWebOrderURL.Location = New System.Drawing.Point(148, 3)
        Me.TextBoxWebOrderURL.Name = "TextBoxWebOrderURL"
        Me.TextBoxWebOrderURL.Size = New System.Drawing.Size(484, 26)
        Me.TextBoxWebOrderURL.TabIndex = 102
        '
        'LabelInstanzNr
        '
        Me.LabelInstanzNr.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelInstanzNr.AutoSize = True
        Me.LabelInstanzNr.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelInstanzNr.Location = New System.Drawing.Point(842, 138)
        Me.LabelInstanzNr.Name = "LabelInstanzNr"
        Me.LabelInstanzNr.Size = New System.Drawing.Size(138, 37)
        Me.LabelInstanzNr.TabIndex = 106
        Me.LabelInstanzNr.Text = "Instanz#"
        '
        'UcMqttSubscriberHomepageVisits
        '
        Me.UcMqttSubscriberHomepageVisits.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UcMqttSubscriberHomepageVisits.Location = New System.Drawing.Point(146, 93)
        Me.UcMqttSubscriberHomepageVisits.Margin = New System.Windows.Forms.Padding(1)
        Me.UcMqttSubscriberHomepageVisits.Name = "UcMqttSubscriberHomepageVisits"
        Me.UcMqttSubscriberHomepageVisits.Size = New System.Drawing.Size(488, 44)
        Me.UcMqttSubscriberHomepageVisits.TabIndex = 107
        '
        'UcMqttSubscriber1
        '
        Me.UcMqttSubscriber1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UcMqttSubscriber1.Location = New System.Drawing.Point(146, 47)
        Me.UcMqttSubscriber1.Margin = New System.Windows.Forms.Padding(1)
        Me.UcMqttSubscriber1.Name = "UcMqttSubscriber1"
        Me.UcMqttSubscriber1.Size = New System.Drawing.Size(488, 44)
        Me.UcMqttSubscriber1.TabIndex = 105
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.75076!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 49.8474!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.27467!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.UcMqttSubscriberKuechenDisplay, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.CheckBoxAktiv, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.UcMqttSubscriberHomepageVisits, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.ButtonWebOrder1, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label5, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxWebOrderURL, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.PictureBoxLogo, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.UcMqttSubscriber1, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelInstanzNr, 3, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelMessages, 1, 4)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(12, 42)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 5
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(983, 206)
        Me.TableLayoutPanel1.TabIndex = 108
        '
        'UcMqttSubscriberKuechenDisplay
        '
        Me.UcMqttSubscriberKuechenDisplay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UcMqttSubscriberKuechenDisplay.Location = New System.Drawing.Point(146, 139)
        Me.UcMqttSubscriberKuechenDisplay.Margin = New System.Windows.Forms.Padding(1)
        Me.UcMqttSubscriberKuechenDisplay.Name = "UcMqttSubscriberKuechenDisplay"
        Me.UcMqttSubscriberKuechenDisplay.Size = New System.Drawing.Size(488, 44)
        Me.UcMqttSubscriberKuechenDisplay.TabIndex = 109
        '
        'FormVIP
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gold
        Me.ClientSize = New System.Drawing.Size(1008, 761)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.tabControl1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(44, Byte), Integer))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "FormVIP"
        Me.Text = "weborder.pro Sync, Vers. 29.12.2025"
        Me.Controls.SetChildIndex(Me.tabControl1, 0)
        Me.Controls.SetChildIndex(Me.ButtonSchliessen, 0)
        Me.Controls.SetChildIndex(Me.TableLayoutPanel1, 0)
        Me.tabControl1.ResumeLayout(False)
        Me.TabPageAktionen.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        CType(Me.PictureBoxWebOrderPro, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPageDebug.ResumeLayout(False)
        Me.TabPageDebug.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        CType(Me.PictureBoxLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents txtLog As TextBox
    Friend WithEvents UcMqttSubscriber1 As IntraSell_MQTT.ucMqttSubscriber
End Class
