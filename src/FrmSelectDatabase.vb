Imports System.Data.Odbc

''' <summary>
''' Lists the databases of an import server and returns the chosen name, in FrmSelectDB's list.
''' </summary>
Public Class FrmSelectDatabase

    Public Overloads Function ShowDialog(ByRef Datenbank As String, Server As String, Port As String, Benutzername As String, Passwort As String, Direkt As Boolean) As DialogResult
        Try
            ' The database argument is empty because the list is read before any database has been
            ' chosen.
            Using Verbindung As New OdbcConnection(Get_MSSQLConnectionStrg(Server, "", Port, Benutzername, Passwort, Direkt))
                Verbindung.Open()
                Using Befehl As New OdbcCommand("SELECT name FROM sys.databases ORDER BY name", Verbindung), Leser As OdbcDataReader = Befehl.ExecuteReader()
                    While Leser.Read()
                        ListBox1.Items.Add(Leser(0).ToString())
                    End While
                End Using
            End Using
        Catch ex As Exception
            ' A failure is shown and the dialog still opens with whatever was listed so far;
            ' Auswahl returns Cancel unless an entry is selected.
            MessageBox.Show(ex.Message, PKtName)
        End Try
        Return Auswahl(ShowDialog(), ListBox1, Datenbank)
    End Function

End Class
