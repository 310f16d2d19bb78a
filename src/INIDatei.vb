Imports System.Text

''' <summary>
''' One INI file (Pfad) with Windows' rules: sections and keys match case-insensitively, a missing
''' file, section or key reads as the default and is created on write, other lines stay. The text
''' is Windows-1252.
''' </summary>
Public Class INIDatei

    Public Pfad As String

    Private Shared ReadOnly ANSI1252 As Encoding = Encoding.GetEncoding(1252)

    Public Function WertLesen(Abschnitt As String, Eintrag As String, Standard As String, Laenge As Integer) As String
        Dim Zeilen As List(Of String) = Lesen()
        ' A missing section makes FindeEintrag return -1 at once, so an absent file, section or
        ' key all end in the default.
        Dim Zeile As Integer = FindeEintrag(Zeilen, FindeAbschnitt(Zeilen, Abschnitt), Eintrag)
        If Zeile < 0 Then Return Standard
        ' The value is everything after the first "=", trimmed, so a line "Pfad = a=b" yields
        ' "a=b".
        Dim Wert As String = Zeilen(Zeile).Substring(Zeilen(Zeile).IndexOf("="c) + 1).Trim()
        ' Laenge - 1 caps the length, so 1024 returns at most 1023 characters; Laenge must be at
        ' least 1, because a negative length makes Left throw.
        Return Left(Wert, Laenge - 1)
    End Function

    Public Sub WertSchreiben(Abschnitt As String, Eintrag As String, Wert As String)
        Dim Zeilen As List(Of String) = Lesen()
        Dim Kopf As Integer = FindeAbschnitt(Zeilen, Abschnitt)
        Dim Zeile As Integer = FindeEintrag(Zeilen, Kopf, Eintrag)
        If Zeile >= 0 Then
            ' The whole line is rebuilt, so spacing around "=" is dropped and the key takes the
            ' caller's spelling.
            Zeilen(Zeile) = Eintrag & "=" & Wert
        ElseIf Kopf < 0 Then
            Zeilen.Add("[" & Abschnitt & "]")
            Zeilen.Add(Eintrag & "=" & Wert)
        Else
            ' After the section's last non-blank line.
            Dim Ende As Integer = Kopf + 1
            Do While Ende < Zeilen.Count AndAlso Not Zeilen(Ende).TrimStart().StartsWith("[")
                Ende += 1
            Loop
            Do While Ende > Kopf + 1 AndAlso Zeilen(Ende - 1).Trim() = ""
                Ende -= 1
            Loop
            Zeilen.Insert(Ende, Eintrag & "=" & Wert)
        End If
        ' OpenOrCreate, because Windows refuses to re-create a hidden file such as PKtName.atd.
        Using Datei As New IO.FileStream(Pfad, IO.FileMode.OpenOrCreate), Schreiber As New IO.StreamWriter(Datei, ANSI1252)
            ' OpenOrCreate keeps the old content, so the length is cut to zero first; otherwise a
            ' shorter text would leave the old tail behind.
            Datei.SetLength(0)
            For Each Text As String In Zeilen
                Schreiber.WriteLine(Text)
            Next
        End Using
    End Sub

    Private Function Lesen() As List(Of String)
        If IO.File.Exists(Pfad) Then Return New List(Of String)(IO.File.ReadAllLines(Pfad, ANSI1252))
        Return New List(Of String)
    End Function

    Private Shared Function FindeAbschnitt(Zeilen As List(Of String), Abschnitt As String) As Integer
        For i As Integer = 0 To Zeilen.Count - 1
            If String.Equals(Zeilen(i).Trim(), "[" & Abschnitt & "]", StringComparison.OrdinalIgnoreCase) Then Return i
        Next
        Return -1
    End Function

    Private Shared Function FindeEintrag(Zeilen As List(Of String), Kopf As Integer, Eintrag As String) As Integer
        If Kopf < 0 Then Return -1
        For i As Integer = Kopf + 1 To Zeilen.Count - 1
            Dim Zeile As String = Zeilen(i).Trim()
            ' The scan ends at the next header, so a key of the same name in a later section is
            ' never found.
            If Zeile.StartsWith("[") Then Exit For
            Dim Gleich As Integer = Zeile.IndexOf("="c)
            ' Gleich > 0 skips lines without "=" and lines that start with it.
            If Gleich > 0 AndAlso String.Equals(Zeile.Substring(0, Gleich).Trim(), Eintrag, StringComparison.OrdinalIgnoreCase) Then Return i
        Next
        Return -1
    End Function

End Class
