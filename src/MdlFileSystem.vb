' Supplies file and folder helpers used elsewhere: recursive copying and empty-folder cleanup,
' creating folders and opening them in Explorer, splitting path strings, and copy, delete,
' existence and timestamp checks. Several helpers turn failures into False or an empty result
' instead of throwing, but CopyFolder and DeleteEmptyFolders let exceptions propagate. The helpers
' build on each other: DoOpenExplorer uses Create_New_PathDirectory, ZeitDiffDateien uses
' Get_File_DateTime, and SearchForFile and CreateApplicationIniPath combine AddBackslash with
' File_Exist or CreateFolder. PKtName serves as the message box title and as the name of the
' settings folder.
Imports System.IO

Module MdlFileSystem
    Public Sub CopyFolder(ByVal sSrcPath As String, ByVal sDestPath As String, Optional ByVal bSubFolder As Boolean = True, Optional ByVal bOverWrite As Boolean = True)
        Dim sFiles() As String
        Dim sDirectories() As String
        Dim sFilename As String
        Dim sFolder As String
        Dim i As Integer

        If IO.Directory.Exists(sDestPath) = False Then
            IO.Directory.CreateDirectory(sDestPath)
        End If

        sFiles = Directory.GetFiles(sSrcPath)
        For i = 0 To sFiles.Length - 1
            sFilename = sFiles(i).Substring(sFiles(i).LastIndexOf("\") + 1)
            ' With bOverWrite False an existing target file is skipped, so the overwrite flag
            ' passed to File.Copy only takes effect when overwriting was requested or the file is
            ' absent.
            If bOverWrite Or File.Exists(sDestPath & "\" & sFilename) = False Then
                File.Copy(sFiles(i), sDestPath & "\" & sFilename, True)
            End If
        Next

        If bSubFolder Then
            sDirectories = Directory.GetDirectories(sSrcPath)
            For i = 0 To sDirectories.Length - 1
                ' The destination is created before the subfolders are listed. When it lies inside
                ' the source, for example source C:\A and destination C:\A\B, the listing contains
                ' it, and this exact string comparison keeps the copy from recursing into itself.
                If sDirectories(i) <> sDestPath Then
                    sFolder = sDirectories(i).Substring(sDirectories(i).LastIndexOf("\") + 1)
                    CopyFolder(sDirectories(i), sDestPath & "\" & sFolder, True, bOverWrite)
                End If
            Next
        End If
    End Sub
    Public Function Create_New_PathDirectory(myPath As String) As Boolean
        Dim Ret As Boolean = False

        Try
            ' An empty path returns False without an error. Other failures are shown in a message
            ' box titled PKtName and also return False, while an existing folder returns True.
            If myPath <> "" Then
                IO.Directory.CreateDirectory(myPath)
                Ret = True
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, PKtName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return Ret
    End Function
    ' -----------------------------------------------------------------------------
    ' -----------------------------------------------------------------------------
    Public Sub DeleteEmptyFolders(Pfad As String)
        If IO.Directory.Exists(Pfad) Then
            Dim Ordnerliste() As String = IO.Directory.GetDirectories(Pfad)
            For i = 0 To Ordnerliste.Length - 1
                ' Children are handled first. A folder whose only content was empty subfolders is
                ' therefore empty by the time it is checked. With Pfad\X\Y all empty, Y, then X,
                ' then Pfad itself are deleted.
                DeleteEmptyFolders(Ordnerliste.GetValue(i))
            Next
            If (IO.Directory.GetFiles(Pfad).Length = 0) And (IO.Directory.GetDirectories(Pfad).Length = 0) Then
                IO.Directory.Delete(Pfad)
            End If
        End If
    End Sub
    ' -----------------------------------------------------------------------------
    ' -----------------------------------------------------------------------------
    Public Function Delete_Files(Pfad As String) As Boolean
        Dim Erg As Boolean = False
        Try
            Dim File_List() As String

            ' Only files directly in Pfad are deleted; subfolders are untouched. The first failure
            ' ends the loop and returns False, with the earlier files already gone.
            File_List = System.IO.Directory.GetFiles(Pfad)
            For Each Eintrag As String In File_List
                IO.File.Delete(Eintrag)
            Next
            Erg = True
        Catch ex As Exception

        End Try
        Return Erg
    End Function
    ' --------------------------------------------------------------------------------
    ' --------------------------------------------------------------------------------
    Public Sub DoOpenExplorer(myPath As String)
        Dim Ret As Boolean
        ' A missing folder is created first, and Explorer is started only when the folder exists
        ' or its creation succeeded.
        If Not System.IO.Directory.Exists(myPath) Then
            Ret = Create_New_PathDirectory(myPath)
        Else
            Ret = True
        End If
        If Ret Then Process.Start("explorer.exe", myPath)
    End Sub
    ' Bsp. F:\Test\Text1.Rft
    Public Function ExtractExtension(FileName As String) As String ' .rtf zurück
        Dim ret As String
        ' For "F:\Test\Text1.Rft" the last dot is at position 14 of 17, so Right takes 3
        ' characters and returns "Rft" without the dot. A name without a dot is returned whole.
        ret = Right(FileName, Len(FileName) - InStrRev(FileName, "."))
        Return ret
    End Function
    ' Bsp. F:\Test\Text1.Rft
    Public Function ExtractFileName(sFile As String) As String
        Dim ret As String
        ' For "F:\Test\Text1.Rft" the last backslash is at position 8, so Mid starts at 9 and
        ' returns "Text1.Rft". Without a backslash the whole string is returned.
        ret = Mid(sFile, InStrRev(sFile, "\") + 1)
        Return ret
    End Function
    ' Bsp. F:\Test\Text1.Rft
    Public Function ExtractFilePath(sFile As String) As String ' F:\Test\ zurück
        Dim ret As String
        ' Keeps everything up to and including the last backslash, giving "F:\Test\". A name
        ' without a backslash yields an empty string.
        ret = Mid(sFile, 1, InStrRev(sFile, "\"))
        Return ret
    End Function
    ' ----------------------------------------------------------------------------------------------
    ' ----------------------------------------------------------------------------------------------
    Public Function File_Copy(Quelle As String, Ziel As String) As Boolean
        Try
            ' The target is overwritten when it exists, and any failure returns False.
            System.IO.File.Copy(Quelle, Ziel, True)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ' ------------------------------------------------------------------------------------------------
    ' ------------------------------------------------------------------------------------------------
    Public Function File_Delete(DateiName As String) As Boolean
        ' A file that doesn't exist counts as deleted and returns True, so False means only that
        ' an existing file could not be removed.
        If System.IO.File.Exists(DateiName) Then
            Try
                My.Computer.FileSystem.DeleteFile(DateiName)
                Return True
            Catch ex As Exception
                Return False
            End Try
        Else
            Return True
        End If
    End Function
    ' -----------------------------------------------------------------------------------------
    ' -----------------------------------------------------------------------------------------
    Public Function File_Exist(ByVal Dateiname As String) As Boolean
        If System.IO.File.Exists(Dateiname) Then
            Return True
        Else
            Return False
        End If
    End Function
    ' -----------------------------------------------------------------------------------------
    ' -----------------------------------------------------------------------------------------
    Public Function Get_File_DateTime(File As String) As String
        Dim FileInfo As String = ""

        ' An empty name returns "". The date and the time of day are kept.
        If Len(File) > 0 Then
            ' ToString formats with the current culture, and ZeitDiffDateien parses the text back
            ' with IsDate and CDate under the same culture.
            FileInfo = System.IO.File.GetLastWriteTime(File).ToString
        End If

        Return FileInfo
    End Function
    ' -----------------------------------------------------
    ' Differenz in Minuten
    ' -----------------------------------------------------
    Public Function ZeitDiffDateien(Quelle As String, Ziel As String) As Long
        Dim Erg As Long = 0&
        Dim Q_ As String = Get_File_DateTime(Quelle)
        Dim Z_ As String = Get_File_DateTime(Ziel)

        ' An empty or unparsable timestamp on either side leaves the result at 0.
        If IsDate(Q_) And IsDate(Z_) Then
            ' Files written at 10:00 and 10:30 give 30. The absolute value makes the argument order
            ' irrelevant.
            Erg = Math.Abs(DateDiff(DateInterval.Minute, CDate(Q_), CDate(Z_)))
        End If
        Return Erg
    End Function
    ''' <summary>
    ''' Appends Zeichen unless Path already ends with it.
    ''' </summary>
    Public Function AddBackslash(Path As String, Zeichen As String) As String
        If Path.EndsWith(Zeichen) Then Return Path
        Return Path & Zeichen
    End Function

    ''' <summary>
    ''' The extension with its dot, e.g. ".pdf".
    ''' </summary>
    Public Function Get_FileExtension(File As String) As String
        ' Unlike ExtractExtension, this keeps the dot and uses only the part after the last
        ' directory separator.
        Return System.IO.Path.GetExtension(File)
    End Function

    Public Function CreateFolder(Path As String) As Boolean
        Try
            ' CreateDirectory succeeds for a folder that already exists, so True means the folder
            ' is present afterwards. An empty path throws inside and returns False.
            IO.Directory.CreateDirectory(Path)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The full path of Name in Folder (the program folder when Folder is ""), else "".
    ''' </summary>
    Public Function SearchForFile(Name As String, Folder As String) As String
        ' Only that single folder is checked; subfolders are not searched.
        If Folder = "" Then Folder = Application.StartupPath
        Dim Datei As String = AddBackslash(Folder, "\") & Name
        If File_Exist(Datei) Then Return Datei
        Return ""
    End Function

    ''' <summary>
    ''' The per-user settings folder PKtName under the application data, created when missing; ""
    ''' on failure.
    ''' </summary>
    Public Function CreateApplicationIniPath() As String
        Dim Pfad As String = AddBackslash(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "\") & PKtName
        ' CreateFolder also returns True for an existing folder, so repeated calls return the same
        ' path.
        If CreateFolder(Pfad) Then Return Pfad
        Return ""
    End Function
End Module
