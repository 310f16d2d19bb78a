<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSYRINEXDatenbank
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ComboBoxServerTyp = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBoxServer = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBoxPort = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBoxDatabase = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TextBoxUserName = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TextBoxPasswort = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Gainsboro
        Me.Label1.Location = New System.Drawing.Point(13, 15)
        Me.Label1.Text = "Servertyp:"
        Me.Label1.Name = "Label1"
        '
        'ComboBoxServerTyp
        '
        Me.ComboBoxServerTyp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxServerTyp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBoxServerTyp.Location = New System.Drawing.Point(107, 12)
        Me.ComboBoxServerTyp.Size = New System.Drawing.Size(248, 21)
        Me.ComboBoxServerTyp.Name = "ComboBoxServerTyp"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Gainsboro
        Me.Label2.Location = New System.Drawing.Point(13, 45)
        Me.Label2.Text = "Server:"
        Me.Label2.Name = "Label2"
        '
        'TextBoxServer
        '
        Me.TextBoxServer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxServer.Location = New System.Drawing.Point(107, 42)
        Me.TextBoxServer.Size = New System.Drawing.Size(164, 20)
        Me.TextBoxServer.Name = "TextBoxServer"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.Gainsboro
        Me.Label3.Location = New System.Drawing.Point(290, 45)
        Me.Label3.Text = "Port:"
        Me.Label3.Name = "Label3"
        '
        'TextBoxPort
        '
        Me.TextBoxPort.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxPort.Location = New System.Drawing.Point(330, 42)
        Me.TextBoxPort.Size = New System.Drawing.Size(60, 20)
        Me.TextBoxPort.Name = "TextBoxPort"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.Gainsboro
        Me.Label4.Location = New System.Drawing.Point(13, 75)
        Me.Label4.Text = "Datenbank:"
        Me.Label4.Name = "Label4"
        '
        'TextBoxDatabase
        '
        Me.TextBoxDatabase.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxDatabase.Location = New System.Drawing.Point(107, 72)
        Me.TextBoxDatabase.Size = New System.Drawing.Size(248, 20)
        Me.TextBoxDatabase.Name = "TextBoxDatabase"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.Gainsboro
        Me.Label5.Location = New System.Drawing.Point(13, 105)
        Me.Label5.Text = "Anmeldung:"
        Me.Label5.Name = "Label5"
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBox1.Location = New System.Drawing.Point(107, 102)
        Me.ComboBox1.Size = New System.Drawing.Size(248, 21)
        Me.ComboBox1.Name = "ComboBox1"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.Gainsboro
        Me.Label6.Location = New System.Drawing.Point(13, 135)
        Me.Label6.Text = "Benutzername:"
        Me.Label6.Name = "Label6"
        '
        'TextBoxUserName
        '
        Me.TextBoxUserName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxUserName.Location = New System.Drawing.Point(107, 132)
        Me.TextBoxUserName.Size = New System.Drawing.Size(248, 20)
        Me.TextBoxUserName.Name = "TextBoxUserName"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.Gainsboro
        Me.Label7.Location = New System.Drawing.Point(13, 165)
        Me.Label7.Text = "Passwort:"
        Me.Label7.Name = "Label7"
        '
        'TextBoxPasswort
        '
        Me.TextBoxPasswort.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxPasswort.Location = New System.Drawing.Point(107, 162)
        Me.TextBoxPasswort.Size = New System.Drawing.Size(248, 20)
        Me.TextBoxPasswort.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextBoxPasswort.Name = "TextBoxPasswort"
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.SteelBlue
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.ForeColor = System.Drawing.Color.White
        Me.Button1.Location = New System.Drawing.Point(469, 12)
        Me.Button1.Size = New System.Drawing.Size(129, 23)
        Me.Button1.Text = "Testen und Speichern"
        Me.Button1.UseVisualStyleBackColor = False
        Me.Button1.Name = "Button1"
        '
        'FrmSYRINEXDatenbank
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(32, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(45, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(619, 442)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Text = "SYRINEX-DB Einstellungen"
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ComboBoxServerTyp)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextBoxServer)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TextBoxPort)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TextBoxDatabase)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.TextBoxUserName)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.TextBoxPasswort)
        Me.Controls.Add(Me.Button1)
        Me.Name = "FrmSYRINEXDatenbank"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents ComboBoxServerTyp As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents TextBoxServer As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents TextBoxPort As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents TextBoxDatabase As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents ComboBox1 As ComboBox
    Friend WithEvents Label6 As Label
    Friend WithEvents TextBoxUserName As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents TextBoxPasswort As TextBox
    Friend WithEvents Button1 As Button
End Class
