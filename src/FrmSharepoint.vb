''' <summary>
''' The run settings that the DATEV run reads: Settings/Variante, Settings/Belegart,
''' Settings/Datev-Variante and FrmHauptform/CheckInterval.
''' </summary>
Public Class FrmSharepoint

    Private Sub FrmSharepoint_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The index is the stored value in both lists.
        ComboBoxVariante.Items.Add("Aufträge aus der SYRINEX Datenbank")
        ComboBoxVariante.Items.Add("PDF-Dateien aus den Quellverzeichnissen")
        ComboBoxVariante.SelectedIndex = IIf(Get_InI("Settings", "Variante", "0", "") = "0", 0, 1)

        ComboBoxDatevVariante.Items.Add("Rechnungsausgangsbuch")
        ComboBoxDatevVariante.Items.Add("Rechnung")
        ComboBoxDatevVariante.SelectedIndex = IIf(Get_InI("Settings", "Datev-Variante", "0", "") = "0", 0, 1)

        TextBoxBelegart.Text = Get_InI("Settings", "Belegart", "4", "")
        TextBoxInterval.Text = Get_InI("FrmHauptform", "CheckInterval", "15", "")
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Write_INI("Settings", "Variante", ComboBoxVariante.SelectedIndex, "")
        Write_INI("Settings", "Belegart", TextBoxBelegart.Text, "")
        Write_INI("Settings", "Datev-Variante", ComboBoxDatevVariante.SelectedIndex, "")
        Write_INI("FrmHauptform", "CheckInterval", TextBoxInterval.Text, "")

        ' The main form reads both only at start.
        BelegArten = TextBoxBelegart.Text
        FrmHauptform.MyInterVal = CInt(Val(TextBoxInterval.Text))
        MessageBox.Show("Einstellungen gespeichert", PKtName)
    End Sub

End Class
