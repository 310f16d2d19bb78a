<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSerienNummerAnfordern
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
        Me.TextBoxSerial = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBoxKey = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Gainsboro
        Me.Label1.Location = New System.Drawing.Point(13, 15)
        Me.Label1.Text = "Seriennummer:"
        Me.Label1.Name = "Label1"
        '
        'TextBoxSerial
        '
        Me.TextBoxSerial.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxSerial.Location = New System.Drawing.Point(120, 12)
        Me.TextBoxSerial.Size = New System.Drawing.Size(250, 20)
        Me.TextBoxSerial.ReadOnly = True
        Me.TextBoxSerial.Name = "TextBoxSerial"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Gainsboro
        Me.Label2.Location = New System.Drawing.Point(13, 45)
        Me.Label2.Text = "Produktschlüssel:"
        Me.Label2.Name = "Label2"
        '
        'TextBoxKey
        '
        Me.TextBoxKey.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxKey.Location = New System.Drawing.Point(120, 42)
        Me.TextBoxKey.Size = New System.Drawing.Size(250, 20)
        Me.TextBoxKey.Name = "TextBoxKey"
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.SteelBlue
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.ForeColor = System.Drawing.Color.White
        Me.Button1.Location = New System.Drawing.Point(120, 80)
        Me.Button1.Size = New System.Drawing.Size(120, 23)
        Me.Button1.Text = "Übernehmen"
        Me.Button1.UseVisualStyleBackColor = False
        Me.Button1.Name = "Button1"
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.SteelBlue
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button2.ForeColor = System.Drawing.Color.White
        Me.Button2.Location = New System.Drawing.Point(250, 80)
        Me.Button2.Size = New System.Drawing.Size(120, 23)
        Me.Button2.Text = "Abbrechen"
        Me.Button2.UseVisualStyleBackColor = False
        Me.Button2.Name = "Button2"
        '
        'FrmSerienNummerAnfordern
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(32, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(45, Byte), Integer))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ClientSize = New System.Drawing.Size(385, 120)
        Me.CancelButton = Me.Button2
        Me.Text = "Produktschlüssel anfordern"
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBoxSerial)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextBoxKey)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button2)
        Me.Name = "FrmSerienNummerAnfordern"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents TextBoxSerial As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents TextBoxKey As TextBox
    Friend WithEvents Button1 As Button
    Friend WithEvents Button2 As Button
End Class
