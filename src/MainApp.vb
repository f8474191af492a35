' Moves game packages in and out of a game folder held in cfgDoPath, for five games chosen through
' the selected list row and a database file. ZipSaves archives and then deletes the folder's save
' games and sets cfgDoPath, which every later method reads. BackUpOriginalFiles writes the state
' file: each path the selected package will occupy, or only the strOriginal marker. It then has
' ZipFiles back up the originals. InstallModFiles, LanguageSpecific, ConvertMP3 and ConvertTOM
' extract and finish the package; the converters rely on the bFound flags set while the state file
' was listed, and RestoreSaveGames brings the matching save archive back. CleanUp deletes the
' files the state file lists and RestoreOriginalFiles unzips the backup archive; both do nothing
' when the state file names strOriginal.
#Region " Option Statements "

Option Strict On
Option Explicit On

Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Threading.Thread
Imports ICSharpCode.SharpZipLib

#End Region

Partial Public Class main
    Inherits System.Windows.Forms.Form

#Region " Declarations "

#Region " Datafile Declarations "

    ''' <summary>
    ''' Compared with lower-cased entry names in ListStateEntry, so it must stay lower case; an
    ''' entry ending in it is placed in the game folder's root.
    ''' </summary>
    Private Const DefaultImage As String = "load.bmp"
    ''' <summary>
    ''' Also matched against lower-cased entry names in ListStateEntry, so it too must stay lower
    ''' case.
    ''' </summary>
    Private Const TR4exe As String = "tomb4.exe"

    ''' <summary>
    ''' Name, relative to cfgDoPath, of the archive that RestoreOriginalFiles extracts into
    ''' cfgDoPath.
    ''' </summary>
    Public BckupFile As String

#End Region

