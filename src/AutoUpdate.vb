Imports System.IO
Imports System.Net

Public Class AutoUpdate
    ''' <summary>
    ''' Returns True only when the user accepted an update and the downloaded updater was started,
    ''' so the caller can end. CommandLine always receives the current command line with the marker
    ''' removed.
    ''' </summary>
    Public Function Update(ByRef CommandLine As String, ByVal RemotePath As String) As Boolean
        'Downloads the file --> update_syrinex_import.dat
        Dim client As System.Net.WebClient = New WebClient
        Dim UserName As String = Decrypt(FTPUserName)
        Dim Passwort As String = Decrypt(FTPPasswort)

        ' This marker is appended to the updater's arguments; when the program is started again
        ' with it in its command line, the update counts as finished.
        Dim AutoUpdatePfad As String = "&**#@!"
        Dim AutoUpdateDatei As String = "update_syrinex_import.dat"

        CommandLine = Replace(Command(), AutoUpdatePfad, "")

        If InStr(Command(), AutoUpdatePfad) > 0 Then
            'The AutoUpdate completed, delete the file AutoUpdate.exe
            Try
                System.IO.File.Delete(Application.StartupPath & "\AutoUpdate.exe")
            Catch ex As Exception
                '-->Currently this is no problem.
            End Try

            ' Returns False so the caller carries on normally; no version check is made on the run
            ' that follows an update.
            Return False
        Else
            Dim bUpdate As Boolean = False
            Try

                client.Credentials = New NetworkCredential(UserName, Passwort)

                Dim updates As String = ""
                Try
                    ' A failed download leaves updates empty, which skips the whole update path
                    ' and ends with False.
                    updates = client.DownloadString(RemotePath & AutoUpdateDatei)
                Catch ex As Exception
                    '-- Datei nicht vorhanden
                End Try

                Dim DownloadClient As New WebClient
                DownloadClient.Credentials = New NetworkCredential(UserName, Passwort)

                If updates <> "" Then
                    ' The remote file holds "|"-separated fields: the first is the version and the
                    ' second is passed to the updater. A file without "|" makes SubResults(1)
                    ' throw, and the outer handler catches it.
                    Dim SubResults() As String = Split(updates, "|")

                    Dim RemoteVersion As Version = Nothing
                    Dim LocalVersion As Version = Nothing
                    Dim bNeuer As Boolean
                    ' Compares as Version objects when both strings parse, so remote "1.10.0" is
                    ' newer than local "1.9.0".
                    If Version.TryParse(SubResults(0), RemoteVersion) AndAlso Version.TryParse(Application.ProductVersion, LocalVersion) Then
                        bNeuer = RemoteVersion > LocalVersion
                    Else
                        ' Fallback string comparison works character by character, where "1.10"
                        ' sorts below "1.9".
                        bNeuer = SubResults(0) > Application.ProductVersion
                    End If

                    If bNeuer Then

                        ' Updater arguments joined with "|": this executable's path, the remote
                        ' folder, the second remote field, the marker, then the original command
                        ' line.
                        Dim AutoCommand As String = Application.ExecutablePath & "|" & RemotePath & "|" & SubResults(1) & "|" & AutoUpdatePfad & "|" & Command()
                        '-- Herunterladen AutoUpdate.exe
                        Try
                            ' The updater is saved next to the executable, overwriting any earlier
                            ' copy.
                            DownloadClient.DownloadFile(RemotePath & "AutoUpdate.exe", Application.StartupPath & "\" & "AutoUpdate.exe")
                            '-- Running AutoUpdate.exe
                            If Not IsExecutedInIDE() Then
                                ' The user is asked only outside the IDE; declining deletes the
                                ' downloaded updater again and leaves bUpdate False.
                                If MsgBox("Es liegt ein Update vor, soll das Update durchgeführt werden?", vbYesNo, PKtName) = vbYes Then
                                    Process.Start(Application.StartupPath & "\" & "AutoUpdate.exe", AutoCommand)
                                    bUpdate = True
                                Else
                                    Try
                                        System.IO.File.Delete(Application.StartupPath & "\AutoUpdate.exe")
                                    Catch ex As Exception
                                        bUpdate = False
                                    End Try
                                End If
                            Else
                                '-- Das ist die Entwickler Version
                                Try
                                    ' Under the IDE the downloaded updater is removed without
                                    ' asking, so development runs never start it.
                                    System.IO.File.Delete(Application.StartupPath & "\AutoUpdate.exe")
                                Catch ex As Exception
                                    bUpdate = False
                                End Try
                            End If
                        Catch ex As Exception
                            bUpdate = False
                        End Try
                    End If
                End If
            Catch ex As Exception
                ' Errors not caught by the inner handlers, such as an out-of-range SubResults
                ' index, are shown to the user and the method returns False.
                bUpdate = False
                MsgBox("Es ist eine Problem mit dem Auto-Updater aufgetretten." & vbCr & "Bitte Kontaktieren Sie Quavitro1" & vbCr & ex.Message, vbCritical, PKtName)
            End Try

            Return bUpdate
        End If
    End Function
End Class
