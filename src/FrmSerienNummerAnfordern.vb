Imports SKGL

''' <summary>
''' Shows the serial a product key is issued for and takes the key. Only a key that SKGL accepts
''' is stored and ends trial mode.
''' </summary>
Public Class FrmSerienNummerAnfordern

    Private Sub FrmSerienNummerAnfordern_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TextBoxSerial.Text = HDDSerial
        TextBoxKey.Text = ""
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim keyValidator = New Validate With {
                .secretPhase = MdlMain.secretPhase,
                .Key = TextBoxKey.Text
        }
        If keyValidator.IsValid Then
            CreateRegistryString("ProductKey", TextBoxKey.Text)
            TrialModus = False
            FrmHauptform.IconPictureBox1.IconChar = FontAwesome.Sharp.IconChar.Registered
            Close()
        Else
            MessageBox.Show(Me, "Der Produktschlüssel ist ungültig.", PKtName)
        End If
    End Sub

End Class
