' Extracts and builds zip archives for a game folder with SharpZipLib, sorting extracted entries
' into subfolders by file name. UnzipFile streams each entry to a folder chosen from its name. It
' recurses into nested .zip entries after UnzipSingleFile pulls them into main.TempPath, and it
' sizes the Progress form's bar from GetUncompressedSize. ZipSaves zips either the filtered files
' or a save subfolder. BackUpOriginalFiles moves the files named in the state file into a stored
' backup archive. The methods share main's paths and language strings and the Progress form's
' controls.
Imports ICSharpCode.SharpZipLib.Zip
Imports System.IO

Public Class ZipFiles
    ''' <summary>
    ''' The third argument is passed to FastZip as its file filter, so only matching entries are
    ''' written; callers escape a plain name for that reason. The function returns False when the
    ''' archive is missing or any step throws.
    ''' </summary>
    Public Shared Function UnzipSingleFile(ByVal strZipFileName As String, ByVal strLocation As String, _
        ByVal CompressedFile As String) As Boolean
        ' Setting the function name to True makes every path that does not Return False yield
        ' True.
        UnzipSingleFile = True
        Try
            ' The destination folder is created before the archive is checked, so a missing
            ' archive still leaves the folder behind.
            If Not Directory.Exists(strLocation) Then
                Directory.CreateDirectory(strLocation)
            End If
            If Not File.Exists(strZipFileName) Then
                Return False
            End If
            Dim fz As New FastZip
            fz.ExtractZip(strZipFileName, strLocation, CompressedFile)
        Catch
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Runs the same steps as the three-argument overload: it creates the folder, checks that the
    ''' archive exists and extracts the entries matching the filter.
    ''' </summary>
    Public Shared Function UnzipSingleFile(ByVal strZipFileName As String, ByVal strLocation As String, _
        ByVal CompressedFile As String, ByVal bDelegate As Boolean) As Boolean
        UnzipSingleFile = True
        Try
            If Not Directory.Exists(strLocation) Then
                Directory.CreateDirectory(strLocation)
            End If
            If Not File.Exists(strZipFileName) Then
                Return False
            End If
            Dim fz As New FastZip
            fz.ExtractZip(strZipFileName, strLocation, CompressedFile)
        Catch
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Chooses between two modes. If no file in strLocation matches FileFilter but strLocation\save
    ''' holds files, it zips the save folder, renames the archive with a p_ prefix and removes the
    ''' folder. Otherwise it zips the matching files at the top level of strLocation.
    ''' </summary>
    Public Shared Function ZipSaves(ByVal strZipFileName As String, ByVal strLocation As String, ByVal FileFilter As String) As Boolean
        Dim strFileName() As String
        Dim strDirName() As String
        Dim bSaves As Boolean
        ZipSaves = True
        bSaves = False
        Try
            ' This throws when strLocation does not exist, which makes the function return False
            ' before any archive is made.
            strFileName = Directory.GetFiles(strLocation, FileFilter)
            If Directory.Exists(strLocation & "\save") Then
                strDirName = Directory.GetFiles(strLocation & "\save", "*.*")
                ' Example: FileFilter *.sav matches nothing in strLocation and save holds 3 files,
                ' so bSaves is True; one matching file at the top level keeps the normal mode.
                If strFileName.GetLength(0) = 0 And System.IO.Directory.Exists(strLocation & "\save") And strDirName.GetLength(0) <> 0 Then
                    bSaves = True
                End If
            End If
        Catch ex As Exception
            Return False
        End Try
        Try
            If Not Directory.Exists(Path.GetDirectoryName(strZipFileName)) Then
                Directory.CreateDirectory(Path.GetDirectoryName(strZipFileName))
            End If
            Dim fz As New FastZip
            If bSaves Then
                ' Recursion is off, so only files directly inside save are stored.
                fz.CreateZip(strZipFileName, strLocation & "\save", False, "", "")
                ' An older p_ archive is deleted first because File.Move throws when the target
                ' exists. Example: C:\b\x.zip ends up as C:\b\p_x.zip.
                File.Delete(Path.GetDirectoryName(strZipFileName) & "\p_" & Path.GetFileName(strZipFileName))
                File.Move(strZipFileName, Path.GetDirectoryName(strZipFileName) & "\p_" & Path.GetFileName(strZipFileName))
                ' The save folder is removed only after the move succeeded; a throw before this
                ' returns False and leaves the folder in place.
                Directory.Delete(strLocation & "\save", True)
            Else
                fz.CreateZip(strZipFileName, strLocation, False, FileFilter, "")
            End If
        Catch
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Moves every file listed in the state file into an uncompressed backup zip. Each file is
    ''' deleted only after it has been copied in. Both files are closed also when a file fails.
    ''' </summary>
    Public Shared Function BackUpOriginalFiles(ByVal TRPath As String) As Boolean
        Dim buffer(4096) As Byte
        ' The archive is stored at level 0, so file bytes are copied without compression.
        Dim ofZip As New ZipOutputStream(File.Create(TRPath & "\" & main.BckupFile, 4096))
        ofZip.SetLevel(0)
        Dim xrStateFile As New System.Xml.XmlTextReader(TRPath & "\" & main.StateFile)
        ' With no resolver, the reader does not fetch external resources named in the state file.
        xrStateFile.XmlResolver = Nothing
        xrStateFile.WhitespaceHandling = Xml.WhitespaceHandling.Significant
        ' These four reads move past the opening nodes of the state file so that the loop starts
        ' at the first listed name. A change in the file's header layout would shift what the loop
        ' reads.
        xrStateFile.Read()
        xrStateFile.Read()
        xrStateFile.Read()
        xrStateFile.Read()
        Try
            Do While True
                Dim strLine As String = ""
                ' Each pass reads one node and takes its text. The list ends at the first empty
                ' text, so an empty element or the end of the document stops it.
                xrStateFile.Read()
                strLine = xrStateFile.ReadString
                If strLine = "" Then Exit Do
                ' Names with no file on disk are skipped and do not fail the backup.
                If File.Exists(TRPath & "\" & strLine) Then
                    Dim z As New ZipEntry(strLine)
                    ofZip.PutNextEntry(z)
                    Progress.lblProgressFile.Text = TRPath & "\" & strLine
                    Progress.lblProgressFile.Refresh()
                    Using fs As FileStream = File.OpenRead(TRPath & "\" & strLine)
                        ICSharpCode.SharpZipLib.Core.StreamUtils.Copy(fs, ofZip, buffer)
                    End Using
                    File.Delete(TRPath & "\" & strLine)
                End If
            Loop
        Finally
            ofZip.Close()
            xrStateFile.Close()
        End Try
        ' Exceptions are not caught here; they pass to the caller after Finally closes both files,
        ' so True means the whole list was processed.
        Return True
    End Function
    Public Shared Function UnzipFile(ByVal strZipFileName As String, ByVal strLocation As String) As Boolean
        If Not File.Exists(strZipFileName) Then
            Return False
        End If
        ' ZipInputStream reads entries in sequence; each entry's bytes are read through zfFile
        ' between GetNextEntry calls.
        Dim zfFile As New ZipInputStream(File.OpenRead(strZipFileName))
        Dim buffer(2048) As Byte
        Dim lngUncompressedSize As Long
        ' The archive is opened a second time just to total the sizes that set the bar maximum.
        lngUncompressedSize = GetUncompressedSize(strZipFileName, strLocation)
        Dim ze As ZipEntry = zfFile.GetNextEntry
        Dim overwrite As Boolean = True
        Dim bComplete As Boolean = True
        If lngUncompressedSize >= 1 Then
            Progress.ProgressBar1.Value = 0
            Progress.ProgressBar1.Maximum = lngUncompressedSize
        End If
        Try
            Do Until ze Is Nothing
                Dim fileLoc As String = ""
                ' A nested archive is extracted from the outer file into TempPath, found by name,
                ' and unpacked into the same strLocation. A nested failure clears bComplete, but
                ' the outer loop goes on.
                If ze.Name.ToLower.EndsWith(".zip") Then
                    ' Regex.Escape makes the dots in the name match literally in FastZip's filter.
                    UnzipSingleFile(strZipFileName, main.TempPath, System.Text.RegularExpressions.Regex.Escape(Path.GetFileName(ze.Name)))
                    ' The search covers subfolders because FastZip keeps the entry's folder path
                    ' under TempPath; only the first match is used.
                    Dim NestedZipFiles() As String = Directory.GetFiles(main.TempPath, Path.GetFileName(ze.Name), SearchOption.AllDirectories)
                    If NestedZipFiles.GetLength(0) <> 0 Then
                        If File.Exists(NestedZipFiles(0)) Then
                            ' The recursive call resets the bar for its own archive, so the outer
                            ' value and maximum are saved here and restored afterwards.
                            Dim OuterProgressValue As Long = Progress.ProgressBar1.Value
                            Dim OuterProgressMax As Long = Progress.ProgressBar1.Maximum
                            If Not UnzipFile(NestedZipFiles(0), strLocation) Then bComplete = False
                            Progress.ProgressBar1.Maximum = OuterProgressMax
                            Progress.ProgressBar1.Value = OuterProgressValue
                        End If
                    End If
                ElseIf ze.Name.ToLower.EndsWith("effects.bin") Or ze.Name.ToLower.EndsWith(".zip") Or ze.Name.ToLower.EndsWith("script.dat") _
                        Or ze.Name.ToLower.EndsWith("bass.dll") Or ze.Name.ToLower.EndsWith("script2.dat") Or ze.Name.ToLower.EndsWith("string2.dat") _
                        Or ze.Name.ToLower.EndsWith("strings2.dat") Or ze.Name.ToLower.EndsWith("tomb4.exe") Or ze.Name.ToLower.EndsWith("objects.h") _
                        Or ze.Name.ToLower.EndsWith("load.bmp") Or ze.Name.ToLower.EndsWith("tombpc.1") Or ze.Name.ToLower.EndsWith("tombpc.2") _
                        Or ze.Name.ToLower.EndsWith("data.bin") Or ze.Name.ToLower.EndsWith("german.dat") Or ze.Name.ToLower.EndsWith("tomb_nextgeneration.dll") Or ze.Name.ToLower.EndsWith("madplay.exe") _
                        Or ze.Name.ToLower.EndsWith("start_me.exe") Or ze.Name.ToLower.EndsWith("english.dat") Then
                    ' These game files go to the target root. A name containing main.strLang or
                    ' main.strEngLang goes to misc under main.strLang instead.
                    fileLoc = strLocation & "\" & Path.GetFileName(ze.Name)
                    If ze.Name.ToLower.Contains(main.strLang) Or ze.Name.ToLower.Contains(main.strEngLang) Then
                        fileLoc = strLocation & "\misc\" & main.strLang & "\" & Path.GetFileName(ze.Name)
                    End If
                ElseIf ze.Name.ToLower.EndsWith(".wav") And ze.Name.ToLower.Contains("samples/") Then
                    ' This is tested before the general audio branch, so samples/ wave files never
                    ' land in audio.
                    fileLoc = strLocation & "\sound\samples\" & Path.GetFileName(ze.Name)
                ElseIf ze.Name.ToLower.EndsWith(".wav") Or ze.Name.ToLower.EndsWith(".ogg") Or ze.Name.ToLower.EndsWith(".mp3") Then
                    fileLoc = strLocation & "\audio\" & Path.GetFileName(ze.Name)
                    ' A nested archive extracted into TempPath whose path holds a language string
                    ' sends all its audio to the language subfolder; a language string in the
                    ' entry name does the same.
                    If strZipFileName.StartsWith(main.TempPath) And (strZipFileName.ToLower.Contains(main.strLang) Or strZipFileName.ToLower.Contains(main.strEngLang)) Then
                        fileLoc = strLocation & "\audio\" & main.strLang & "\" & Path.GetFileName(ze.Name)
                    End If
                    If ze.Name.ToLower.Contains(main.strLang) Or ze.Name.ToLower.Contains(main.strEngLang) Then
                        fileLoc = strLocation & "\audio\" & main.strLang & "\" & Path.GetFileName(ze.Name)
                    End If
                ElseIf ze.Name.ToLower.EndsWith(".bik") Then
                    fileLoc = strLocation & "\FMV\" & Path.GetFileName(ze.Name)
                ElseIf ze.Name.ToLower.EndsWith(".phd") Or ze.Name.ToLower.EndsWith(".tr2") Or ze.Name.ToLower.EndsWith(".tr4") Or ze.Name.ToLower.EndsWith("uklogo.pak") Or ze.Name.ToLower.EndsWith("tombpc.dat") Or ze.Name.ToLower.EndsWith("main.sfx") Or ze.Name.ToLower.EndsWith(".trc") Then
                    fileLoc = strLocation & "\data\" & Path.GetFileName(ze.Name)
                ElseIf ze.Name.ToLower.EndsWith(".cd") Or ze.Name.ToLower.EndsWith(".lar") Or ze.Name.ToLower.EndsWith(".raw") Or ze.Name.ToLower.EndsWith(".sam") Or ze.Name.ToLower.EndsWith(".sfx") Or ze.Name.ToLower.EndsWith("font.pc") Or ze.Name.ToLower.EndsWith(".swd") Or ze.Name.ToLower.EndsWith(".tom") Or ze.Name.ToLower.EndsWith(".wad") Or ze.Name.ToLower.EndsWith(".was") Then
                    fileLoc = strLocation & "\graphics\wads\" & Path.GetFileName(ze.Name)
                ElseIf ze.Name.ToLower.EndsWith("/save/") And ze.IsDirectory Then
                    If Not Directory.Exists(strLocation & "\save") Then
                        Directory.CreateDirectory(strLocation & "\save")
                    End If
                Else
                    ' Any other entry keeps its relative path. IsInsideFolder rejects names such
                    ' as ../x that resolve outside strLocation, and the entry is then skipped.
                    fileLoc = strLocation & "\" & ze.Name.Replace("/", "\")
                    If Not IsInsideFolder(strLocation, fileLoc) Then
                        fileLoc = ""
                    End If
                End If
                If fileLoc <> "" AndAlso Not Directory.Exists(Path.GetDirectoryName(fileLoc)) Then
                    Directory.CreateDirectory(Path.GetDirectoryName(fileLoc))
                End If
                ' Directory entries and entries with no destination are not written; GetNextEntry
                ' later skips their data.
                If overwrite And Not (ze.IsDirectory) And fileLoc <> "" Then
                    Try
                        ' The existing file is removed first because FileMode.CreateNew fails if
                        ' the file exists. A failure on one entry is noted, and extraction moves on
                        ' to the next entry.
                        File.Delete(fileLoc)
                        Using fsNew As New FileStream(fileLoc, FileMode.CreateNew)
                            Progress.lblProgressFile.Text = main.ReduceTextLenght(fileLoc)
                            Progress.Refresh()
                            Do
                                Dim numBytes As Integer
                                ' Read returns only the current entry's bytes and returns 0 at its
                                ' end, which ends this loop.
                                numBytes = zfFile.Read(buffer, 0, buffer.Length)
                                If numBytes <= 0 Then Exit Do
                                fsNew.Write(buffer, 0, numBytes)
                                ' The bar moves only when GetUncompressedSize found at least one
                                ' byte, and stops at its end where headers left sizes out.
                                If lngUncompressedSize >= 1 Then
                                    Progress.ProgressBar1.Value = Math.Min(Progress.ProgressBar1.Maximum, Progress.ProgressBar1.Value + numBytes)
                                    Progress.ProgressBar1.Update()
                                End If
                            Loop
                        End Using
                    Catch ex As Exception
                        bComplete = False
                    End Try
                End If
                ze = zfFile.GetNextEntry
            Loop
        Catch
            ' Errors outside the per-entry Try, such as a corrupt header in GetNextEntry, give
            ' False; Finally still closes the stream.
            Return False
        Finally
            zfFile.Close()
        End Try
        ' True only when every written file and every nested archive succeeded.
        Return bComplete
    End Function

    Public Shared Function GetUncompressedSize(ByVal strZipFileName As String, ByVal strLocation As String) As Long
        Dim zfFile As New ZipInputStream(File.OpenRead(strZipFileName))
        Dim ze As ZipEntry = zfFile.GetNextEntry
        Dim lngSize As Long
        While (Not ze Is Nothing)
            ' SharpZipLib reports -1 for an entry whose header leaves the size out, so sizes 100
            ' and -1 total 99.
            lngSize += ze.Size
            ze = zfFile.GetNextEntry
        End While
        zfFile.Close()
        Return lngSize
    End Function

    Private Shared Function IsInsideFolder(ByVal strBase As String, ByVal strCandidate As String) As Boolean
        ' GetFullPath resolves .. segments, so both paths are compared in their final form.
        Dim strFullBase As String = Path.GetFullPath(strBase & "\")
        ' The base must end in a separator. Without it, C:\Game2\f would pass as inside C:\Game.
        If Not strFullBase.EndsWith(Path.DirectorySeparatorChar) Then strFullBase &= Path.DirectorySeparatorChar
        ' The comparison ignores case, as Windows paths do. Example: base C:\Game and candidate
        ' C:\Game\..\x resolve to C:\Game\ and C:\x, so the result is False.
        Return Path.GetFullPath(strCandidate).StartsWith(strFullBase, StringComparison.OrdinalIgnoreCase)
    End Function
End Class
