Imports System.Data.Sql

''' <summary>
''' Lists the SQL Server instances that SqlDataSourceEnumerator finds and returns the chosen one.
''' </summary>
Public Class FrmSelectDB

    Public Overloads Function ShowDialog(Titel As String, ByRef Server As String, Flag As Boolean) As DialogResult
        Text = Titel
        Try
            For Each Zeile As DataRow In SqlDataSourceEnumerator.Instance.GetDataSources().Rows
                If IsDBNull(Zeile("InstanceName")) OrElse Zeile("InstanceName") = "" Then
                    ListBox1.Items.Add(Zeile("ServerName"))
                Else
                    ListBox1.Items.Add(Zeile("ServerName") & "\" & Zeile("InstanceName"))
                End If
            Next
        Catch ex As Exception
            MessageBox.Show("Die Suche nach SQL Servern ist nicht verfügbar: " & ex.Message, PKtName)
        End Try
        Return Auswahl(ShowDialog(), ListBox1, Server)
    End Function

    ''' <summary>
    ''' OK with a selected entry hands it to Wert; anything else is a cancel.
    ''' </summary>
    Friend Shared Function Auswahl(Ergebnis As DialogResult, Liste As ListBox, ByRef Wert As String) As DialogResult
        If Ergebnis <> DialogResult.OK Or Liste.SelectedIndex < 0 Then Return DialogResult.Cancel
        Wert = Liste.Text
        Return Ergebnis
    End Function

End Class
