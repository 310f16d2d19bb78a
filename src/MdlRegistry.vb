' Stores and reads string values under a per-user key whose path is built from PKtName, and reads
' one machine-wide key. Every failure is swallowed and reported as an empty string, which Main
' treats as "not stored yet".
Imports System.Security.Cryptography
Imports Microsoft.Win32
Imports Microsoft.Win32.Registry
Module MdlRegistry

    Public Function CreateRegistryString(ByVal myKey As String, ByVal myvalue As String) As String

        CreateRegistryString = ""

        Dim regKey As Microsoft.Win32.RegistryKey

        Try
            ' Opens the key writable, creating it when absent, then returns the value read back
            ' after writing.
            regKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\\Microsoft\\" & PKtName & "\\1.0", True)

            If regKey Is Nothing Then
                regKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\\Microsoft\\" & PKtName & "\\1.0")
            End If

            If regKey IsNot Nothing Then
                regKey.SetValue(myKey, myvalue)
                CreateRegistryString = CStr(regKey.GetValue(myKey))
                regKey.Close()
            End If
        Catch ex As Exception

        End Try

    End Function
    Public Function ReadRegistryValue(ByVal myKey As String)

        ReadRegistryValue = ""

        Dim sub2 As String
        Dim regKey2 As Microsoft.Win32.RegistryKey

        Try
            ' Same path as the writer above; registry key names ignore case, so "Software" and
            ' "SOFTWARE" name one key.
            sub2 = "Software" & "\\Microsoft\\" & PKtName & "\\1.0"

            regKey2 = Registry.CurrentUser.OpenSubKey(sub2)

            If regKey2 IsNot Nothing Then
                ReadRegistryValue = CStr(regKey2.GetValue(myKey, ""))
                regKey2.Close()
            End If
        Catch ex As Exception
        End Try

    End Function

    Public Function SYRINEXRegistryValue(ByVal myKey)

        SYRINEXRegistryValue = ""

        Dim sub2 As String
        Dim regKey2 As Microsoft.Win32.RegistryKey

        Try
            ' Reads a fixed key under the 32-bit view of HKEY_LOCAL_MACHINE without write access;
            ' an absent key or value gives an empty string.
            sub2 = "SOFTWARE\WOW6432Node\Syrinex-Software\SQL_SERVER"

            regKey2 = LocalMachine.OpenSubKey(sub2)

            If regKey2 IsNot Nothing Then
                SYRINEXRegistryValue = CStr(regKey2.GetValue(myKey, ""))
                regKey2.Close()
            End If
        Catch ex As Exception
        End Try

    End Function
End Module
