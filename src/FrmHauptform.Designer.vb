<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmHauptform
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmHauptform))
        Me.TimerImport = New System.Windows.Forms.Timer(Me.components)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.TimerDatev = New System.Windows.Forms.Timer(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.PanelTitleBar = New System.Windows.Forms.Panel()
        Me.IconPictureBox2 = New FontAwesome.Sharp.IconPictureBox()
        Me.IconPictureBoxConnected = New FontAwesome.Sharp.IconPictureBox()
        Me.IconButtonMinimize = New FontAwesome.Sharp.IconButton()
        Me.IconButtonClose = New FontAwesome.Sharp.IconButton()
        Me.lblFormTitle = New System.Windows.Forms.Label()
        Me.IconCurrentForm = New FontAwesome.Sharp.IconPictureBox()
        Me.PanelMenu = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.IconPictureBox1 = New FontAwesome.Sharp.IconPictureBox()
        Me.BtnEinstellungen = New FontAwesome.Sharp.IconButton()
        Me.BtnSettings = New FontAwesome.Sharp.IconButton()
        Me.BtnImporttoSYRINEX = New FontAwesome.Sharp.IconButton()
        Me.BtnAFStoDATEV = New FontAwesome.Sharp.IconButton()
        Me.PanelLogo = New System.Windows.Forms.Panel()
        Me.ImgHome = New System.Windows.Forms.PictureBox()
        Me.PanelDesktop = New System.Windows.Forms.Panel()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ButtonTimerImport = New System.Windows.Forms.Button()
        Me.LabelImport = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ButtonTimerDatev = New System.Windows.Forms.Button()
        Me.LabelDatev = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ListView2 = New ListViewExtended()
        Me.ListView1 = New ListViewExtended()
        Me.PanelTitleBar.SuspendLayout()
        CType(Me.IconPictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IconPictureBoxConnected, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IconCurrentForm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelMenu.SuspendLayout()
        CType(Me.IconPictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelLogo.SuspendLayout()
        CType(Me.ImgHome, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelDesktop.SuspendLayout()
        Me.SuspendLayout()
        '
        'TimerImport
        '
        Me.TimerImport.Interval = 1000
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "outline_lock_open_black_24dp.png")
        Me.ImageList1.Images.SetKeyName(1, "outline_lock_black_24dp.png")
        '
        'TimerDatev
        '
        Me.TimerDatev.Interval = 1000
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'PanelTitleBar
        '
        Me.PanelTitleBar.BackColor = System.Drawing.Color.FromArgb(CType(CType(11, Byte), Integer), CType(CType(7, Byte), Integer), CType(CType(17, Byte), Integer))
        Me.PanelTitleBar.Controls.Add(Me.IconPictureBox2)
        Me.PanelTitleBar.Controls.Add(Me.IconPictureBoxConnected)
        Me.PanelTitleBar.Controls.Add(Me.IconButtonMinimize)
        Me.PanelTitleBar.Controls.Add(Me.IconButtonClose)
        Me.PanelTitleBar.Controls.Add(Me.lblFormTitle)
        Me.PanelTitleBar.Controls.Add(Me.IconCurrentForm)
        Me.PanelTitleBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelTitleBar.Location = New System.Drawing.Point(181, 0)
        Me.PanelTitleBar.Name = "PanelTitleBar"
        Me.PanelTitleBar.Size = New System.Drawing.Size(619, 38)
        Me.PanelTitleBar.TabIndex = 7
        '
        'IconPictureBox2
        '
        Me.IconPictureBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.IconPictureBox2.BackColor = System.Drawing.Color.FromArgb(CType(CType(11, Byte), Integer), CType(CType(7, Byte), Integer), CType(CType(17, Byte), Integer))
        Me.IconPictureBox2.ForeColor = System.Drawing.Color.Red
        Me.IconPictureBox2.IconChar = FontAwesome.Sharp.IconChar.Server
        Me.IconPictureBox2.IconColor = System.Drawing.Color.Red
        Me.IconPictureBox2.IconFont = FontAwesome.Sharp.IconFont.Auto
        Me.IconPictureBox2.IconSize = 29
        Me.IconPictureBox2.Location = New System.Drawing.Point(314, 6)
        Me.IconPictureBox2.Name = "IconPictureBox2"
        Me.IconPictureBox2.Size = New System.Drawing.Size(41, 29)
        Me.IconPictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.IconPictureBox2.TabIndex = 165
        Me.IconPictureBox2.TabStop = False
        '
        'IconPictureBoxConnected
        '
        Me.IconPictureBoxConnected.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.IconPictureBoxConnected.BackColor = System.Drawing.Color.FromArgb(CType(CType(11, Byte), Integer), CType(CType(7, Byte), Integer), CType(CType(17, Byte), Integer))
        Me.IconPictureBoxConnected.ForeColor = System.Drawing.Color.Red
        Me.IconPictureBoxConnected.IconChar = FontAwesome.Sharp.IconChar.Server
        Me.IconPictureBoxConnected.IconColor = System.Drawing.Color.Red
        Me.IconPictureBoxConnected.IconFont = FontAwesome.Sharp.IconFont.Auto
        Me.IconPictureBoxConnected.IconSize = 29
        Me.IconPictureBoxConnected.Location = New System.Drawing.Point(272, 6)
        Me.IconPictureBoxConnected.Name = "IconPictureBoxConnected"
        Me.IconPictureBoxConnected.Size = New System.Drawing.Size(41, 29)
        Me.IconPictureBoxConnected.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.IconPictureBoxConnected.TabIndex = 164
        Me.IconPictureBoxConnected.TabStop = False
        '
        'IconButtonMinimize
        '
        Me.IconButtonMinimize.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.IconButtonMinimize.FlatAppearance.BorderSize = 0
        Me.IconButtonMinimize.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.IconButtonMinimize.IconChar = FontAwesome.Sharp.IconChar.WindowMinimize
        Me.IconButtonMinimize.IconColor = System.Drawing.Color.Gainsboro
        Me.IconButtonMinimize.IconFont = FontAwesome.Sharp.IconFont.Auto
        Me.IconButtonMinimize.IconSize = 20
        Me.IconButtonMinimize.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.IconButtonMinimize.Location = New System.Drawing.Point(565, 10)
        Me.IconButtonMinimize.Name = "IconButtonMinimize"
        Me.IconButtonMinimize.Size = New System.Drawing.Size(20, 20)
        Me.IconButtonMinimize.TabIndex = 159
        Me.IconButtonMinimize.UseVisualStyleBackColor = True
        '
        'IconButtonClose
        '
        Me.IconButtonClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.IconButtonClose.FlatAppearance.BorderSize = 0
        Me.IconButtonClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.IconButtonClose.IconChar = FontAwesome.Sharp.IconChar.WindowClose
        Me.IconButtonClose.IconColor = System.Drawing.Color.Gainsboro
        Me.IconButtonClose.IconFont = FontAwesome.Sharp.IconFont.Auto
        Me.IconButtonClose.IconSize = 20
        Me.IconButtonClose.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.IconButtonClose.Location = New System.Drawing.Point(591, 10)
        Me.IconButtonClose.Name = "IconButtonClose"
        Me.IconButtonClose.Size = New System.Drawing.Size(20, 20)
        Me.IconButtonClose.TabIndex = 158
        Me.IconButtonClose.UseVisualStyleBackColor = True
        '
        'lblFormTitle
        '
        Me.lblFormTitle.AutoSize = True
        Me.lblFormTitle.ForeColor = System.Drawing.Color.Gainsboro
        Me.lblFormTitle.Location = New System.Drawing.Point(50, 15)
        Me.lblFormTitle.Name = "lblFormTitle"
        Me.lblFormTitle.Size = New System.Drawing.Size(35, 13)
        Me.lblFormTitle.TabIndex = 1
        Me.lblFormTitle.Text = "Home"
        '
        'IconCurrentForm
        '
        Me.IconCurrentForm.BackColor = System.Drawing.Color.FromArgb(CType(CType(11, Byte), Integer), CType(CType(7, Byte), Integer), CType(CType(17, Byte), Integer))
        Me.IconCurrentForm.ForeColor = System.Drawing.Color.Gainsboro
        Me.IconCurrentForm.IconChar = FontAwesome.Sharp.IconChar.Home
        Me.IconCurrentForm.IconColor = System.Drawing.Color.Gainsboro
        Me.IconCurrentForm.IconFont = FontAwesome.Sharp.IconFont.Auto
        Me.IconCurrentForm.IconSize = 36
        Me.IconCurrentForm.Location = New System.Drawing.Point(10, 5)
        Me.IconCurrentForm.Name = "IconCurrentForm"
        Me.IconCurrentForm.Size = New System.Drawing.Size(38, 36)
        Me.IconCurrentForm.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.IconCurrentForm.TabIndex = 0
        Me.IconCurrentForm.TabStop = False
        '
        'PanelMenu
        '
        Me.PanelMenu.BackColor = System.Drawing.Color.FromArgb(CType(CType(11, Byte), Integer), CType(CType(7, Byte), Integer), CType(CType(17, Byte), Integer))
        Me.PanelMenu.Controls.Add(Me.Label1)
        Me.PanelMenu.Controls.Add(Me.IconPictureBox1)
        Me.PanelMenu.Controls.Add(Me.BtnEinstellungen)
        Me.PanelMenu.Controls.Add(Me.BtnSettings)
        Me.PanelMenu.Controls.Add(Me.BtnImporttoSYRINEX)
        Me.PanelMenu.Controls.Add(Me.BtnAFStoDATEV)
        Me.PanelMenu.Controls.Add(Me.PanelLogo)
        Me.PanelMenu.Dock = System.Windows.Forms.DockStyle.Left
        Me.PanelMenu.Location = New System.Drawing.Point(0, 0)
        Me.PanelMenu.Name = "PanelMenu"
        Me.PanelMenu.Size = New System.Drawing.Size(181, 480)
        Me.PanelMenu.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Gainsboro
        Me.Label1.Location = New System.Drawing.Point(54, 445)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 13)
        Me.Label1.TabIndex = 162
        Me.Label1.Text = "Label1"
        '
        'IconPictureBox1
        '
        Me.IconPictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.IconPictureBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(11, Byte), Integer), CType(CType(7, Byte), Integer), CType(CType(17, Byte), Integer))
        Me.IconPictureBox1.ForeColor = System.Drawing.Color.Gainsboro
        Me.IconPictureBox1.IconChar = FontAwesome.Sharp.IconChar.Registered
        Me.IconPictureBox1.IconColor = System.Drawing.Color.Gainsboro
        Me.IconPictureBox1.IconFont = FontAwesome.Sharp.IconFont.Auto
        Me.IconPictureBox1.IconSize = 29
        Me.IconPictureBox1.Location = New System.Drawing.Point(17, 440)
        Me.IconPictureBox1.Name = "IconPictureBox1"
        Me.IconPictureBox1.Size = New System.Drawing.Size(41, 29)
        Me.IconPictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.IconPictureBox1.TabIndex = 163
        Me.IconPictureBox1.TabStop = False
        '
        'BtnEinstellungen
        '
        Me.BtnEinstellungen.Dock = System.Windows.Forms.DockStyle.Top
        Me.BtnEinstellungen.FlatAppearance.BorderSize = 0
        Me.BtnEinstellungen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnEinstellungen.ForeColor = System.Drawing.Color.Gainsboro
        Me.BtnEinstellungen.IconChar = FontAwesome.Sharp.IconChar.Cogs
        Me.BtnEinstellungen.IconColor = System.Drawing.Color.Gainsboro
        Me.BtnEinstellungen.IconFont = FontAwesome.Sharp.IconFont.Auto
        Me.BtnEinstellungen.IconSize = 24
        Me.BtnEinstellungen.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnEinstellungen.Location = New System.Drawing.Point(0, 235)
        Me.BtnEinstellungen.Name = "BtnEinstellungen"
        Me.BtnEinstellungen.Padding = New System.Windows.Forms.Padding(10, 0, 20, 0)
        Me.BtnEinstellungen.Size = New System.Drawing.Size(181, 50)
        Me.BtnEinstellungen.TabIndex = 9
        Me.BtnEinstellungen.Text = "SYRINEX-DB Einstellungen"
        Me.BtnEinstellungen.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnEinstellungen.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BtnEinstellungen.UseVisualStyleBackColor = False
        '
        'BtnSettings
        '
        Me.BtnSettings.Dock = System.Windows.Forms.DockStyle.Top
        Me.BtnSettings.FlatAppearance.BorderSize = 0
        Me.BtnSettings.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnSettings.ForeColor = System.Drawing.Color.Gainsboro
        Me.BtnSettings.IconChar = FontAwesome.Sharp.IconChar.Cogs
        Me.BtnSettings.IconColor = System.Drawing.Color.Gainsboro
        Me.BtnSettings.IconFont = FontAwesome.Sharp.IconFont.Auto
        Me.BtnSettings.IconSize = 24
        Me.BtnSettings.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnSettings.Location = New System.Drawing.Point(0, 185)
        Me.BtnSettings.Name = "BtnSettings"
        Me.BtnSettings.Padding = New System.Windows.Forms.Padding(10, 0, 20, 0)
        Me.BtnSettings.Size = New System.Drawing.Size(181, 50)
        Me.BtnSettings.TabIndex = 5
        Me.BtnSettings.Text = "Einstellungen"
        Me.BtnSettings.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnSettings.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BtnSettings.UseVisualStyleBackColor = True
        '
        'BtnImporttoSYRINEX
        '
        Me.BtnImporttoSYRINEX.Dock = System.Windows.Forms.DockStyle.Top
        Me.BtnImporttoSYRINEX.FlatAppearance.BorderSize = 0
        Me.BtnImporttoSYRINEX.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnImporttoSYRINEX.ForeColor = System.Drawing.Color.Gainsboro
        Me.BtnImporttoSYRINEX.IconChar = FontAwesome.Sharp.IconChar.Cogs
        Me.BtnImporttoSYRINEX.IconColor = System.Drawing.Color.Gainsboro
        Me.BtnImporttoSYRINEX.IconFont = FontAwesome.Sharp.IconFont.Auto
        Me.BtnImporttoSYRINEX.IconSize = 24
        Me.BtnImporttoSYRINEX.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnImporttoSYRINEX.Location = New System.Drawing.Point(0, 135)
        Me.BtnImporttoSYRINEX.Name = "BtnImporttoSYRINEX"
        Me.BtnImporttoSYRINEX.Padding = New System.Windows.Forms.Padding(10, 0, 20, 0)
        Me.BtnImporttoSYRINEX.Size = New System.Drawing.Size(181, 50)
        Me.BtnImporttoSYRINEX.TabIndex = 2
        Me.BtnImporttoSYRINEX.Text = "Import-To-SYRINEX"
        Me.BtnImporttoSYRINEX.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnImporttoSYRINEX.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BtnImporttoSYRINEX.UseVisualStyleBackColor = True
        '
        'BtnAFStoDATEV
        '
        Me.BtnAFStoDATEV.Dock = System.Windows.Forms.DockStyle.Top
        Me.BtnAFStoDATEV.FlatAppearance.BorderSize = 0
        Me.BtnAFStoDATEV.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnAFStoDATEV.ForeColor = System.Drawing.Color.Gainsboro
        Me.BtnAFStoDATEV.IconChar = FontAwesome.Sharp.IconChar.Cogs
        Me.BtnAFStoDATEV.IconColor = System.Drawing.Color.Gainsboro
        Me.BtnAFStoDATEV.IconFont = FontAwesome.Sharp.IconFont.Auto
        Me.BtnAFStoDATEV.IconSize = 24
        Me.BtnAFStoDATEV.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnAFStoDATEV.Location = New System.Drawing.Point(0, 85)
        Me.BtnAFStoDATEV.Name = "BtnAFStoDATEV"
        Me.BtnAFStoDATEV.Padding = New System.Windows.Forms.Padding(10, 0, 20, 0)
        Me.BtnAFStoDATEV.Size = New System.Drawing.Size(181, 50)
        Me.BtnAFStoDATEV.TabIndex = 1
        Me.BtnAFStoDATEV.Text = "SYRINEX-To-DATEV"
        Me.BtnAFStoDATEV.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnAFStoDATEV.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BtnAFStoDATEV.UseVisualStyleBackColor = True
        '
        'PanelLogo
        '
        Me.PanelLogo.Controls.Add(Me.ImgHome)
        Me.PanelLogo.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelLogo.Location = New System.Drawing.Point(0, 0)
        Me.PanelLogo.Name = "PanelLogo"
        Me.PanelLogo.Size = New System.Drawing.Size(181, 85)
        Me.PanelLogo.TabIndex = 1
        '
        'ImgHome
        '
        Me.ImgHome.Image = My.Resources.Resources.syrinex_icon_V3
        Me.ImgHome.Location = New System.Drawing.Point(57, 8)
        Me.ImgHome.Name = "ImgHome"
        Me.ImgHome.Size = New System.Drawing.Size(64, 64)
        Me.ImgHome.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.ImgHome.TabIndex = 1
        Me.ImgHome.TabStop = False
        '
        'PanelDesktop
        '
        Me.PanelDesktop.BackColor = System.Drawing.Color.FromArgb(CType(CType(32, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(45, Byte), Integer))
        Me.PanelDesktop.Controls.Add(Me.Button2)
        Me.PanelDesktop.Controls.Add(Me.ListView2)
        Me.PanelDesktop.Controls.Add(Me.ComboBox2)
        Me.PanelDesktop.Controls.Add(Me.Button1)
        Me.PanelDesktop.Controls.Add(Me.ListView1)
        Me.PanelDesktop.Controls.Add(Me.Label3)
        Me.PanelDesktop.Controls.Add(Me.ButtonTimerImport)
        Me.PanelDesktop.Controls.Add(Me.LabelImport)
        Me.PanelDesktop.Controls.Add(Me.Label2)
        Me.PanelDesktop.Controls.Add(Me.ButtonTimerDatev)
        Me.PanelDesktop.Controls.Add(Me.LabelDatev)
        Me.PanelDesktop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelDesktop.Location = New System.Drawing.Point(181, 38)
        Me.PanelDesktop.Name = "PanelDesktop"
        Me.PanelDesktop.Size = New System.Drawing.Size(619, 442)
        Me.PanelDesktop.TabIndex = 9
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button2.BackColor = System.Drawing.Color.SteelBlue
        Me.Button2.Enabled = False
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button2.ForeColor = System.Drawing.Color.White
        Me.Button2.Location = New System.Drawing.Point(538, 408)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(72, 23)
        Me.Button2.TabIndex = 230
        Me.Button2.TabStop = False
        Me.Button2.Text = "Start"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'ComboBox2
        '
        Me.ComboBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Location = New System.Drawing.Point(13, 408)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(217, 21)
        Me.ComboBox2.TabIndex = 228
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button1.BackColor = System.Drawing.Color.SteelBlue
        Me.Button1.Enabled = False
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.ForeColor = System.Drawing.Color.White
        Me.Button1.Location = New System.Drawing.Point(236, 407)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(72, 23)
        Me.Button1.TabIndex = 227
        Me.Button1.TabStop = False
        Me.Button1.Text = "Start"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.ForeColor = System.Drawing.Color.Gainsboro
        Me.Label3.Location = New System.Drawing.Point(315, 15)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(295, 24)
        Me.Label3.TabIndex = 225
        Me.Label3.Text = "Import to SYRINEX"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonTimerImport
        '
        Me.ButtonTimerImport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonTimerImport.BackColor = System.Drawing.Color.SteelBlue
        Me.ButtonTimerImport.Enabled = False
        Me.ButtonTimerImport.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonTimerImport.ForeColor = System.Drawing.Color.White
        Me.ButtonTimerImport.Location = New System.Drawing.Point(395, 94)
        Me.ButtonTimerImport.Name = "ButtonTimerImport"
        Me.ButtonTimerImport.Size = New System.Drawing.Size(129, 23)
        Me.ButtonTimerImport.TabIndex = 224
        Me.ButtonTimerImport.TabStop = False
        Me.ButtonTimerImport.Text = "Starte Timer"
        Me.ButtonTimerImport.UseVisualStyleBackColor = False
        '
        'LabelImport
        '
        Me.LabelImport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelImport.Font = New System.Drawing.Font("Microsoft Sans Serif", 26.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelImport.ForeColor = System.Drawing.Color.Red
        Me.LabelImport.Location = New System.Drawing.Point(315, 41)
        Me.LabelImport.Name = "LabelImport"
        Me.LabelImport.Size = New System.Drawing.Size(295, 39)
        Me.LabelImport.TabIndex = 223
        Me.LabelImport.Text = "00:00"
        Me.LabelImport.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.ForeColor = System.Drawing.Color.Gainsboro
        Me.Label2.Location = New System.Drawing.Point(13, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(295, 24)
        Me.Label2.TabIndex = 222
        Me.Label2.Text = "SYRINEX to DATEV Belegtransfer"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonTimerDatev
        '
        Me.ButtonTimerDatev.BackColor = System.Drawing.Color.SteelBlue
        Me.ButtonTimerDatev.Enabled = False
        Me.ButtonTimerDatev.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonTimerDatev.ForeColor = System.Drawing.Color.White
        Me.ButtonTimerDatev.Location = New System.Drawing.Point(92, 94)
        Me.ButtonTimerDatev.Name = "ButtonTimerDatev"
        Me.ButtonTimerDatev.Size = New System.Drawing.Size(129, 23)
        Me.ButtonTimerDatev.TabIndex = 182
        Me.ButtonTimerDatev.TabStop = False
        Me.ButtonTimerDatev.Text = "Starte Timer"
        Me.ButtonTimerDatev.UseVisualStyleBackColor = False
        '
        'LabelDatev
        '
        Me.LabelDatev.Font = New System.Drawing.Font("Microsoft Sans Serif", 26.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelDatev.ForeColor = System.Drawing.Color.Red
        Me.LabelDatev.Location = New System.Drawing.Point(13, 41)
        Me.LabelDatev.Name = "LabelDatev"
        Me.LabelDatev.Size = New System.Drawing.Size(295, 39)
        Me.LabelDatev.TabIndex = 180
        Me.LabelDatev.Text = "00:00"
        Me.LabelDatev.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ListView2
        '
        Me.ListView2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListView2.HideSelection = False
        Me.ListView2.Location = New System.Drawing.Point(315, 154)
        Me.ListView2.Name = "ListView2"
        Me.ListView2.Size = New System.Drawing.Size(295, 247)
        Me.ListView2.TabIndex = 229
        Me.ListView2.UseCompatibleStateImageBehavior = False
        '
        'ListView1
        '
        Me.ListView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(13, 154)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(295, 247)
        Me.ListView1.TabIndex = 226
        Me.ListView1.UseCompatibleStateImageBehavior = False
        '
        'FrmHauptform
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(32, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(45, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(800, 480)
        Me.Controls.Add(Me.PanelDesktop)
        Me.Controls.Add(Me.PanelTitleBar)
        Me.Controls.Add(Me.PanelMenu)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(800, 480)
        Me.Name = "FrmHauptform"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "FrmHauptform"
        Me.PanelTitleBar.ResumeLayout(False)
        Me.PanelTitleBar.PerformLayout()
        CType(Me.IconPictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IconPictureBoxConnected, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IconCurrentForm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelMenu.ResumeLayout(False)
        Me.PanelMenu.PerformLayout()
        CType(Me.IconPictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelLogo.ResumeLayout(False)
        CType(Me.ImgHome, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelDesktop.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TimerImport As Timer
    Friend WithEvents ImageList1 As ImageList
    Friend WithEvents TimerDatev As Timer
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents PanelTitleBar As Panel
    Friend WithEvents IconButtonMinimize As FontAwesome.Sharp.IconButton
    Friend WithEvents IconButtonClose As FontAwesome.Sharp.IconButton
    Friend WithEvents lblFormTitle As Label
    Friend WithEvents IconCurrentForm As FontAwesome.Sharp.IconPictureBox
    Friend WithEvents BtnImporttoSYRINEX As FontAwesome.Sharp.IconButton
    Friend WithEvents BtnAFStoDATEV As FontAwesome.Sharp.IconButton
    Friend WithEvents BtnSettings As FontAwesome.Sharp.IconButton
    Friend WithEvents ImgHome As PictureBox
    Friend WithEvents PanelMenu As Panel
    Friend WithEvents Label1 As Label
    Friend WithEvents IconPictureBox1 As FontAwesome.Sharp.IconPictureBox
    Friend WithEvents BtnEinstellungen As FontAwesome.Sharp.IconButton
    Friend WithEvents PanelLogo As Panel
    Friend WithEvents PanelDesktop As Panel
    Friend WithEvents IconPictureBoxConnected As FontAwesome.Sharp.IconPictureBox
    Friend WithEvents LabelDatev As Label
    Friend WithEvents ButtonTimerDatev As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents ButtonTimerImport As Button
    Friend WithEvents LabelImport As Label
    Friend WithEvents ListView1 As ListViewExtended
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents Button1 As Button
    Friend WithEvents ComboBox2 As ComboBox
    Friend WithEvents ListView2 As ListViewExtended
    Friend WithEvents IconPictureBox2 As FontAwesome.Sharp.IconPictureBox
    Friend WithEvents Button2 As Button
End Class
