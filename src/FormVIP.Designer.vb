<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormVIP
    Inherits IntraSell_Net_Base.AbstractForm

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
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
        Me.ButtonWebOrderQRCode = New System.Windows.Forms.Button()
        Me.ButtonOnlineMenu = New System.Windows.Forms.Button()
        Me.ButtonTest = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ButtonKüchendisplay = New System.Windows.Forms.Button()
        Me.ButtonOrderConfirm = New System.Windows.Forms.Button()
        Me.ButtonGetProductsActive = New System.Windows.Forms.Button()
        Me.ButtonGetOrders = New System.Windows.Forms.Button()
        Me.ButtonFlyer = New System.Windows.Forms.Button()
        Me.chkNurOnlineProdukteExportieren = New System.Windows.Forms.CheckBox()
        Me.CheckBoxMobileKassaAktiv = New System.Windows.Forms.CheckBox()
        Me.PictureBoxWebOrderPro = New System.Windows.Forms.PictureBox()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.ButtonWebOrderDatenHolen = New System.Windows.Forms.Button()
        Me.InfoWeborderTextAendern = New System.Windows.Forms.Button()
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
        Me.TabPageMQTT = New System.Windows.Forms.TabPage()
        Me.UcMqttSubscriberKassa = New IntraSell_MQTT.ucMqttSubscriber()
        Me.UcMqttSubscriberOrderData = New IntraSell_MQTT.ucMqttSubscriber()
        Me.UcMqttSubscriberKuechenDisplay = New IntraSell_MQTT.ucMqttSubscriber()
        Me.UcMqttSubscriberHomepageVisits = New IntraSell_MQTT.ucMqttSubscriber()
        Me.CheckBoxAktiv = New System.Windows.Forms.CheckBox()
        Me.PictureBoxLogo = New System.Windows.Forms.PictureBox()
        Me.TimerDownloadOrders = New System.Windows.Forms.Timer(Me.components)
        Me.LabelMessages = New System.Windows.Forms.Label()
        Me.ButtonWebOrder1 = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TextBoxWebOrderURL = New System.Windows.Forms.TextBox()
        Me.LabelInstanzNr = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.tabControl1.SuspendLayout()
        Me.TabPageAktionen.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.PictureBoxWebOrderPro, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage1.SuspendLayout()
        Me.TabPageDebug.SuspendLayout()
        Me.TabPageMQTT.SuspendLayout()
        CType(Me.PictureBoxLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonSchliessen
        '
        Me.ButtonSchliessen.Location = New System.Drawing.Point(935, 559)
        '
        'ButtonUploadProducts
        '
        Me.ButtonUploadProducts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonUploadProducts.Location = New System.Drawing.Point(247, 5)
        Me.ButtonUploadProducts.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ButtonUploadProducts.Name = "ButtonUploadProducts"
        Me.ButtonUploadProducts.Size = New System.Drawing.Size(235, 77)
        Me.ButtonUploadProducts.TabIndex = 1
        Me.ButtonUploadProducts.Text = "Produkte uploaden"
        Me.ButtonUploadProducts.UseVisualStyleBackColor = True
        '
        'ButtonCreateRestaurant
        '
        Me.ButtonCreateRestaurant.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonCreateRestaurant.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonCreateRestaurant.Location = New System.Drawing.Point(4, 5)
        Me.ButtonCreateRestaurant.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ButtonCreateRestaurant.Name = "ButtonCreateRestaurant"
        Me.ButtonCreateRestaurant.Size = New System.Drawing.Size(235, 77)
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
        Me.ButtonGetProductsCSV.Location = New System.Drawing.Point(247, 179)
        Me.ButtonGetProductsCSV.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ButtonGetProductsCSV.Name = "ButtonGetProductsCSV"
        Me.ButtonGetProductsCSV.Size = New System.Drawing.Size(235, 77)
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
        Me.tabControl1.Controls.Add(Me.TabPageMQTT)
        Me.tabControl1.Location = New System.Drawing.Point(12, 172)
        Me.tabControl1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tabControl1.Name = "tabControl1"
        Me.tabControl1.SelectedIndex = 0
        Me.tabControl1.Size = New System.Drawing.Size(987, 475)
        Me.tabControl1.TabIndex = 8
        '
        'TabPageAktionen
        '
        Me.TabPageAktionen.Controls.Add(Me.TableLayoutPanel2)
        Me.TabPageAktionen.Controls.Add(Me.PictureBoxWebOrderPro)
        Me.TabPageAktionen.Location = New System.Drawing.Point(4, 29)
        Me.TabPageAktionen.Name = "TabPageAktionen"
        Me.TabPageAktionen.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageAktionen.Size = New System.Drawing.Size(979, 442)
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
        Me.TableLayoutPanel2.Controls.Add(Me.ButtonWebOrderQRCode, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.ButtonOnlineMenu, 2, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.ButtonCreateRestaurant, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.ButtonTest, 3, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.Label7, 3, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.ButtonKüchendisplay, 2, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.ButtonUploadProducts, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.ButtonGetProductsCSV, 1, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.ButtonOrderConfirm, 3, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.ButtonGetProductsActive, 1, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.ButtonGetOrders, 3, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.ButtonFlyer, 2, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.chkNurOnlineProdukteExportieren, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.CheckBoxMobileKassaAktiv, 0, 1)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 5
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(973, 436)
        Me.TableLayoutPanel2.TabIndex = 110
        '
        'ButtonWebOrderQRCode
        '
        Me.ButtonWebOrderQRCode.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.ButtonWebOrderQRCode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonWebOrderQRCode.ForeColor = System.Drawing.Color.RoyalBlue
        Me.ButtonWebOrderQRCode.Image = My.Resources.Resources.qr_code_24dp_1F1F1F_FILL0_wght400_GRAD0_opsz24
        Me.ButtonWebOrderQRCode.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonWebOrderQRCode.Location = New System.Drawing.Point(3, 177)
        Me.ButtonWebOrderQRCode.Name = "ButtonWebOrderQRCode"
        Me.ButtonWebOrderQRCode.Size = New System.Drawing.Size(237, 81)
        Me.ButtonWebOrderQRCode.TabIndex = 113
        Me.ButtonWebOrderQRCode.Text = vbLf & "QR Code für Mobile Kassa"
        Me.ButtonWebOrderQRCode.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonWebOrderQRCode.UseVisualStyleBackColor = True
        '
        'ButtonOnlineMenu
        '
        Me.ButtonOnlineMenu.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonOnlineMenu.Image = My.Resources.Resources.table_32xGray1
        Me.ButtonOnlineMenu.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonOnlineMenu.Location = New System.Drawing.Point(486, 174)
        Me.ButtonOnlineMenu.Margin = New System.Windows.Forms.Padding(0)
        Me.ButtonOnlineMenu.Name = "ButtonOnlineMenu"
        Me.ButtonOnlineMenu.Size = New System.Drawing.Size(243, 87)
        Me.ButtonOnlineMenu.TabIndex = 110
        Me.ButtonOnlineMenu.Text = "QR Codes für " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Tisch Bestellung"
        Me.ButtonOnlineMenu.UseVisualStyleBackColor = True
        '
        'ButtonTest
        '
        Me.ButtonTest.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonTest.Location = New System.Drawing.Point(733, 179)
        Me.ButtonTest.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ButtonTest.Name = "ButtonTest"
        Me.ButtonTest.Size = New System.Drawing.Size(236, 77)
        Me.ButtonTest.TabIndex = 108
        Me.ButtonTest.Text = "Test"
        Me.ButtonTest.UseVisualStyleBackColor = True
        Me.ButtonTest.Visible = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label7.Location = New System.Drawing.Point(732, 261)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(238, 87)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "Orders werden mit dem Plugin Lieferservice importiert."
        '
        'ButtonKüchendisplay
        '
        Me.ButtonKüchendisplay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonKüchendisplay.Image = My.Resources.Resources.monitor
        Me.ButtonKüchendisplay.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonKüchendisplay.Location = New System.Drawing.Point(490, 92)
        Me.ButtonKüchendisplay.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ButtonKüchendisplay.Name = "ButtonKüchendisplay"
        Me.ButtonKüchendisplay.Size = New System.Drawing.Size(235, 77)
        Me.ButtonKüchendisplay.TabIndex = 109
        Me.ButtonKüchendisplay.Tag = "Küchen Display"
        Me.ButtonKüchendisplay.Text = "Küchen Display Link"
        Me.ButtonKüchendisplay.UseVisualStyleBackColor = True
        '
        'ButtonOrderConfirm
        '
        Me.ButtonOrderConfirm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonOrderConfirm.Location = New System.Drawing.Point(733, 92)
        Me.ButtonOrderConfirm.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ButtonOrderConfirm.Name = "ButtonOrderConfirm"
        Me.ButtonOrderConfirm.Size = New System.Drawing.Size(236, 77)
        Me.ButtonOrderConfirm.TabIndex = 8
        Me.ButtonOrderConfirm.Text = "(test) Order confirm"
        Me.ButtonOrderConfirm.UseVisualStyleBackColor = True
        Me.ButtonOrderConfirm.Visible = False
        '
        'ButtonGetProductsActive
        '
        Me.ButtonGetProductsActive.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonGetProductsActive.Location = New System.Drawing.Point(247, 353)
        Me.ButtonGetProductsActive.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ButtonGetProductsActive.Name = "ButtonGetProductsActive"
        Me.ButtonGetProductsActive.Size = New System.Drawing.Size(235, 78)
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
        Me.ButtonGetOrders.Size = New System.Drawing.Size(236, 77)
        Me.ButtonGetOrders.TabIndex = 0
        Me.ButtonGetOrders.Text = "Orders importieren"
        Me.ButtonGetOrders.UseVisualStyleBackColor = True
        '
        'ButtonFlyer
        '
        Me.ButtonFlyer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonFlyer.Image = My.Resources.Resources.campaign_24dp_1F1F1F_FILL0_wght400_GRAD0_opsz24
        Me.ButtonFlyer.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonFlyer.Location = New System.Drawing.Point(490, 5)
        Me.ButtonFlyer.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ButtonFlyer.Name = "ButtonFlyer"
        Me.ButtonFlyer.Size = New System.Drawing.Size(235, 77)
        Me.ButtonFlyer.TabIndex = 9
        Me.ButtonFlyer.Text = "Flyer erstellen"
        Me.ButtonFlyer.UseVisualStyleBackColor = True
        '
        'chkNurOnlineProdukteExportieren
        '
        Me.chkNurOnlineProdukteExportieren.AutoSize = True
        Me.chkNurOnlineProdukteExportieren.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkNurOnlineProdukteExportieren.Location = New System.Drawing.Point(246, 90)
        Me.chkNurOnlineProdukteExportieren.Name = "chkNurOnlineProdukteExportieren"
        Me.chkNurOnlineProdukteExportieren.Size = New System.Drawing.Size(237, 81)
        Me.chkNurOnlineProdukteExportieren.TabIndex = 111
        Me.chkNurOnlineProdukteExportieren.Text = "nur Online Produkte Exportieren"
        Me.chkNurOnlineProdukteExportieren.UseVisualStyleBackColor = True
        '
        'CheckBoxMobileKassaAktiv
        '
        Me.CheckBoxMobileKassaAktiv.AutoSize = True
        Me.CheckBoxMobileKassaAktiv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CheckBoxMobileKassaAktiv.Location = New System.Drawing.Point(3, 90)
        Me.CheckBoxMobileKassaAktiv.Name = "CheckBoxMobileKassaAktiv"
        Me.CheckBoxMobileKassaAktiv.Size = New System.Drawing.Size(237, 81)
        Me.CheckBoxMobileKassaAktiv.TabIndex = 112
        Me.CheckBoxMobileKassaAktiv.Text = "Mobile Kassa aktivieren"
        Me.CheckBoxMobileKassaAktiv.UseVisualStyleBackColor = True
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
        Me.TabPage1.Controls.Add(Me.ButtonWebOrderDatenHolen)
        Me.TabPage1.Controls.Add(Me.InfoWeborderTextAendern)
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
        Me.TabPage1.Size = New System.Drawing.Size(979, 442)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Konfiguration"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'ButtonWebOrderDatenHolen
        '
        Me.ButtonWebOrderDatenHolen.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonWebOrderDatenHolen.Location = New System.Drawing.Point(791, 10)
        Me.ButtonWebOrderDatenHolen.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ButtonWebOrderDatenHolen.Name = "ButtonWebOrderDatenHolen"
        Me.ButtonWebOrderDatenHolen.Size = New System.Drawing.Size(180, 77)
        Me.ButtonWebOrderDatenHolen.TabIndex = 114
        Me.ButtonWebOrderDatenHolen.Text = "Kassa mit Weborder.pro Daten initialisieren"
        Me.ButtonWebOrderDatenHolen.UseVisualStyleBackColor = True
        '
        'InfoWeborderTextAendern
        '
        Me.InfoWeborderTextAendern.Location = New System.Drawing.Point(123, 312)
        Me.InfoWeborderTextAendern.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.InfoWeborderTextAendern.Name = "InfoWeborderTextAendern"
        Me.InfoWeborderTextAendern.Size = New System.Drawing.Size(368, 40)
        Me.InfoWeborderTextAendern.TabIndex = 113
        Me.InfoWeborderTextAendern.Text = "Info Text ändern für Weborder.pro Kunden"
        Me.InfoWeborderTextAendern.UseVisualStyleBackColor = True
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
        Me.ButtonDritteInstanzLoeschen.Location = New System.Drawing.Point(315, 261)
        Me.ButtonDritteInstanzLoeschen.Name = "ButtonDritteInstanzLoeschen"
        Me.ButtonDritteInstanzLoeschen.Size = New System.Drawing.Size(176, 43)
        Me.ButtonDritteInstanzLoeschen.TabIndex = 111
        Me.ButtonDritteInstanzLoeschen.Text = "Lösche Instanz #3"
        Me.ButtonDritteInstanzLoeschen.UseVisualStyleBackColor = True
        '
        'ButtonDritteInstanz
        '
        Me.ButtonDritteInstanz.Location = New System.Drawing.Point(123, 261)
        Me.ButtonDritteInstanz.Name = "ButtonDritteInstanz"
        Me.ButtonDritteInstanz.Size = New System.Drawing.Size(176, 43)
        Me.ButtonDritteInstanz.TabIndex = 110
        Me.ButtonDritteInstanz.Text = "Starte Instanz #3"
        Me.ButtonDritteInstanz.UseVisualStyleBackColor = True
        '
        'ButtonZweiteInstanzLoeschen
        '
        Me.ButtonZweiteInstanzLoeschen.Location = New System.Drawing.Point(315, 212)
        Me.ButtonZweiteInstanzLoeschen.Name = "ButtonZweiteInstanzLoeschen"
        Me.ButtonZweiteInstanzLoeschen.Size = New System.Drawing.Size(176, 43)
        Me.ButtonZweiteInstanzLoeschen.TabIndex = 109
        Me.ButtonZweiteInstanzLoeschen.Text = "Lösche Instanz #2"
        Me.ButtonZweiteInstanzLoeschen.UseVisualStyleBackColor = True
        '
        'ButtonZweiteInstanz
        '
        Me.ButtonZweiteInstanz.Location = New System.Drawing.Point(123, 212)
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
        Me.ButtonSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonSave.Location = New System.Drawing.Point(503, 215)
        Me.ButtonSave.Name = "ButtonSave"
        Me.ButtonSave.Size = New System.Drawing.Size(285, 135)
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
        Me.ButtonLogoUpload.Location = New System.Drawing.Point(123, 164)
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
        Me.TabPageDebug.Size = New System.Drawing.Size(979, 442)
        Me.TabPageDebug.TabIndex = 1
        Me.TabPageDebug.Text = "Debug"
        Me.TabPageDebug.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 162)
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
        Me.textBoxResponse.Location = New System.Drawing.Point(4, 187)
        Me.textBoxResponse.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.textBoxResponse.Multiline = True
        Me.textBoxResponse.Name = "textBoxResponse"
        Me.textBoxResponse.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.textBoxResponse.Size = New System.Drawing.Size(971, 255)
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
        Me.textBoxRequest.Size = New System.Drawing.Size(969, 118)
        Me.textBoxRequest.TabIndex = 4
        '
        'TabPageMQTT
        '
        Me.TabPageMQTT.Controls.Add(Me.UcMqttSubscriberKassa)
        Me.TabPageMQTT.Controls.Add(Me.UcMqttSubscriberOrderData)
        Me.TabPageMQTT.Controls.Add(Me.UcMqttSubscriberKuechenDisplay)
        Me.TabPageMQTT.Controls.Add(Me.UcMqttSubscriberHomepageVisits)
        Me.TabPageMQTT.Location = New System.Drawing.Point(4, 29)
        Me.TabPageMQTT.Name = "TabPageMQTT"
        Me.TabPageMQTT.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageMQTT.Size = New System.Drawing.Size(979, 442)
        Me.TabPageMQTT.TabIndex = 4
        Me.TabPageMQTT.Text = "Messages"
        Me.TabPageMQTT.UseVisualStyleBackColor = True
        '
        'UcMqttSubscriberKassa
        '
        Me.UcMqttSubscriberKassa.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcMqttSubscriberKassa.Location = New System.Drawing.Point(15, 160)
        Me.UcMqttSubscriberKassa.Margin = New System.Windows.Forms.Padding(2)
        Me.UcMqttSubscriberKassa.Name = "UcMqttSubscriberKassa"
        Me.UcMqttSubscriberKassa.Size = New System.Drawing.Size(948, 42)
        Me.UcMqttSubscriberKassa.TabIndex = 110
        '
        'UcMqttSubscriberOrderData
        '
        Me.UcMqttSubscriberOrderData.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcMqttSubscriberOrderData.Location = New System.Drawing.Point(15, 15)
        Me.UcMqttSubscriberOrderData.Margin = New System.Windows.Forms.Padding(2)
        Me.UcMqttSubscriberOrderData.Name = "UcMqttSubscriberOrderData"
        Me.UcMqttSubscriberOrderData.Size = New System.Drawing.Size(948, 45)
        Me.UcMqttSubscriberOrderData.TabIndex = 105
        '
        'UcMqttSubscriberKuechenDisplay
        '
        Me.UcMqttSubscriberKuechenDisplay.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcMqttSubscriberKuechenDisplay.Location = New System.Drawing.Point(15, 111)
        Me.UcMqttSubscriberKuechenDisplay.Margin = New System.Windows.Forms.Padding(2)
        Me.UcMqttSubscriberKuechenDisplay.Name = "UcMqttSubscriberKuechenDisplay"
        Me.UcMqttSubscriberKuechenDisplay.Size = New System.Drawing.Size(948, 45)
        Me.UcMqttSubscriberKuechenDisplay.TabIndex = 109
        '
        'UcMqttSubscriberHomepageVisits
        '
        Me.UcMqttSubscriberHomepageVisits.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcMqttSubscriberHomepageVisits.Location = New System.Drawing.Point(15, 63)
        Me.UcMqttSubscriberHomepageVisits.Margin = New System.Windows.Forms.Padding(2)
        Me.UcMqttSubscriberHomepageVisits.Name = "UcMqttSubscriberHomepageVisits"
        Me.UcMqttSubscriberHomepageVisits.Size = New System.Drawing.Size(948, 45)
        Me.UcMqttSubscriberHomepageVisits.TabIndex = 107
        '
        'CheckBoxAktiv
        '
        Me.CheckBoxAktiv.AutoSize = True
        Me.CheckBoxAktiv.Location = New System.Drawing.Point(3, 43)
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
        Me.PictureBoxLogo.Size = New System.Drawing.Size(239, 112)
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
        Me.TableLayoutPanel1.SetColumnSpan(Me.LabelMessages, 2)
        Me.LabelMessages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelMessages.Location = New System.Drawing.Point(4, 80)
        Me.LabelMessages.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelMessages.Name = "LabelMessages"
        Me.LabelMessages.Size = New System.Drawing.Size(627, 42)
        Me.LabelMessages.TabIndex = 10
        Me.LabelMessages.Text = "Nachrichten"
        '
        'ButtonWebOrder1
        '
        Me.ButtonWebOrder1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonWebOrder1.Location = New System.Drawing.Point(638, 3)
        Me.ButtonWebOrder1.Name = "ButtonWebOrder1"
        Me.ButtonWebOrder1.Size = New System.Drawing.Size(95, 34)
        Me.ButtonWebOrder1.TabIndex = 104
        Me.ButtonWebOrder1.Text = "Öffne"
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
        Me.LabelInstanzNr.Location = New System.Drawing.Point(647, 40)
        Me.LabelInstanzNr.Name = "LabelInstanzNr"
        Me.LabelInstanzNr.Size = New System.Drawing.Size(86, 40)
        Me.LabelInstanzNr.TabIndex = 106
        Me.LabelInstanzNr.Text = "Instanz#"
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
        Me.TableLayoutPanel1.Controls.Add(Me.CheckBoxAktiv, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.ButtonWebOrder1, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label5, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxWebOrderURL, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.PictureBoxLogo, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelInstanzNr, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelMessages, 0, 2)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(12, 42)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(983, 122)
        Me.TableLayoutPanel1.TabIndex = 108
        '
        'FormVIP
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gold
        Me.ClientSize = New System.Drawing.Size(1008, 661)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.tabControl1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(44, Byte), Integer))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "FormVIP"
        Me.Text = "weborder.pro Sync, Vers. 2026.10.03"
        Me.Controls.SetChildIndex(Me.tabControl1, 0)
        Me.Controls.SetChildIndex(Me.TableLayoutPanel1, 0)
        Me.Controls.SetChildIndex(Me.ParentBindingNavigator, 0)
        Me.Controls.SetChildIndex(Me.ButtonSchliessen, 0)
        Me.tabControl1.ResumeLayout(False)
        Me.TabPageAktionen.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        CType(Me.PictureBoxWebOrderPro, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPageDebug.ResumeLayout(False)
        Me.TabPageDebug.PerformLayout()
        Me.TabPageMQTT.ResumeLayout(False)
        CType(Me.PictureBoxLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ButtonUploadProducts As Button
    Friend WithEvents ButtonCreateRestaurant As Button
    Friend WithEvents TextBoxRestaurantId As TextBox
    Friend WithEvents LabelRestaurantId As Label
    Friend WithEvents ButtonGetProductsCSV As Button
    Friend WithEvents tabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPageDebug As TabPage
    Friend WithEvents textBoxResponse As TextBox
    Friend WithEvents textBoxRequest As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents ButtonLogoUpload As Button
    Friend WithEvents PictureBoxLogo As PictureBox
    Friend WithEvents CheckBoxAktiv As CheckBox
    Friend WithEvents TimerDownloadOrders As Timer
    Friend WithEvents LabelMessages As Label
    Friend WithEvents TextBoxEmail As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents TabPageAktionen As TabPage
    Friend WithEvents ButtonWebOrder1 As Button
    Friend WithEvents Label5 As Label
    Friend WithEvents TextBoxWebOrderURL As TextBox
    Friend WithEvents TextBoxAPIURL As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents ButtonSave As Button
    Friend WithEvents TextBoxFolderIn As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents ButtonFlyer As Button
    Friend WithEvents Label10 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents ButtonGetProductsActive As Button
    Friend WithEvents ButtonZweiteInstanz As Button
    Friend WithEvents ButtonZweiteInstanzLoeschen As Button
    Friend WithEvents UcMqttSubscriberOrderData As IntraSell_MQTT.ucMqttSubscriber
    Friend WithEvents ButtonDritteInstanzLoeschen As Button
    Friend WithEvents ButtonDritteInstanz As Button
    Friend WithEvents LabelInstanzNr As Label
    Friend WithEvents PictureBoxWebOrderPro As PictureBox
    Friend WithEvents CheckBoxTestSystem As CheckBox
    Friend WithEvents UcMqttSubscriberHomepageVisits As IntraSell_MQTT.ucMqttSubscriber
    Friend WithEvents ButtonKüchendisplay As Button
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Friend WithEvents ButtonTest As Button
    Friend WithEvents Label7 As Label
    Friend WithEvents ButtonOrderConfirm As Button
    Friend WithEvents ButtonGetOrders As Button
    Friend WithEvents UcMqttSubscriberKuechenDisplay As IntraSell_MQTT.ucMqttSubscriber
    Friend WithEvents ButtonOnlineMenu As Button
    Friend WithEvents InfoWeborderTextAendern As Button
    Friend WithEvents chkNurOnlineProdukteExportieren As CheckBox
    Friend WithEvents UcMqttSubscriberKassa As IntraSell_MQTT.ucMqttSubscriber
    Friend WithEvents TabPageMQTT As TabPage
    Friend WithEvents ButtonWebOrderDatenHolen As Button
    Friend WithEvents CheckBoxMobileKassaAktiv As CheckBox
    Friend WithEvents ButtonWebOrderQRCode As Button
End Class