#Region " Additional Functions "

    ''' <summary>
    ''' Archives the current game's savegame.* files into allsaves\&lt;name&gt;.zip under that
    ''' game's folder, then sets cfgDoPath to that folder and deletes the saves there. The name is
    ''' the FileName the database gives for the title in mstateTRn, or that title itself. The
    ''' archive is written before anything is deleted. A folder with no savegame.* files gets no
    ''' ZipFiles.ZipSaves call, so an older archive of that name is left as it was.
    ''' </summary>
    Public Sub ZipSaves() 'Backup Save Files
        ' With five distinct Original rows the selection equals at most one of them. Equal to none
        ' gives five Trues, whose Xor is True; equal to one gives four Trues and a False, whose
        ' Xor is False. So this branch serves package rows and the Else serves Original rows.
        If lstModListAskSelectedItem() <> " " & strOriginal & " (" & TitleTR1 & ")" _
            Xor lstModListAskSelectedItem() <> " " & strOriginal & " (" & TitleTR2 & ")" _
            Xor lstModListAskSelectedItem() <> " " & strOriginal & " (" & TitleTR3 & ")" _
            Xor lstModListAskSelectedItem() <> " " & strOriginal & " (" & TitleTR4 & ")" _
            Xor lstModListAskSelectedItem() <> " " & strOriginal & " (" & TitleTR5 & ")" Then
            ' The database's Game value picks the game; a number outside 1 to 5 matches no Case
            ' and leaves cfgDoPath unchanged.
            Select Case CInt(XMLFiles.ReadSingleEntry(ApplicationPath & "\" & DBFile, "Title", lstModListAskSelectedItem(), "Game"))
                Case 1
                    Dim strDBEntry As String = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & DBFile, "Title", mstateTR1, "FileName")
                    Dim ariFiles() As String = Directory.GetFiles(cfgTR1Path, "savegame.*")
                    ' A result of NoEntry falls back to the title itself as the archive name, e.g.
                    ' title X without a FileName gives allsaves\X.zip.
                    If strDBEntry = "NoEntry" Then
                        strDBEntry = mstateTR1
                    End If
                    If ariFiles.GetLength(0) > 0 Then
                        ZipFiles.ZipSaves(cfgTR1Path & "\allsaves\" & strDBEntry & ".zip", cfgTR1Path, "savegame.*")
                    End If
                    cfgDoPath = cfgTR1Path
                Case 2
                    Dim strDBEntry As String = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & DBFile, "Title", mstateTR2, "FileName")
                    Dim ariFiles() As String = Directory.GetFiles(cfgTR2Path, "savegame.*")
                    If strDBEntry = "NoEntry" Then
                        strDBEntry = mstateTR2
                    End If
                    If ariFiles.GetLength(0) > 0 Then
                        ZipFiles.ZipSaves(cfgTR2Path & "\allsaves\" & strDBEntry & ".zip", cfgTR2Path, "savegame.*")
                    End If
                    cfgDoPath = cfgTR2Path
                Case 3
                    Dim strDBEntry As String = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & DBFile, "Title", mstateTR3, "FileName")
                    Dim ariFiles() As String = Directory.GetFiles(cfgTR3Path, "savegame.*")
                    If strDBEntry = "NoEntry" Then
                        strDBEntry = mstateTR3
                    End If
                    If ariFiles.GetLength(0) > 0 Then
                        ZipFiles.ZipSaves(cfgTR3Path & "\allsaves\" & strDBEntry & ".zip", cfgTR3Path, "savegame.*")
                    End If
                    cfgDoPath = cfgTR3Path
                Case 4
                    Dim strDBEntry As String = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & DBFile, "Title", mstateTR4, "FileName")
                    Dim ariFiles() As String = Directory.GetFiles(cfgTR4Path, "savegame.*")
                    If strDBEntry = "NoEntry" Then
                        strDBEntry = mstateTR4
                    End If
                    ' This game also keeps saves in a save subfolder, so the call is made when
                    ' either savegame.* or save\ holds a file.
                    If Directory.Exists(cfgTR4Path & "\save") Then
                        Dim ariSaveFiles() As String = Directory.GetFiles(cfgTR4Path & "\save", "*.*")
                        If ariFiles.GetLength(0) > 0 Or ariSaveFiles.GetLength(0) > 0 Then
                            ZipFiles.ZipSaves(cfgTR4Path & "\allsaves\" & strDBEntry & ".zip", cfgTR4Path, "savegame.*")
                        End If
                    Else
                        If ariFiles.GetLength(0) > 0 Then
                            ZipFiles.ZipSaves(cfgTR4Path & "\allsaves\" & strDBEntry & ".zip", cfgTR4Path, "savegame.*")
                        End If
                    End If
                    cfgDoPath = cfgTR4Path
                Case 5
                    Dim strDBEntry As String = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & DBFile, "Title", mstateTR5, "FileName")
                    Dim ariFiles() As String = Directory.GetFiles(cfgTR5Path, "savegame.*")
                    If strDBEntry = "NoEntry" Then
                        strDBEntry = mstateTR5
                    End If
                    If ariFiles.GetLength(0) > 0 Then
                        ZipFiles.ZipSaves(cfgTR5Path & "\allsaves\" & strDBEntry & ".zip", cfgTR5Path, "savegame.*")
                    End If
                    cfgDoPath = cfgTR5Path
            End Select
        Else
            ' Original rows are matched by their exact display text, leading space included, e.g.
            ' " " & strOriginal & " (" & TitleTR2 & ")" picks the second game.
            Select Case lstModListAskSelectedItem()
                Case " " & strOriginal & " (" & TitleTR1 & ")"
                    Dim ariFiles() As String = Directory.GetFiles(cfgTR1Path, "savegame.*")
                    Dim strDBEntry As String = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & DBFile, "Title", mstateTR1, "FileName")
                    If strDBEntry = "NoEntry" Then
                        strDBEntry = mstateTR1
                    End If
                    If ariFiles.GetLength(0) > 0 Then
                        ZipFiles.ZipSaves(cfgTR1Path & "\allsaves\" & strDBEntry & ".zip", cfgTR1Path, "savegame.*")
                        cfgDoPath = cfgTR1Path
                    End If
                    cfgDoPath = cfgTR1Path
                Case " " & strOriginal & " (" & TitleTR2 & ")"
                    Dim ariFiles() As String = Directory.GetFiles(cfgTR2Path, "savegame.*")
                    Dim strDBEntry As String = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & DBFile, "Title", mstateTR2, "FileName")
                    If strDBEntry = "NoEntry" Then
                        strDBEntry = mstateTR2
                    End If
                    If ariFiles.GetLength(0) > 0 Then
                        ZipFiles.ZipSaves(cfgTR2Path & "\allsaves\" & strDBEntry & ".zip", cfgTR2Path, "savegame.*")
                        cfgDoPath = cfgTR2Path
                    End If
                    cfgDoPath = cfgTR2Path
                Case " " & strOriginal & " (" & TitleTR3 & ")"
                    Dim ariFiles() As String = Directory.GetFiles(cfgTR3Path, "savegame.*")
                    Dim strDBEntry As String = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & DBFile, "Title", mstateTR3, "FileName")
                    If strDBEntry = "NoEntry" Then
                        strDBEntry = mstateTR3
                    End If
                    If ariFiles.GetLength(0) > 0 Then
                        ZipFiles.ZipSaves(cfgTR3Path & "\allsaves\" & strDBEntry & ".zip", cfgTR3Path, "savegame.*")
                        cfgDoPath = cfgTR3Path
                    End If
                    cfgDoPath = cfgTR3Path
                Case " " & strOriginal & " (" & TitleTR4 & ")"
                    Dim strDBEntry As String = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & DBFile, "Title", mstateTR4, "FileName")
                    Dim ariFiles() As String = Directory.GetFiles(cfgTR4Path, "savegame.*")
                    If strDBEntry = "NoEntry" Then
                        strDBEntry = mstateTR4
                    End If
                    If Directory.Exists(cfgTR4Path & "\save") Then
                        Dim ariSaveFiles() As String = Directory.GetFiles(cfgTR4Path & "\save", "*.*")
                        If ariFiles.GetLength(0) > 0 Or ariSaveFiles.GetLength(0) > 0 Then
                            ZipFiles.ZipSaves(cfgTR4Path & "\allsaves\" & strDBEntry & ".zip", cfgTR4Path, "savegame.*")
                        End If
                    Else
                        If ariFiles.GetLength(0) > 0 Then
                            ZipFiles.ZipSaves(cfgTR4Path & "\allsaves\" & strDBEntry & ".zip", cfgTR4Path, "savegame.*")
                        End If
                    End If
                    cfgDoPath = cfgTR4Path
                Case " " & strOriginal & " (" & TitleTR5 & ")"
                    Dim ariFiles() As String = Directory.GetFiles(cfgTR5Path, "savegame.*")
                    Dim strDBEntry As String = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & DBFile, "Title", mstateTR5, "FileName")
                    If strDBEntry = "NoEntry" Then
                        strDBEntry = mstateTR5
                    End If
                    If ariFiles.GetLength(0) > 0 Then
                        ZipFiles.ZipSaves(cfgTR5Path & "\allsaves\" & strDBEntry & ".zip", cfgTR5Path, "savegame.*")
                        cfgDoPath = cfgTR5Path
                    End If
                    cfgDoPath = cfgTR5Path
            End Select
        End If

        ' Runs for both branches after any archiving and clears savegame.* from cfgDoPath; errors
        ' here are swallowed.
        Try
            Dim ariFiles() As String = Directory.GetFiles(cfgDoPath, "savegame.*")
            For Each strFile As String In ariFiles
                File.Delete(strFile)
            Next

            ' Has its own Try, so a folder without save\ still has its savegame.* files removed.
            Try
                Dim ariSaveFiles() As String = Directory.GetFiles(cfgDoPath & "\save", "*.*")
                For Each strFile As String In ariSaveFiles
                    File.Delete(strFile)
                Next
            Catch ex As Exception

            End Try

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Deletes, one by one, the paths listed as File elements in cfgDoPath's state file, skipping
    ''' any that resolve outside cfgDoPath. A file's folder is removed once no file remains anywhere
    ''' below it. Any failure, a missing state file included, ends the method quietly.
    ''' </summary>
    Public Sub CleanUp()
        Try
            Dim strFile As String
            Dim XmlDoc As New Xml.XmlTextReader(cfgDoPath & "\" & StateFile)
            ' With no resolver the reader fetches nothing the state file might reference from
            ' outside.
            XmlDoc.XmlResolver = Nothing
            ' Skips the indentation BackUpOriginalFiles writes between elements, so Read and
            ' ReadString are not stopped by whitespace nodes.
            XmlDoc.WhitespaceHandling = Xml.WhitespaceHandling.Significant

            XmlDoc.Read()
            XmlDoc.Read()
            XmlDoc.Read()
            ' A state file for an Original row carries strOriginal and lists no files, so there is
            ' nothing to delete.
            If XmlDoc.ReadElementString() = strOriginal Then
                XmlDoc.Close()
                Exit Sub
            End If
            While True
                XmlDoc.Read()
                ' An empty text ends the loop; ReadString also returns it once the document is
                ' used up, so an empty File entry stops the listing there.
                strFile = XmlDoc.ReadString
                If strFile = "" Then
                    Exit While 'Leaves while loop when empty
                End If
                ' Skips listed paths such as ..\x or an absolute path that would resolve outside
                ' the game folder.
                If Not IsInsideFolder(cfgDoPath, cfgDoPath & "\" & strFile) Then
                    Continue While
                End If
                If File.Exists(cfgDoPath & "\" & strFile) Then
                    File.Delete(cfgDoPath & "\" & strFile)
                End If
                Try
                    ' Counts files in every subfolder of the deleted file's folder, and removes
                    ' that folder, with its empty subfolders, only when none is left.
                    Dim ariFiles() As String = Directory.GetFiles(Path.GetDirectoryName(cfgDoPath & "\" & strFile), "*.*", SearchOption.AllDirectories)
                    If ariFiles.GetLength(0) = 0 Then
                        Directory.Delete(Path.GetDirectoryName(cfgDoPath & "\" & strFile), True)
                    End If
                Catch ex As Exception

                End Try
            End While

            XmlDoc.Close()
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Returns True when strCandidate, once made absolute with its .. parts resolved, lies below
    ''' strBase. The root always ends in a separator so that C:\game does not accept C:\gamex\a. The
    ''' match ignores case, and a path GetFullPath rejects counts as outside. Example: base C:\game
    ''' with candidate C:\game\..\x resolves to C:\x and gives False.
    ''' </summary>
    Private Function IsInsideFolder(ByVal strBase As String, ByVal strCandidate As String) As Boolean
        Try
            Dim strRoot As String = Path.GetFullPath(strBase & "\")
            If Not strRoot.EndsWith(Path.DirectorySeparatorChar.ToString) Then
                strRoot &= Path.DirectorySeparatorChar
            End If
            Dim strFull As String = Path.GetFullPath(strCandidate)
            Return strFull.StartsWith(strRoot, StringComparison.OrdinalIgnoreCase)
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Undoes BackUpOriginalFiles: unless the state file names strOriginal, extracts BckupFile from
    ''' cfgDoPath back into cfgDoPath. Errors, a missing state file included, are swallowed.
    ''' </summary>
    Public Sub RestoreOriginalFiles()
        Try
            Dim XmlDoc As New Xml.XmlTextReader(cfgDoPath & "\" & StateFile)
            XmlDoc.XmlResolver = Nothing

            XmlDoc.WhitespaceHandling = Xml.WhitespaceHandling.Significant

            XmlDoc.Read()
            XmlDoc.Read()
            XmlDoc.Read()
            If XmlDoc.ReadElementString() = strOriginal Then
                XmlDoc.Close()
                Exit Sub
            End If
            ' Closed before extraction, so the state file is not held open while files in
            ' cfgDoPath are written.
            XmlDoc.Close()

            If File.Exists(cfgDoPath & "\" & BckupFile) Then
                ' The archive is deleted only after the unzip succeeds, so a failed extraction
                ' keeps it. After a successful run a second call finds nothing to restore.
                If ZipFiles.UnzipSingleFile(cfgDoPath & "\" & BckupFile, cfgDoPath, ".") Then
                    File.Delete(cfgDoPath & "\" & BckupFile)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Writes the state file in cfgDoPath before a package is installed. For a package row it holds
    ''' one FileN element per path the package will occupy, numbered from 1, and
    ''' ZipFiles.BackUpOriginalFiles follows. For an Original row it holds only the State element.
    ''' Returns False on any failure. The package is opened from strPath, while nested archives come
    ''' from cfgModPath or strMoreModPaths.
    ''' </summary>
    Public Function BackUpOriginalFiles(ByVal strPath As String) As Boolean
        Dim strDatafile As String
        Try
            Dim bAudioEntry As Boolean = False

            ' Same Xor test as in ZipSaves: True for package rows.
            If lstModListAskSelectedItem() <> " " & strOriginal & " (" & TitleTR1 & ")" _
                Xor lstModListAskSelectedItem() <> " " & strOriginal & " (" & TitleTR2 & ")" _
                Xor lstModListAskSelectedItem() <> " " & strOriginal & " (" & TitleTR3 & ")" _
                Xor lstModListAskSelectedItem() <> " " & strOriginal & " (" & TitleTR4 & ")" _
                Xor lstModListAskSelectedItem() <> " " & strOriginal & " (" & TitleTR5 & ")" Then
                strDatafile = XMLFiles.ReadFileEntry(ApplicationPath & "\" & DBFile, "Title", lstModListAskSelectedItem(), "FileName")
                Dim ModZip As New Zip.ZipInputStream(File.OpenRead(strPath & "\" & strDatafile))

                Dim ZipEnt As Zip.ZipEntry
                ZipEnt = ModZip.GetNextEntry
                Dim strEntry As String = ""
                Dim intCounter As Integer = 0
                'Ok, we have our zipfile.....time for an xml-file!
                Dim myXmlTextWriter As New Xml.XmlTextWriter(cfgDoPath & "\" & StateFile, System.Text.Encoding.UTF8)
                ' Layout: Entries, then ModState with its Application attribute, then State
                ' holding the row text, then File1, File2 and so on; CleanUp and RestoreSaveGames
                ' read it back.
                With myXmlTextWriter
                    .Formatting = Xml.Formatting.Indented
                    .Indentation = 2

                    .WriteStartDocument()
                    '<Entries>
                    .WriteStartElement("Entries")
                    '<ModState Application=" & strLine & ">
                    .WriteStartElement("ModState")
                    .WriteAttributeString("Application", ApplicationName)
                    .WriteElementString("State", lstModListAskSelectedItem())
                End With

                While ZipEnt IsNot Nothing
                    ' ListStateEntry advances intCounter by the number of elements it writes and
                    ' returns the game-folder path; for a nested archive that is its bare file
                    ' name.
                    strEntry = ListStateEntry(ZipEnt, myXmlTextWriter, intCounter)

                    If strEntry.ToLower.EndsWith(".zip") Then
                        Try
                            ' The nested archive is pulled into TempPath, first from cfgModPath
                            ' and then from each strMoreModPaths folder until one extraction
                            ' reports success; Regex.Escape keeps dots and other special
                            ' characters in the name literal.
                            If Not ZipFiles.UnzipSingleFile(cfgModPath & "\" & strDatafile, TempPath, System.Text.RegularExpressions.Regex.Escape(Path.GetFileName(strEntry))) Then
                                For Each strMorePath As String In strMoreModPaths
                                    If ZipFiles.UnzipSingleFile(strMorePath & "\" & strDatafile, TempPath, System.Text.RegularExpressions.Regex.Escape(Path.GetFileName(strEntry))) Then
                                        Exit For
                                    End If
                                Next
                            End If

                            ' Searched recursively because the entry may be extracted with its
                            ' folder path; the first match is listed, continuing the numbering,
                            ' and failures are swallowed so the outer archive is still listed.
                            Dim strFiles() As String = Directory.GetFiles(TempPath, Path.GetFileName(strEntry), SearchOption.AllDirectories)
                            If strFiles.GetLength(0) <> 0 Then
                                If File.Exists(strFiles(0)) Then intCounter = BackUpOriginalFiles(strFiles(0), myXmlTextWriter, intCounter)
                            End If
                        Catch
                        End Try
                    End If
                    'If there is an external datafile for the sound...
                    'if the file exists and this is the first-time that handles an extra audio file...
                    'then open it and display everything.....
                    Dim strExtraDatafile As String = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & DBFile, "Title", lstModListAskSelectedItem(), "AdditionalAudioFile")
                    ' The flag limits the audio archive to one listing, though its name is re-read
                    ' for every package entry; a package with no entries never lists it.
                    If File.Exists(strExtraDatafile) And Not bAudioEntry Then
                        bAudioEntry = True
                        Try
                            Dim AudioZip As New Zip.ZipInputStream(File.OpenRead(strExtraDatafile))
                            Dim AudioEnt As Zip.ZipEntry
                            AudioEnt = AudioZip.GetNextEntry
                            While AudioEnt IsNot Nothing
                                ' Audio entries share the File numbering with the package entries.
                                intCounter += 1
                                Dim strAudioEntry As String = AudioEnt.ToString

                                ' Music files are listed under audio\ by bare name, where
                                ' ListStateEntry also puts them.
                                If strAudioEntry.ToLower.EndsWith(".wav") Or strAudioEntry.ToLower.EndsWith(".ogg") Or strAudioEntry.ToLower.EndsWith(".mp3") Then strAudioEntry = "audio\" & Path.GetFileName(AudioEnt.ToString)
                                myXmlTextWriter.WriteElementString("File" & intCounter, strAudioEntry)
                                ' An .mp3 or .ogg also gets the .wav that ConvertMP3 will make,
                                ' e.g. song.ogg as File n adds audio\song.wav as File n+1, so
                                ' CleanUp removes both.
                                If strAudioEntry.ToLower.EndsWith(".mp3") Or strAudioEntry.ToLower.EndsWith(".ogg") Then
                                    If strAudioEntry.ToLower.EndsWith(".mp3") Then bFoundMP3 = True
                                    If strAudioEntry.ToLower.EndsWith(".ogg") Then bFoundOGG = True
                                    strAudioEntry = "audio\" & Path.GetFileNameWithoutExtension(AudioEnt.ToString) & ".wav"
                                    intCounter += 1
                                    myXmlTextWriter.WriteElementString("File" & intCounter, strAudioEntry)
                                End If

                                AudioEnt = AudioZip.GetNextEntry
                            End While
                            AudioZip.Close()
                        Catch

                        End Try
                    End If

                    ZipEnt = ModZip.GetNextEntry
                End While
                ModZip.Close()

                'Here we write the xml-file and then copy everything...
                With myXmlTextWriter
                    ' When a script.dat was seen, <strEngLang>.dat is listed as one more element,
                    ' numbered after the last one written; bFoundScript is not cleared here.
                    If bFoundScript Then .WriteElementString("File" & intCounter + 1, strEngLang & ".dat")
                    .WriteEndElement()
                    .WriteEndElement()
                    .WriteEndDocument()
                    .Close()
                End With

                ' Called only after the writer is closed, so the complete state file is on disk
                ' when ZipFiles backs up.
                ZipFiles.BackUpOriginalFiles(cfgDoPath)
            Else
                ' An Original row lists no files; CleanUp and RestoreOriginalFiles test this
                ' strOriginal State to do nothing.
                Dim myXmlTextWriter As New Xml.XmlTextWriter(cfgDoPath & "\" & StateFile, System.Text.Encoding.UTF8)
                With myXmlTextWriter
                    .Formatting = Xml.Formatting.Indented
                    .Indentation = 2

                    .WriteStartDocument()
                    '<Entries>
                    .WriteStartElement("Entries")
                    '<ModState Application=" & strLine & ">
                    .WriteStartElement("ModState")
                    .WriteAttributeString("Application", ApplicationName)
                    .WriteElementString("State", strOriginal)
                    .WriteEndElement()
                    .WriteEndElement()
                    .WriteEndDocument()
                    .Close()
                End With
            End If
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Lists one entry of a package archive in the state file under the game-folder path it will
    ''' occupy, with the .wav or .tr4 made from it, and notes what it brings. Returns the listed path;
    ''' intCounter holds the number last written.
    ''' </summary>
    Private Function ListStateEntry(ByVal ZipEnt As Zip.ZipEntry, ByVal myXmlTextWriter As Xml.XmlTextWriter, ByRef intCounter As Integer) As String
        Dim strEntry As String
        ' The number is taken before writing, and intCounter is ByRef so callers continue the
        ' sequence.
        intCounter += 1
        ' ZipEntry.ToString gives the entry's archive path. Names in the list below are cut to the
        ' bare file name so they land in the game folder's root, e.g. pack/Tomb4.exe becomes
        ' Tomb4.exe.
        strEntry = ZipEnt.ToString
        'Here we check a bunch of files and check if they are any other TR game ones
        If strEntry.ToLower.EndsWith("effects.bin") Or strEntry.ToLower.EndsWith("script.dat") Or strEntry.ToLower.EndsWith("bass.dll") Or strEntry.ToLower.EndsWith("script2.dat") Or strEntry.ToLower.EndsWith("string2.dat") Or strEntry.ToLower.EndsWith("strings2.dat") Or strEntry.ToLower.EndsWith(".zip") Or strEntry.ToLower.EndsWith(TR4exe) _
            Or strEntry.ToLower.EndsWith("objects.h") Or strEntry.ToLower.EndsWith(DefaultImage) Or strEntry.ToLower.EndsWith("tombpc.1") Or strEntry.ToLower.EndsWith("tombpc.2") Or strEntry.ToLower.EndsWith("data.bin") Or strEntry.ToLower.EndsWith("german.dat") Or strEntry.ToLower.EndsWith("tomb_nextgeneration.dll") _
            Or strEntry.ToLower.EndsWith("madplay.exe") Or strEntry.ToLower.EndsWith("start_me.exe") Or strEntry.ToLower.EndsWith("english.dat") Then
            'extract immidiately....
            strEntry = Path.GetFileName(ZipEnt.ToString)
        End If

        If strEntry.ToLower.EndsWith(".wav") And strEntry.ToLower.Contains("samples/") Then strEntry = "sound\samples\" & Path.GetFileName(ZipEnt.ToString)
        ' Music goes to audio\ by bare name, e.g. music/track01.mp3 becomes audio\track01.mp3.
        If strEntry.ToLower.EndsWith(".wav") Or strEntry.ToLower.EndsWith(".ogg") Or strEntry.ToLower.EndsWith(".mp3") Then strEntry = "audio\" & Path.GetFileName(ZipEnt.ToString)
        If strEntry.ToLower.EndsWith(".bik") Then strEntry = "FMV\" & Path.GetFileName(ZipEnt.ToString)
        If strEntry.ToLower.EndsWith(".phd") Or strEntry.ToLower.EndsWith(".tr2") Or strEntry.ToLower.EndsWith(".tr4") Or strEntry.ToLower.EndsWith("uklogo.pak") Or strEntry.ToLower.EndsWith("main.sfx") Or strEntry.ToLower.EndsWith("tombpc.dat") Or strEntry.ToLower.EndsWith(".trc") Then strEntry = "data\" & Path.GetFileName(ZipEnt.ToString)
        ' Each rule tests the name as the earlier rules left it, so a name matched by several
        ' rules ends under the last one's folder; a name matched by none keeps its archive path.
        If strEntry.ToLower.EndsWith(".cd") Or strEntry.ToLower.EndsWith(".lar") Or strEntry.ToLower.EndsWith(".raw") Or strEntry.ToLower.EndsWith(".sam") Or strEntry.ToLower.EndsWith(".sfx") Or strEntry.ToLower.EndsWith("font.pc") Or strEntry.ToLower.EndsWith(".swd") Or strEntry.ToLower.EndsWith(".tom") Or strEntry.ToLower.EndsWith(".wad") Or strEntry.ToLower.EndsWith(".was") Then strEntry = "graphics\wads\" & Path.GetFileName(ZipEnt.ToString)

        'And now for the xml-file
        myXmlTextWriter.WriteElementString("File" & intCounter, strEntry)
        'If an mp3/ogg-file is added then add also a wave-file...
        If strEntry.ToLower.EndsWith(".mp3") Or strEntry.ToLower.EndsWith(".ogg") Then
            ' These flags, with bFoundBass and bFoundTOM, are read by ConvertMP3 and ConvertTOM,
            ' which skip their work unless they are set; nothing here clears them.
            If strEntry.ToLower.EndsWith(".ogg") Then bFoundOGG = True
            If strEntry.ToLower.EndsWith(".mp3") Then bFoundMP3 = True
            ' strEntry now names the .wav, and that path is what is returned for a music entry.
            strEntry = "audio\" & Path.GetFileNameWithoutExtension(ZipEnt.ToString) & ".wav"
            intCounter += 1
            myXmlTextWriter.WriteElementString("File" & intCounter, strEntry)
        End If
        If strEntry.ToLower.EndsWith("bass.dll") Then bFoundBass = True
        If strEntry.ToLower.EndsWith("script.dat") Then bFoundScript = True

        'If a TOMB file was found then add also a tr4-datafile....
        If strEntry.ToLower.EndsWith(".tom") Then
            ' A .tom level also gets the data\<name>.tr4 that ConvertTOM produces, e.g.
            ' graphics\wads\city.tom adds data\city.tr4, and that .tr4 path is returned.
            strEntry = "data\" & Path.GetFileNameWithoutExtension(ZipEnt.ToString) & ".tr4"
            intCounter += 1
            myXmlTextWriter.WriteElementString("File" & intCounter, strEntry)
            bFoundTOM = True
        End If
        Return strEntry
    End Function

    ''' <summary>
    ''' Lists the entries of an archive nested in the package into the state file, by the rules of
    ''' the outer loop, numbered on from counter. Returns the number last written.
    ''' </summary>
    Public Function BackUpOriginalFiles(ByVal zipFile As String, ByVal writer As Xml.XmlTextWriter, ByVal counter As Integer) As Integer
        Dim NestedZip As New Zip.ZipInputStream(File.OpenRead(zipFile))
        ' A .zip entry inside this archive is listed by name only, since only the outer loop
        ' extracts nested archives.
        Dim ZipEnt As Zip.ZipEntry = NestedZip.GetNextEntry
        While ZipEnt IsNot Nothing
            ListStateEntry(ZipEnt, writer, counter)
            ZipEnt = NestedZip.GetNextEntry
        End While
        NestedZip.Close()
        ' counter was advanced ByRef by each ListStateEntry call.
        Return counter
    End Function

    ''' <summary>
    ''' Extracts the selected entry's archive, when it lies in strPath, and its additional audio
    ''' archive into cfgDoPath. An Original row has no archive, so nothing is extracted for it.
    ''' </summary>
    Public Function InstallModFiles(ByVal strPath As String) As Boolean
        Dim strDatafile As String = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & DBFile, "Title", lstModListAskSelectedItem(), "FileName")
        ' False tells the caller the package is not in this folder, before anything is extracted.
        If Not File.Exists(strPath & "\" & strDatafile) Then Return False
        ZipFiles.UnzipFile(strPath & "\" & strDatafile, cfgDoPath)
        Dim strExtraDatafile As String = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & DBFile, "Title", lstModListAskSelectedItem(), "AdditionalAudioFile")
        ' The audio archive path is used as the database stores it, not joined to strPath.
        If File.Exists(strExtraDatafile) Then ZipFiles.UnzipFile(strExtraDatafile, cfgDoPath)
        Return True
    End Function

    ''' <summary>
    ''' Brings the files that UnzipFile put under misc\&lt;strLang&gt;\ and audio\&lt;strLang&gt;\ to where the
    ''' game reads them: the language's .dat becomes &lt;strEngLang&gt;.dat (the &lt;strEngLang&gt;.dat itself
    ''' where the language has none), the other files go into the game folder and the audio into audio\.
    ''' </summary>
    Public Sub LanguageSpecific()
        Dim strMisc As String = cfgDoPath & "\misc\" & strLang
        If Directory.Exists(strMisc) Then
            For Each strFile As String In Directory.GetFiles(strMisc)
                ' Copies every file of the language folder into the game root, overwriting. E.g.
                ' with strLang german and strEngLang english, misc\german\german.dat lands as
                ' german.dat and, by the next line, as english.dat.
                File.Copy(strFile, cfgDoPath & "\" & Path.GetFileName(strFile), True)
            Next
            If File.Exists(strMisc & "\" & strLang & ".dat") Then File.Copy(strMisc & "\" & strLang & ".dat", cfgDoPath & "\" & strEngLang & ".dat", True)
            Directory.Delete(strMisc, True)
            ' misc itself is removed only when no other language folder or file remains in it.
            If Directory.GetFileSystemEntries(cfgDoPath & "\misc").Length = 0 Then Directory.Delete(cfgDoPath & "\misc")
        End If
        If Directory.Exists(cfgDoPath & "\audio\" & strLang) Then
            For Each strFile As String In Directory.GetFiles(cfgDoPath & "\audio\" & strLang)
                ' Overwrites same-named files in audio\ so the language's version wins.
                File.Copy(strFile, cfgDoPath & "\audio\" & Path.GetFileName(strFile), True)
            Next
            Directory.Delete(cfgDoPath & "\audio\" & strLang, True)
        End If
    End Sub

    ''' <summary>
    ''' Decodes the package's .mp3 and .ogg music in audio\ to the .wav files that the state file lists,
    ''' with madplay and oggdec, unless the package brought its own bass.dll to play them.
    ''' </summary>
    Public Sub ConvertMP3()
        ' Example: bFoundOGG True with bFoundBass False runs the loop, while bFoundBass True skips
        ' it whatever was found.
        If Not (bFoundMP3 Or bFoundOGG) Or bFoundBass Then Exit Sub
        ' Every .mp3 and .ogg in audio\ is decoded, not only the package's, and the source files
        ' are kept.
        For Each strFile As String In Directory.GetFiles(cfgDoPath & "\audio")
            Dim strName As String = Path.GetFileName(strFile)
            Dim strWav As String = Path.GetFileNameWithoutExtension(strFile) & ".wav"
            Progress.lblProgressFile.Text = strName
            ' Refresh repaints the progress form, since RunTool blocks this thread until each tool
            ' exits.
            Progress.Refresh()
            ' The names are relative because RunTool starts the tool in audio\; the output keeps
            ' the stem with .wav, the name the state file lists.
            If strName.ToLower.EndsWith(".mp3") Then RunTool("madplay", "-o ""wave:" & strWav & """ """ & strName & """", cfgDoPath & "\audio")
            If strName.ToLower.EndsWith(".ogg") Then RunTool("oggdec", "-o """ & strWav & """ """ & strName & """", cfgDoPath & "\audio")
        Next
    End Sub

    ''' <summary>
    ''' Turns each graphics\wads\&lt;name&gt;.tom into data\&lt;name&gt;.tr4 with the level editor's converter
    ''' tom2pc.exe in the game folder.
    ''' </summary>
    Public Sub ConvertTOM()
        If Not bFoundTOM Then Exit Sub
        For Each strFile As String In Directory.GetFiles(cfgDoPath & "\graphics\wads", "*.tom")
            Progress.lblProgressFile.Text = Path.GetFileName(strFile)
            Progress.Refresh()
            ' The .tom is given relative to cfgDoPath, which is the tool's working folder.
            RunTool(cfgDoPath & "\tom2pc.exe", """graphics\wads\" & Path.GetFileName(strFile) & """", cfgDoPath)
        Next
    End Sub

    ''' <summary>
    ''' Runs a program in strFolder and waits for it. A program that is missing or fails leaves its
    ''' file unconverted.
    ''' </summary>
    Private Sub RunTool(ByVal strProgram As String, ByVal strArguments As String, ByVal strFolder As String)
        Try
            Dim psi As New ProcessStartInfo(strProgram, strArguments)
            psi.WorkingDirectory = strFolder
            ' Starts the program directly with strFolder as its working folder, so relative file
            ' arguments resolve there.
            psi.UseShellExecute = False
            ' Blocks until the program exits; the exit code is not checked and a start failure is
            ' swallowed.
            Process.Start(psi).WaitForExit()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' The reverse of ZipSaves for the entry just installed: its allsaves\&lt;name&gt;.zip goes back into
    ''' cfgDoPath and allsaves\p_&lt;name&gt;.zip into its save folder, the name taken as ZipSaves takes it.
    ''' </summary>
    Public Sub RestoreSaveGames()
        ' The State element holds the row text written at install time, which is then looked up as
        ' a Title in the database for the archive name.
        Dim strState As String = XMLFiles.ReadSingleEntry(cfgDoPath & "\" & StateFile, "Application", ApplicationName, "State")
        Dim strDBEntry As String = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & DBFile, "Title", strState, "FileName")
        ' Same fallback as ZipSaves: NoEntry means the state text itself names the archive.
        If strDBEntry = "NoEntry" Then
            strDBEntry = strState
        End If
        ZipFiles.UnzipSingleFile(cfgDoPath & "\allsaves\" & strDBEntry & ".zip", cfgDoPath, "")
        ' The p_ archive is optional and is extracted into save\.
        If File.Exists(cfgDoPath & "\allsaves\p_" & strDBEntry & ".zip") Then
            ZipFiles.UnzipSingleFile(cfgDoPath & "\allsaves\p_" & strDBEntry & ".zip", cfgDoPath & "\save", "")
        End If
    End Sub
#End Region

#End Region
End Class
