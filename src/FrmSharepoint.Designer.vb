<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSharepoint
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
        Me.ComboBoxVariante = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBoxBelegart = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ComboBoxDatevVariante = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBoxInterval = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Gainsboro
        Me.Label1.Location = New System.Drawing.Point(13, 15)
        Me.Label1.Text = "Variante:"
        Me.Label1.Name = "Label1"
        '
        'ComboBoxVariante
        '
        Me.ComboBoxVariante.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxVariante.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBoxVariante.Location = New System.Drawing.Point(150, 12)
        Me.ComboBoxVariante.Size = New System.Drawing.Size(300, 21)
        Me.ComboBoxVariante.Name = "ComboBoxVariante"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Gainsboro
        Me.Label2.Location = New System.Drawing.Point(13, 45)
        Me.Label2.Text = "Belegarten (Auftrag.Art):"
        Me.Label2.Name = "Label2"
        '
        'TextBoxBelegart
        '
        Me.TextBoxBelegart.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxBelegart.Location = New System.Drawing.Point(150, 42)
        Me.TextBoxBelegart.Size = New System.Drawing.Size(300, 20)
        Me.TextBoxBelegart.Name = "TextBoxBelegart"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.Gainsboro
        Me.Label3.Location = New System.Drawing.Point(13, 75)
        Me.Label3.Text = "DATEV-Variante:"
        Me.Label3.Name = "Label3"
        '
        'ComboBoxDatevVariante
        '
        Me.ComboBoxDatevVariante.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxDatevVariante.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBoxDatevVariante.Location = New System.Drawing.Point(150, 72)
        Me.ComboBoxDatevVariante.Size = New System.Drawing.Size(300, 21)
        Me.ComboBoxDatevVariante.Name = "ComboBoxDatevVariante"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.Gainsboro
        Me.Label4.Location = New System.Drawing.Point(13, 105)
        Me.Label4.Text = "Prüfintervall (Minuten):"
        Me.Label4.Name = "Label4"
        '
        'TextBoxInterval
        '
        Me.TextBoxInterval.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxInterval.Location = New System.Drawing.Point(150, 102)
        Me.TextBoxInterval.Size = New System.Drawing.Size(60, 20)
        Me.TextBoxInterval.Name = "TextBoxInterval"
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.SteelBlue
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.ForeColor = System.Drawing.Color.White
        Me.Button1.Location = New System.Drawing.Point(469, 12)
        Me.Button1.Size = New System.Drawing.Size(129, 23)
        Me.Button1.Text = "Speichern"
        Me.Button1.UseVisualStyleBackColor = False
        Me.Button1.Name = "Button1"
        '
        'FrmSharepoint
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(32, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(45, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(619, 442)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Text = "Einstellungen"
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ComboBoxVariante)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextBoxBelegart)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.ComboBoxDatevVariante)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TextBoxInterval)
        Me.Controls.Add(Me.Button1)
        Me.Name = "FrmSharepoint"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents ComboBoxVariante As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents TextBoxBelegart As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents ComboBoxDatevVariante As ComboBox
    Friend WithEvents Label4 As Label
    Friend WithEvents TextBoxInterval As TextBox
    Friend WithEvents Button1 As Button
End Class
