<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSYRINEXImport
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmSYRINEXImport))
        Me.Label15 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TextBoxUserName = New System.Windows.Forms.TextBox()
        Me.TextBoxPort = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TextBoxServer = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TextBoxPasswort = New System.Windows.Forms.TextBox()
        Me.TextBoxDatabase = New System.Windows.Forms.TextBox()
        Me.IconPictureBox1 = New FontAwesome.Sharp.IconPictureBox()
        Me.IconButton2 = New FontAwesome.Sharp.IconButton()
        Me.IconButton1 = New FontAwesome.Sharp.IconButton()
        Me.ComboBoxTabellen = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.ComboBoxAuftrag2 = New System.Windows.Forms.ComboBox()
        Me.ComboBoxAuftrag1 = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.ComboBoxArtikel5 = New System.Windows.Forms.ComboBox()
        Me.ComboBoxArtikel4 = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ComboBoxArtikel3 = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ComboBoxArtikel2 = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ComboBoxArtikel1 = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.ComboBoxFilterUpdate2 = New System.Windows.Forms.ComboBox()
        Me.ComboBoxFilterUpdate1 = New System.Windows.Forms.ComboBox()
        Me.ComboBoxFilter2 = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.ComboBoxFilter1 = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.ComboBoxUpdateUpdate1 = New System.Windows.Forms.ComboBox()
        Me.ComboBoxUpdate1 = New System.Windows.Forms.ComboBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.ComboBoxVerbindung = New System.Windows.Forms.ComboBox()
        Me.Label18 = New System.Windows.Forms.Label()
        CType(Me.IconPictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.ForeColor = System.Drawing.Color.Gainsboro
        Me.Label15.Location = New System.Drawing.Point(13, 67)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(78, 13)
        Me.Label15.TabIndex = 231
        Me.Label15.Text = "Benutzername:"
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(107, 38)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(248, 21)
        Me.ComboBox1.TabIndex = 224
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.SteelBlue
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.ForeColor = System.Drawing.Color.White
        Me.Button1.Location = New System.Drawing.Point(469, 16)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(129, 23)
        Me.Button1.TabIndex = 226
        Me.Button1.TabStop = False
        Me.Button1.Text = "Testen und Speichern"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.ForeColor = System.Drawing.Color.Gainsboro
        Me.Label17.Location = New System.Drawing.Point(14, 95)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(63, 13)
        Me.Label17.TabIndex = 230
        Me.Label17.Text = "Datenbank:"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.ForeColor = System.Drawing.Color.Gainsboro
        Me.Label14.Location = New System.Drawing.Point(234, 69)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(53, 13)
        Me.Label14.TabIndex = 229
        Me.Label14.Text = "Passwort:"
        '
        'TextBoxUserName
        '
        Me.TextBoxUserName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxUserName.Location = New System.Drawing.Point(106, 65)
        Me.TextBoxUserName.Name = "TextBoxUserName"
        Me.TextBoxUserName.Size = New System.Drawing.Size(116, 20)
        Me.TextBoxUserName.TabIndex = 225
        '
        'TextBoxPort
        '
        Me.TextBoxPort.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxPort.Location = New System.Drawing.Point(308, 12)
        Me.TextBoxPort.Name = "TextBoxPort"
        Me.TextBoxPort.Size = New System.Drawing.Size(48, 20)
        Me.TextBoxPort.TabIndex = 223
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.ForeColor = System.Drawing.Color.Gainsboro
        Me.Label13.Location = New System.Drawing.Point(277, 16)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(29, 13)
        Me.Label13.TabIndex = 228
        Me.Label13.Text = "Port:"
        '
        'TextBoxServer
        '
        Me.TextBoxServer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxServer.Location = New System.Drawing.Point(106, 12)
        Me.TextBoxServer.Name = "TextBoxServer"
        Me.TextBoxServer.Size = New System.Drawing.Size(164, 20)
        Me.TextBoxServer.TabIndex = 222
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.ForeColor = System.Drawing.Color.Gainsboro
        Me.Label12.Location = New System.Drawing.Point(13, 16)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(41, 13)
        Me.Label12.TabIndex = 227
        Me.Label12.Text = "Server:"
        '
        'TextBoxPasswort
        '
        Me.TextBoxPasswort.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxPasswort.Location = New System.Drawing.Point(286, 65)
        Me.TextBoxPasswort.Name = "TextBoxPasswort"
        Me.TextBoxPasswort.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextBoxPasswort.Size = New System.Drawing.Size(70, 20)
        Me.TextBoxPasswort.TabIndex = 238
        '
        'TextBoxDatabase
        '
        Me.TextBoxDatabase.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxDatabase.Location = New System.Drawing.Point(107, 91)
        Me.TextBoxDatabase.Name = "TextBoxDatabase"
        Me.TextBoxDatabase.Size = New System.Drawing.Size(249, 20)
        Me.TextBoxDatabase.TabIndex = 239
        '
        'IconPictureBox1
        '
        Me.IconPictureBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(32, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(45, Byte), Integer))
        Me.IconPictureBox1.ForeColor = System.Drawing.Color.Gainsboro
        Me.IconPictureBox1.IconChar = FontAwesome.Sharp.IconChar.Link
        Me.IconPictureBox1.IconColor = System.Drawing.Color.Gainsboro
        Me.IconPictureBox1.IconFont = FontAwesome.Sharp.IconFont.Auto
        Me.IconPictureBox1.IconSize = 21
        Me.IconPictureBox1.Location = New System.Drawing.Point(443, 18)
        Me.IconPictureBox1.Margin = New System.Windows.Forms.Padding(0)
        Me.IconPictureBox1.Name = "IconPictureBox1"
        Me.IconPictureBox1.Size = New System.Drawing.Size(22, 21)
        Me.IconPictureBox1.TabIndex = 237
        Me.IconPictureBox1.TabStop = False
        '
        'IconButton2
        '
        Me.IconButton2.FlatAppearance.BorderSize = 0
        Me.IconButton2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.IconButton2.IconChar = FontAwesome.Sharp.IconChar.Database
        Me.IconButton2.IconColor = System.Drawing.Color.DimGray
        Me.IconButton2.IconFont = FontAwesome.Sharp.IconFont.Auto
        Me.IconButton2.IconSize = 20
        Me.IconButton2.Location = New System.Drawing.Point(83, 93)
        Me.IconButton2.Name = "IconButton2"
        Me.IconButton2.Size = New System.Drawing.Size(20, 20)
        Me.IconButton2.TabIndex = 233
        Me.IconButton2.UseVisualStyleBackColor = True
        '
        'IconButton1
        '
        Me.IconButton1.FlatAppearance.BorderSize = 0
        Me.IconButton1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.IconButton1.IconChar = FontAwesome.Sharp.IconChar.Server
        Me.IconButton1.IconColor = System.Drawing.Color.DimGray
        Me.IconButton1.IconFont = FontAwesome.Sharp.IconFont.Auto
        Me.IconButton1.IconSize = 20
        Me.IconButton1.Location = New System.Drawing.Point(83, 14)
        Me.IconButton1.Name = "IconButton1"
        Me.IconButton1.Size = New System.Drawing.Size(20, 20)
        Me.IconButton1.TabIndex = 232
        Me.IconButton1.UseVisualStyleBackColor = True
        '
        'ComboBoxTabellen
        '
        Me.ComboBoxTabellen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxTabellen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBoxTabellen.FormattingEnabled = True
        Me.ComboBoxTabellen.Location = New System.Drawing.Point(107, 138)
        Me.ComboBoxTabellen.Name = "ComboBoxTabellen"
        Me.ComboBoxTabellen.Size = New System.Drawing.Size(248, 21)
        Me.ComboBoxTabellen.TabIndex = 240
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Gainsboro
        Me.Label1.Location = New System.Drawing.Point(13, 141)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(45, 13)
        Me.Label1.TabIndex = 241
        Me.Label1.Text = "Tabelle:"
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.BackColor = System.Drawing.Color.SteelBlue
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button2.ForeColor = System.Drawing.Color.White
        Me.Button2.Location = New System.Drawing.Point(469, 407)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(129, 23)
        Me.Button2.TabIndex = 259
        Me.Button2.TabStop = False
        Me.Button2.Text = "Zuweisung Speichern"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.ComboBoxAuftrag2)
        Me.GroupBox1.Controls.Add(Me.ComboBoxAuftrag1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Gainsboro
        Me.GroupBox1.Location = New System.Drawing.Point(12, 177)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(290, 69)
        Me.GroupBox1.TabIndex = 263
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Auftrag"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.Color.Gainsboro
        Me.Label8.Location = New System.Drawing.Point(6, 44)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(23, 13)
        Me.Label8.TabIndex = 269
        Me.Label8.Text = "Art:"
        '
        'ComboBoxAuftrag2
        '
        Me.ComboBoxAuftrag2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxAuftrag2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBoxAuftrag2.FormattingEnabled = True
        Me.ComboBoxAuftrag2.Location = New System.Drawing.Point(98, 41)
        Me.ComboBoxAuftrag2.Name = "ComboBoxAuftrag2"
        Me.ComboBoxAuftrag2.Size = New System.Drawing.Size(186, 21)
        Me.ComboBoxAuftrag2.TabIndex = 268
        '
        'ComboBoxAuftrag1
        '
        Me.ComboBoxAuftrag1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxAuftrag1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBoxAuftrag1.FormattingEnabled = True
        Me.ComboBoxAuftrag1.Location = New System.Drawing.Point(98, 12)
        Me.ComboBoxAuftrag1.Name = "ComboBoxAuftrag1"
        Me.ComboBoxAuftrag1.Size = New System.Drawing.Size(186, 21)
        Me.ComboBoxAuftrag1.TabIndex = 267
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Gainsboro
        Me.Label2.Location = New System.Drawing.Point(6, 17)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 13)
        Me.Label2.TabIndex = 266
        Me.Label2.Text = "Adress-ID:"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ComboBoxArtikel5)
        Me.GroupBox2.Controls.Add(Me.ComboBoxArtikel4)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.ComboBoxArtikel3)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.ComboBoxArtikel2)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.ComboBoxArtikel1)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.ForeColor = System.Drawing.Color.Gainsboro
        Me.GroupBox2.Location = New System.Drawing.Point(311, 177)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(290, 146)
        Me.GroupBox2.TabIndex = 264
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Artikel"
        '
        'ComboBoxArtikel5
        '
        Me.ComboBoxArtikel5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxArtikel5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBoxArtikel5.FormattingEnabled = True
        Me.ComboBoxArtikel5.Location = New System.Drawing.Point(107, 118)
        Me.ComboBoxArtikel5.Name = "ComboBoxArtikel5"
        Me.ComboBoxArtikel5.Size = New System.Drawing.Size(177, 21)
        Me.ComboBoxArtikel5.TabIndex = 286
        '
        'ComboBoxArtikel4
        '
        Me.ComboBoxArtikel4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxArtikel4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBoxArtikel4.FormattingEnabled = True
        Me.ComboBoxArtikel4.Location = New System.Drawing.Point(107, 92)
        Me.ComboBoxArtikel4.Name = "ComboBoxArtikel4"
        Me.ComboBoxArtikel4.Size = New System.Drawing.Size(177, 21)
        Me.ComboBoxArtikel4.TabIndex = 285
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.Gainsboro
        Me.Label7.Location = New System.Drawing.Point(7, 124)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(33, 13)
        Me.Label7.TabIndex = 284
        Me.Label7.Text = "Preis:"
        '
        'ComboBoxArtikel3
        '
        Me.ComboBoxArtikel3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxArtikel3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBoxArtikel3.FormattingEnabled = True
        Me.ComboBoxArtikel3.Location = New System.Drawing.Point(107, 65)
        Me.ComboBoxArtikel3.Name = "ComboBoxArtikel3"
        Me.ComboBoxArtikel3.Size = New System.Drawing.Size(177, 21)
        Me.ComboBoxArtikel3.TabIndex = 283
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.Gainsboro
        Me.Label6.Location = New System.Drawing.Point(7, 98)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(86, 13)
        Me.Label6.TabIndex = 282
        Me.Label6.Text = "Anzahl / Menge:"
        '
        'ComboBoxArtikel2
        '
        Me.ComboBoxArtikel2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxArtikel2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBoxArtikel2.FormattingEnabled = True
        Me.ComboBoxArtikel2.Location = New System.Drawing.Point(107, 38)
        Me.ComboBoxArtikel2.Name = "ComboBoxArtikel2"
        Me.ComboBoxArtikel2.Size = New System.Drawing.Size(177, 21)
        Me.ComboBoxArtikel2.TabIndex = 281
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.Gainsboro
        Me.Label5.Location = New System.Drawing.Point(8, 71)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(72, 13)
        Me.Label5.TabIndex = 280
        Me.Label5.Text = "Bezeichnung:"
        '
        'ComboBoxArtikel1
        '
        Me.ComboBoxArtikel1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxArtikel1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBoxArtikel1.FormattingEnabled = True
        Me.ComboBoxArtikel1.Location = New System.Drawing.Point(107, 11)
        Me.ComboBoxArtikel1.Name = "ComboBoxArtikel1"
        Me.ComboBoxArtikel1.Size = New System.Drawing.Size(177, 21)
        Me.ComboBoxArtikel1.TabIndex = 279
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.Gainsboro
        Me.Label4.Location = New System.Drawing.Point(8, 43)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(68, 13)
        Me.Label4.TabIndex = 278
        Me.Label4.Text = "Positions-Art:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.Gainsboro
        Me.Label3.Location = New System.Drawing.Point(8, 17)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(91, 13)
        Me.Label3.TabIndex = 277
        Me.Label3.Text = "Artikel-ID (Artikel):"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.ComboBoxFilterUpdate2)
        Me.GroupBox3.Controls.Add(Me.ComboBoxFilterUpdate1)
        Me.GroupBox3.Controls.Add(Me.ComboBoxFilter2)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.ComboBoxFilter1)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.ForeColor = System.Drawing.Color.Gainsboro
        Me.GroupBox3.Location = New System.Drawing.Point(12, 298)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(290, 71)
        Me.GroupBox3.TabIndex = 265
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Filter"
        '
        'ComboBoxFilterUpdate2
        '
        Me.ComboBoxFilterUpdate2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxFilterUpdate2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBoxFilterUpdate2.FormattingEnabled = True
        Me.ComboBoxFilterUpdate2.Location = New System.Drawing.Point(199, 43)
        Me.ComboBoxFilterUpdate2.Name = "ComboBoxFilterUpdate2"
        Me.ComboBoxFilterUpdate2.Size = New System.Drawing.Size(85, 21)
        Me.ComboBoxFilterUpdate2.TabIndex = 271
        '
        'ComboBoxFilterUpdate1
        '
        Me.ComboBoxFilterUpdate1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxFilterUpdate1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBoxFilterUpdate1.FormattingEnabled = True
        Me.ComboBoxFilterUpdate1.Location = New System.Drawing.Point(199, 16)
        Me.ComboBoxFilterUpdate1.Name = "ComboBoxFilterUpdate1"
        Me.ComboBoxFilterUpdate1.Size = New System.Drawing.Size(85, 21)
        Me.ComboBoxFilterUpdate1.TabIndex = 270
        '
        'ComboBoxFilter2
        '
        Me.ComboBoxFilter2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxFilter2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBoxFilter2.FormattingEnabled = True
        Me.ComboBoxFilter2.Location = New System.Drawing.Point(98, 43)
        Me.ComboBoxFilter2.Name = "ComboBoxFilter2"
        Me.ComboBoxFilter2.Size = New System.Drawing.Size(95, 21)
        Me.ComboBoxFilter2.TabIndex = 269
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.ForeColor = System.Drawing.Color.Gainsboro
        Me.Label11.Location = New System.Drawing.Point(6, 46)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(39, 13)
        Me.Label11.TabIndex = 268
        Me.Label11.Text = "Feld 2:"
        '
        'ComboBoxFilter1
        '
        Me.ComboBoxFilter1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxFilter1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBoxFilter1.FormattingEnabled = True
        Me.ComboBoxFilter1.Location = New System.Drawing.Point(98, 16)
        Me.ComboBoxFilter1.Name = "ComboBoxFilter1"
        Me.ComboBoxFilter1.Size = New System.Drawing.Size(95, 21)
        Me.ComboBoxFilter1.TabIndex = 267
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.ForeColor = System.Drawing.Color.Gainsboro
        Me.Label10.Location = New System.Drawing.Point(6, 19)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(39, 13)
        Me.Label10.TabIndex = 266
        Me.Label10.Text = "Feld 1:"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.ComboBoxUpdateUpdate1)
        Me.GroupBox4.Controls.Add(Me.ComboBoxUpdate1)
        Me.GroupBox4.Controls.Add(Me.Label16)
        Me.GroupBox4.ForeColor = System.Drawing.Color.Gainsboro
        Me.GroupBox4.Location = New System.Drawing.Point(311, 325)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(290, 44)
        Me.GroupBox4.TabIndex = 266
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Update"
        '
        'ComboBoxUpdateUpdate1
        '
        Me.ComboBoxUpdateUpdate1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxUpdateUpdate1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBoxUpdateUpdate1.FormattingEnabled = True
        Me.ComboBoxUpdateUpdate1.Location = New System.Drawing.Point(206, 14)
        Me.ComboBoxUpdateUpdate1.Name = "ComboBoxUpdateUpdate1"
        Me.ComboBoxUpdateUpdate1.Size = New System.Drawing.Size(78, 21)
        Me.ComboBoxUpdateUpdate1.TabIndex = 265
        '
        'ComboBoxUpdate1
        '
        Me.ComboBoxUpdate1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxUpdate1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBoxUpdate1.FormattingEnabled = True
        Me.ComboBoxUpdate1.Location = New System.Drawing.Point(107, 14)
        Me.ComboBoxUpdate1.Name = "ComboBoxUpdate1"
        Me.ComboBoxUpdate1.Size = New System.Drawing.Size(93, 21)
        Me.ComboBoxUpdate1.TabIndex = 264
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.ForeColor = System.Drawing.Color.Gainsboro
        Me.Label16.Location = New System.Drawing.Point(6, 17)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(30, 13)
        Me.Label16.TabIndex = 263
        Me.Label16.Text = "Feld:"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.ComboBoxVerbindung)
        Me.GroupBox5.Controls.Add(Me.Label18)
        Me.GroupBox5.ForeColor = System.Drawing.Color.Gainsboro
        Me.GroupBox5.Location = New System.Drawing.Point(12, 251)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(290, 44)
        Me.GroupBox5.TabIndex = 267
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Verbindung"
        '
        'ComboBoxVerbindung
        '
        Me.ComboBoxVerbindung.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxVerbindung.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBoxVerbindung.FormattingEnabled = True
        Me.ComboBoxVerbindung.Location = New System.Drawing.Point(98, 14)
        Me.ComboBoxVerbindung.Name = "ComboBoxVerbindung"
        Me.ComboBoxVerbindung.Size = New System.Drawing.Size(186, 21)
        Me.ComboBoxVerbindung.TabIndex = 264
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.ForeColor = System.Drawing.Color.Gainsboro
        Me.Label18.Location = New System.Drawing.Point(6, 17)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(30, 13)
        Me.Label18.TabIndex = 263
        Me.Label18.Text = "Feld:"
        '
        'FrmSYRINEXImport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(32, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(45, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(619, 442)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ComboBoxTabellen)
        Me.Controls.Add(Me.TextBoxDatabase)
        Me.Controls.Add(Me.TextBoxPasswort)
        Me.Controls.Add(Me.IconPictureBox1)
        Me.Controls.Add(Me.IconButton2)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.TextBoxUserName)
        Me.Controls.Add(Me.TextBoxPort)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.TextBoxServer)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.IconButton1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmSYRINEXImport"
        Me.Text = "Import-To-SYRINEX"
        CType(Me.IconPictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents IconPictureBox1 As FontAwesome.Sharp.IconPictureBox
    Friend WithEvents IconButton2 As FontAwesome.Sharp.IconButton
    Friend WithEvents Label15 As Label
    Friend WithEvents ComboBox1 As ComboBox
    Friend WithEvents Button1 As Button
    Friend WithEvents Label17 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents TextBoxUserName As TextBox
    Friend WithEvents TextBoxPort As TextBox
    Friend WithEvents Label13 As Label
    Friend WithEvents TextBoxServer As TextBox
    Friend WithEvents Label12 As Label
    Friend WithEvents IconButton1 As FontAwesome.Sharp.IconButton
    Friend WithEvents TextBoxPasswort As TextBox
    Friend WithEvents TextBoxDatabase As TextBox
    Friend WithEvents ComboBoxTabellen As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Button2 As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label8 As Label
    Friend WithEvents ComboBoxAuftrag2 As ComboBox
    Friend WithEvents ComboBoxAuftrag1 As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents ComboBoxArtikel5 As ComboBox
    Friend WithEvents ComboBoxArtikel4 As ComboBox
    Friend WithEvents Label7 As Label
    Friend WithEvents ComboBoxArtikel3 As ComboBox
    Friend WithEvents Label6 As Label
    Friend WithEvents ComboBoxArtikel2 As ComboBox
    Friend WithEvents Label5 As Label
    Friend WithEvents ComboBoxArtikel1 As ComboBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents ComboBoxFilterUpdate2 As ComboBox
    Friend WithEvents ComboBoxFilterUpdate1 As ComboBox
    Friend WithEvents ComboBoxFilter2 As ComboBox
    Friend WithEvents Label11 As Label
    Friend WithEvents ComboBoxFilter1 As ComboBox
    Friend WithEvents Label10 As Label
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents ComboBoxUpdateUpdate1 As ComboBox
    Friend WithEvents ComboBoxUpdate1 As ComboBox
    Friend WithEvents Label16 As Label
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents ComboBoxVerbindung As ComboBox
    Friend WithEvents Label18 As Label
End Class
