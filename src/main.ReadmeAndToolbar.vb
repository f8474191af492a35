' Shows the readme and preview picture of the mod selected in the list, and handles the main
' form's toolbar and menu actions. ShowReadme clears two temporary folders and has
' UnzipReadmeFiles pull readme and picture files out of the mod archive into them. It then walks a
' fixed list of file names and puts the first match into either the web browser or the rich text
' box, through ShowHTMView or ShowRTFView, which swap which of the two sits in TableLayoutPanel2.
' cmdInstall_Click runs the install steps in a fixed order behind a progress window, and
' cmdStart_Click installs a selection that is not yet installed before launching its game. Games
' are numbered 1 to 5 throughout, and GamePath, GameExe and SelectedGame map between that number,
' the game folder, its executable and the selected row.
Partial Public Class main
    Inherits System.Windows.Forms.Form

#Region "Declarations"

    ''' <summary>
    ''' Receives the .bmp entries of a mod archive, kept apart from TempPath; ShowReadme deletes
    ''' both folders before each extraction and takes the preview picture only from this one.
    ''' </summary>
    Private TempImgPath As String

    ''' <summary>
    ''' These found-flags are set back to False at the start of every install run in
    ''' cmdInstall_Click.
    ''' </summary>
    Private bFoundMP3 As Boolean
    Private bFoundOGG As Boolean
    Private bFoundTOM As Boolean
    Private bFoundBass As Boolean
    Private bFoundScript As Boolean

    ''' <summary>
    ''' Set back to an empty string at the start of every install run.
    ''' </summary>
    Private cfgDoPath As String
    ''' <summary>
    ''' These texts label the progress window's stages during cmdInstall_Click, one per stage.
    ''' </summary>
    Public strBackUpOriginalFiles As String
    Public strBackUpSaves As String
    Public strCleanup As String
    Public strConvertMP3 As String
    Public strConvertTOM As String
    Public strInstalling As String
    ''' <summary>
    ''' UnzipReadmeFiles tests these against the lowercased path of each extracted file and copies
    ''' matches to strReadme plus the file's extension.
    ''' </summary>
    Public strLang As String
    Public strEngLang As String
    ''' <summary>
    ''' Written into empty.str, the file the readme view falls back to when an archive yields no
    ''' readme.
    ''' </summary>
    Public strNoCompatibleReadmeFiles As String
    ''' <summary>
    ''' Base name, without extension, that ShowReadme looks for ahead of the plain Readme names.
    ''' </summary>
    Public strReadme As String
    Public strRestoreOriginalFiles As String
    Public strRestoreSaves As String

    ''' <summary>
    ''' Holds either wbReadmeView or rtbReadmeView in column 0, row 1; ShowHTMView and ShowRTFView
    ''' swap them.
    ''' </summary>
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tmiAddAudioPackage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmiRenameTitleAuthor As System.Windows.Forms.ToolStripMenuItem

#End Region

#Region "ReadmeViewer"

    ''' <summary>
    ''' Every path below is built from lblFileNameText.Text, so that label must already hold the
    ''' archive file name of the selected row.
    ''' </summary>
    Public Sub ShowReadme()
        ' FreeFile returns the next unused legacy file number; it is taken even when empty.str
        ' already exists and the number goes unused.
        Dim DirFreeFile As Integer = FreeFile()

        ' With the five titles distinct, a mod row makes all five comparisons True, and five Trues
        ' Xor to True. An Original row makes exactly one False, and the remaining four Trues Xor
        ' to False, so Original rows only reach the Else branch.
        If lstModListAskSelectedItem() <> " " & strOriginal & " (" & TitleTR1 & ")" _
            Xor lstModListAskSelectedItem() <> " " & strOriginal & " (" & TitleTR2 & ")" _
            Xor lstModListAskSelectedItem() <> " " & strOriginal & " (" & TitleTR3 & ")" _
            Xor lstModListAskSelectedItem() <> " " & strOriginal & " (" & TitleTR4 & ")" _
            Xor lstModListAskSelectedItem() <> " " & strOriginal & " (" & TitleTR5 & ")" Then
            '" ): Dient zur korrekten Formatierung in der ListBox visualisierung.

            tmiRenameTitleAuthor.Enabled = True
            tmiAddAudioPackage.Enabled = True
            Try
                ' Loading through a MemoryStream of the file's bytes leaves no lock on the image
                ' file on disk.
                If picModScren.Image IsNot Nothing Then picModScren.Image.Dispose()
                picModScren.Image = System.Drawing.Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(ApplicationPath & "\" & DefaultImage)))

                'Aufräumen. Löschen von Dateien aus einer evtl. vorherigen Suche
                IO.Directory.Delete(TempPath, True)
                ' Both deletes share one Try, so if TempPath is missing the first throws and
                ' TempImgPath is left in place; the error is swallowed either way.
                IO.Directory.Delete(TempImgPath, True)
            Catch ex As Exception
            End Try

            ' cfgModPath is checked first, and the extra paths only if the archive is absent
            ' there. That loop does not stop at a hit, so every extra path holding a file of that
            ' name is extracted in turn, and an exception such as a Nothing strMoreModPaths ends
            ' it silently.
            If IO.File.Exists(cfgModPath & "\" & lblFileNameText.Text) Then
                UnzipReadmeFiles(cfgModPath & "\" & lblFileNameText.Text)
            Else
                'Suche nach zusätzliche Pfade und Dateien
                Try
                    For i As Integer = 0 To (strMoreModPaths.GetLength(0) - 1)
                        If IO.File.Exists(strMoreModPaths(i) & "\" & lblFileNameText.Text) Then
                            UnzipReadmeFiles(strMoreModPaths(i) & "\" & lblFileNameText.Text)
                        End If
                    Next
                Catch ex As Exception
                End Try
            End If
            'Suche nach zusätzliche Pfade und Dateien


            If Not IO.File.Exists(TempPath & "\empty.str") Then
                ' TempPath was just deleted, so the fallback file is normally written afresh, and
                ' its folder is created first in case extraction produced nothing.
                If Not IO.Directory.Exists(TempPath) Then
                    IO.Directory.CreateDirectory(TempPath)
                End If
                FileOpen(DirFreeFile, TempPath & "\empty.str", OpenMode.Output)
                PrintLine(DirFreeFile, strNoCompatibleReadmeFiles)
                FileClose(DirFreeFile)
            End If


            ' Removed so the *.txt fallback search below cannot pick it as the readme.
            If IO.File.Exists(TempPath & "\ReadmeHost.txt") Then
                IO.File.Delete(TempPath & "\ReadmeHost.txt")
            End If

            ' First hit wins: a file named like the archive (.htm, .html, .txt), then strReadme
            ' and Readme as .htm or .html, then as .rtf, then as .txt, all only directly in
            ' TempPath. Example: for MyMod.zip, TempPath\MyMod.htm beats TempPath\Readme.htm.
            If IO.File.Exists(TempPath & "\" & System.IO.Path.GetFileNameWithoutExtension(lblFileNameText.Text) & ".htm") Then
                wbReadmeView.Url = New System.Uri(TempPath & "\" & System.IO.Path.GetFileNameWithoutExtension(lblFileNameText.Text) & ".htm", UriKind.Absolute)
                ShowHTMView()
            ElseIf IO.File.Exists(TempPath & "\" & System.IO.Path.GetFileNameWithoutExtension(lblFileNameText.Text) & ".html") Then
                wbReadmeView.Url = New System.Uri(TempPath & "\" & System.IO.Path.GetFileNameWithoutExtension(lblFileNameText.Text) & ".html", UriKind.Absolute)
                ShowHTMView()
            ElseIf IO.File.Exists(TempPath & "\" & System.IO.Path.GetFileNameWithoutExtension(lblFileNameText.Text) & ".txt") Then
                rtbReadmeView.LoadFile(TempPath & "\" & System.IO.Path.GetFileNameWithoutExtension(lblFileNameText.Text) & ".txt", RichTextBoxStreamType.PlainText)
                ShowRTFView()

            ElseIf IO.File.Exists(TempPath & "\" & strReadme & ".htm") Then
                wbReadmeView.Url = New System.Uri(TempPath & "\" & strReadme & ".htm", UriKind.Absolute)
                ShowHTMView()
            ElseIf IO.File.Exists(TempPath & "\" & strReadme & ".html") Then
                wbReadmeView.Url = New System.Uri(TempPath & "\" & strReadme & ".html", UriKind.Absolute)
                ShowHTMView()
            ElseIf IO.File.Exists(TempPath & "\Readme.htm") Then
                wbReadmeView.Url = New System.Uri(TempPath & "\Readme.htm", UriKind.Absolute)
                ShowHTMView()
            ElseIf IO.File.Exists(TempPath & "\Readme.html") Then
                wbReadmeView.Url = New System.Uri(TempPath & "\Readme.html", UriKind.Absolute)
                ShowHTMView()

            ElseIf IO.File.Exists(TempPath & "\" & strReadme & ".rtf") Then
                rtbReadmeView.LoadFile(TempPath & "\" & strReadme & ".rtf", RichTextBoxStreamType.RichText)
                ShowRTFView()
            ElseIf IO.File.Exists(TempPath & "\Readme.rtf") Then
                rtbReadmeView.LoadFile(TempPath & "\Readme.rtf", RichTextBoxStreamType.RichText)
                ShowRTFView()

            ElseIf IO.File.Exists(TempPath & "\" & strReadme & ".txt") Then
                rtbReadmeView.LoadFile(TempPath & "\" & strReadme & ".txt", RichTextBoxStreamType.PlainText)
                ShowRTFView()
            ElseIf IO.File.Exists(TempPath & "\Readme.txt") Then
                rtbReadmeView.LoadFile(TempPath & "\Readme.txt", RichTextBoxStreamType.PlainText)
                ShowRTFView()
            Else
                'Am wahrscheinlichsten ist eine Beschreibung als HTM-Datei.
                Try
                    ' The fallback searches all subfolders and prefers HTML, then RTF, then text,
                    ' taking the first path GetFiles returns, whose order is not specified. Any
                    ' error, such as a missing TempPath, shows empty.str instead.
                    Dim TXTFiles() As String = IO.Directory.GetFiles(TempPath, "*.txt", IO.SearchOption.AllDirectories)
                    Dim RichTextFiles() As String = IO.Directory.GetFiles(TempPath, "*.rtf", IO.SearchOption.AllDirectories)
                    Dim HTMFiles() As String = IO.Directory.GetFiles(TempPath, "*.htm", IO.SearchOption.AllDirectories)
                    If (Not HTMFiles.GetLength(0) = 0) Then
                        wbReadmeView.Url = New System.Uri(HTMFiles(0), UriKind.Absolute)
                        ShowHTMView()
                    ElseIf (Not RichTextFiles.GetLength(0) = 0) Then
                        rtbReadmeView.LoadFile(RichTextFiles(0), RichTextBoxStreamType.RichText)
                        ShowRTFView()
                    ElseIf (Not TXTFiles.GetLength(0) = 0) Then
                        rtbReadmeView.LoadFile(TXTFiles(0), RichTextBoxStreamType.PlainText)
                        ShowRTFView()
                    Else
                        rtbReadmeView.LoadFile(TempPath & "\empty.str", RichTextBoxStreamType.PlainText)
                        ShowRTFView()
                    End If
                Catch ex As Exception
                    rtbReadmeView.LoadFile(TempPath & "\empty.str", RichTextBoxStreamType.PlainText)
                    ShowRTFView()

                End Try
            End If

            ' The image is disposed here and replaced on every branch below, the Catch included.
            If picModScren.Image IsNot Nothing Then picModScren.Image.Dispose()
            Try
                ' GetFiles throws when TempImgPath does not exist, which sends control to the
                ' Catch and the default picture.
                Dim PictureFiles() As String = IO.Directory.GetFiles(TempImgPath, "load.*", IO.SearchOption.AllDirectories)
                If Not PictureFiles.GetLength(0) = 0 Then
                    If Not IO.Directory.Exists(TempImgPath) Then
                        IO.Directory.CreateDirectory(TempImgPath)
                    End If
                    Try
                        ' The first load.* match is renamed to the row text plus .bmp. File.Move
                        ' throws if that name already exists; the error is swallowed, and the
                        ' older file of that name is then shown.
                        System.IO.File.Move(PictureFiles(0), TempImgPath & "\" & lstModListAskSelectedItem() & ".bmp")
                    Catch
                    End Try

                    picModScren.Image = System.Drawing.Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(TempImgPath & "\" & lstModListAskSelectedItem() & ".bmp")))
                Else
                    picModScren.Image = System.Drawing.Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(ApplicationPath & "\" & DefaultImage)))
                End If
            Catch ex As Exception
                picModScren.Image = System.Drawing.Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(ApplicationPath & "\" & DefaultImage)))
            End Try

        Else
            ' Original rows get both menu items turned off.
            tmiRenameTitleAuthor.Enabled = False
            tmiAddAudioPackage.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Extracts archive entries of the listed types, .bmp into TempImgPath and the rest into
    ''' TempPath, then adds copies under standard names so ShowReadme's fixed name list can find
    ''' them. It always returns Nothing.
    ''' </summary>
    Public Function UnzipReadmeFiles(ByVal strPath As String) As Object
        ZipFiles.UnzipSingleFile(strPath, TempPath, ".htm")
        ZipFiles.UnzipSingleFile(strPath, TempPath, ".html")
        ZipFiles.UnzipSingleFile(strPath, TempPath, ".gif")
        ZipFiles.UnzipSingleFile(strPath, TempPath, ".jpg")
        ZipFiles.UnzipSingleFile(strPath, TempPath, ".jpeg")
        ZipFiles.UnzipSingleFile(strPath, TempImgPath, ".bmp")
        ZipFiles.UnzipSingleFile(strPath, TempPath, ".rtf")
        ZipFiles.UnzipSingleFile(strPath, TempPath, ".txt")

        ' The list is taken once, so copies made in the loop are not walked again, and files whose
        ' lowercased path contains readmehost or \audio\ are never copied.
        Dim AllFiles() As String = System.IO.Directory.GetFiles(TempPath, "*.*", System.IO.SearchOption.AllDirectories)
        For Each MYFile As String In AllFiles
            'Delete ReademHost.txt falls versehendlich enthalten.
            Try
                ' All tests for one file share this Try, so the first copy that throws skips the
                ' remaining tests for that file.
                If MYFile.ToLower.Contains("readmehost.txt") Then
                    System.IO.File.Delete(MYFile)
                End If
                'Delete ReademHost.txt falls versehendlich enthalten.

                'Readme DE.txt
                If MYFile.ToLower.Contains(strLang) And (Not MYFile.ToLower.Contains("readmehost")) And (Not MYFile.ToLower.Contains("\audio\")) Then
                    ' Only the strLang copy overwrites; the strEngLang, strReadme and Readme
                    ' copies throw if the target exists. Example, with strLang matching Readme
                    ' DE.txt and strEngLang Readme EN.txt: if the German file is walked first, the
                    ' English copy fails and the German text stays; in the other order the German
                    ' copy replaces the English one.
                    IO.File.Copy(MYFile, IO.Path.GetDirectoryName(MYFile) & "\" & strReadme & IO.Path.GetExtension(MYFile), True)
                End If
                'Readme DE.txt

                'Readme EN.txt
                If MYFile.ToLower.Contains(strEngLang) And (Not MYFile.ToLower.Contains("readmehost")) And (Not MYFile.ToLower.Contains("\audio\")) Then
                    IO.File.Copy(MYFile, IO.Path.GetDirectoryName(MYFile) & "\" & strReadme & IO.Path.GetExtension(MYFile))
                End If
                'Readme EN.txt

                If MYFile.ToLower.Contains(strReadme) And (Not MYFile.ToLower.Contains("readmehost")) And (Not MYFile.ToLower.Contains("\audio\")) Then
                    IO.File.Copy(MYFile, IO.Path.GetDirectoryName(MYFile) & "\" & strReadme & IO.Path.GetExtension(MYFile))
                End If
                If MYFile.ToLower.Contains("readme") And (Not MYFile.ToLower.Contains("readmehost")) And (Not MYFile.ToLower.Contains("\audio\")) Then
                    ' ToLower makes the test case-blind, so ReadMe.TXT also gets a Readme.TXT copy
                    ' beside it, which ShowReadme's Readme.* tests find.
                    IO.File.Copy(MYFile, IO.Path.GetDirectoryName(MYFile) & "\Readme" & IO.Path.GetExtension(MYFile))
                End If
            Catch ex As Exception
            End Try
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Takes the rich text box out of the panel and puts the browser in the same cell, so only one
    ''' viewer occupies row 1 at a time.
    ''' </summary>
    Public Sub ShowHTMView()
        'HTM-Viewer Anzeigen
        TableLayoutPanel2.Controls.Remove(rtbReadmeView)
        TableLayoutPanel2.Controls.Add(wbReadmeView, 0, 1)
        wbReadmeView.Dock = DockStyle.Top
        wbReadmeView.Location = New System.Drawing.Point(3, 317)
        wbReadmeView.Visible = True
        rtbReadmeView.Visible = False
    End Sub

    ''' <summary>
    ''' Mirror of ShowHTMView for rich and plain text, using the same cell.
    ''' </summary>
    Public Sub ShowRTFView()
        'RTF-Viewer Anzeigen
        TableLayoutPanel2.Controls.Remove(wbReadmeView)
        TableLayoutPanel2.Controls.Add(rtbReadmeView, 0, 1)
        rtbReadmeView.Dock = DockStyle.Top
        rtbReadmeView.Location = New System.Drawing.Point(3, 317)
        rtbReadmeView.Visible = True
        wbReadmeView.Visible = False
    End Sub

#End Region

    ''' <summary>
    ''' Show is modeless, so the main form stays usable while Setup is open.
    ''' </summary>
    Private Sub cmdSettings_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSettings.Click
        Setup.Show()
    End Sub

    Private Sub cmdInstall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInstall.Click
        Dim i As Integer
        ' Or does not short-circuit, so both calls run; in VB a Nothing result compared with
        ' "Error" is just False, and the Is Nothing test then catches it.
        If lstModListAskSelectedItem() = "Error" Or lstModListAskSelectedItem() Is Nothing Then
            'This test didn't seem happy with the other workaround.
            'i hope this suits to.
            Exit Sub
        End If

        Progress.Show()
        cfgDoPath = ""
        ' Each install run starts from cleared flags and an empty cfgDoPath.
        bFoundTOM = False
        bFoundMP3 = False
        bFoundOGG = False
        bFoundBass = False
        bFoundScript = False

        Cursor = Cursors.WaitCursor

        'ReadINI strModPath for needet Version
        ReadModStates()

        ' The steps run on the UI thread, so each label change is followed by Refresh to repaint
        ' the progress window before the long step starts.
        Progress.lblProgressStep.Text = strBackUpSaves
        Progress.Refresh()
        ' Saves are zipped first and put back last by RestoreSaveGames; cleanup, restoring
        ' originals, backup, install and conversions run in between.
        ZipSaves()
        Progress.lblProgressStep.Text = strCleanup
        Progress.Refresh()
        CleanUp()
        Progress.lblProgressStep.Text = strRestoreOriginalFiles
        Progress.Refresh()
        RestoreOriginalFiles()
        Progress.lblProgressStep.Text = strBackUpOriginalFiles
        Progress.Refresh()
        ' Backup tries cfgModPath, then each extra path until one returns True; an exception in
        ' the loop ends the search silently.
        If BackUpOriginalFiles(cfgModPath) = False Then
            Try
                For i = 0 To strMoreModPaths.GetLength(0) - 1
                    If BackUpOriginalFiles(strMoreModPaths(i)) = True Then
                        Exit For
                    End If
                Next
            Catch ex As Exception
            End Try
        End If

        Progress.lblProgressStep.Text = strInstalling
        Progress.lblProgressFile.Text = ""
        Progress.Refresh()

        ' Installing searches the paths independently of the backup, so the two may succeed from
        ' different paths.
        If InstallModFiles(cfgModPath) = False Then
            Try
                For i = 0 To strMoreModPaths.GetLength(0) - 1
                    If InstallModFiles(strMoreModPaths(i)) = True Then
                        Exit For
                    End If
                Next
            Catch
            End Try
        End If

        'Language-Files.
        LanguageSpecific()


        Progress.lblProgressStep.Text = strConvertMP3
        Progress.lblProgressFile.Text = ""
        Progress.Refresh()
        ConvertMP3()

        'TOM
        Progress.lblProgressStep.Text = strConvertTOM
        Progress.lblProgressFile.Text = ""
        Progress.Refresh()
        ConvertTOM()
        'TOM

        Progress.lblProgressStep.Text = strRestoreSaves
        Progress.lblProgressFile.Text = ""
        Progress.Refresh()
        RestoreSaveGames()

        ' Stores the selection as last played in settings.xml under the Application entry for
        ' ApplicationName.
        XMLFiles.WriteSingleEntry(ApplicationPath & "\settings.xml", "Application", ApplicationName, "LastPlayed", lstModListAskSelectedItem())

        ' cmdStart_Click treats an enabled button as a selection not yet installed.
        cmdInstall.Enabled = False
        Cursor = Cursors.Default
        Progress.Close()

        ' States are read again so the five labels show what each game has after this install.
        ReadModStates()
        lblTR1InstalledMod.Text = TitleShortTR1 & ": " & mstateTR1
        lblTR2InstalledMod.Text = TitleShortTR2 & ": " & mstateTR2
        lblTR3InstalledMod.Text = TitleShortTR3 & ": " & mstateTR3
        lblTR4InstalledMod.Text = TitleShortTR4 & ": " & mstateTR4
        lblTR5InstalledMod.Text = TitleShortTR5 & ": " & mstateTR5
    End Sub

#Region "Toolbar and Extras"

    ''' <summary>
    ''' The folder of game 1 to 5.
    ''' </summary>
    Private Function GamePath(ByVal iGame As Integer) As String
        ' Index 0 is a placeholder so games 1 to 5 map to their own index; any other number throws
        ' IndexOutOfRangeException.
        Return New String() {"", cfgTR1Path, cfgTR2Path, cfgTR3Path, cfgTR4Path, cfgTR5Path}(iGame)
    End Function

    ''' <summary>
    ''' The executable that Setup checks for game 1 to 5: for the second game tomb2.exe, else t2gold.exe.
    ''' </summary>
    Private Function GameExe(ByVal iGame As Integer) As String
        ' Example: game 3 gives cfgTR3Path\tomb3.exe, and game 4 takes its file name from TR4exe.
        ' Game 2 falls back to t2gold.exe without checking that it exists.
        If iGame = 2 AndAlso Not IO.File.Exists(cfgTR2Path & "\tomb2.exe") Then Return cfgTR2Path & "\t2gold.exe"
        Return GamePath(iGame) & "\" & New String() {"", "tomb.exe", "tomb2.exe", "tomb3.exe", TR4exe, "PCtomb5.exe"}(iGame)
    End Function

    Private Sub StartGame(ByVal iGame As Integer, ByVal strArguments As String)
        ' The exe is started directly, not through the shell, with the game's folder as working
        ' directory.
        Process.Start(New ProcessStartInfo(GameExe(iGame), strArguments) With {.WorkingDirectory = GamePath(iGame), .UseShellExecute = False})
    End Sub

    ''' <summary>
    ''' The game of the selected row: the Game of its entry, or the game of an Original row; 0 for none.
    ''' </summary>
    Private Function SelectedGame() As Integer
        ' A numeric Game value in the mod database wins; anything else falls through to comparing
        ' the row text with the five Original rows, so the row for TitleTR3 gives 3.
        Dim strGame As String = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & DBFile, "Title", lstModListAskSelectedItem(), "Game")
        If IsNumeric(strGame) Then Return CInt(strGame)
        Dim strTitles() As String = {TitleTR1, TitleTR2, TitleTR3, TitleTR4, TitleTR5}
        For i As Integer = 0 To 4
            If lstModListAskSelectedItem() = " " & strOriginal & " (" & strTitles(i) & ")" Then Return i + 1
        Next
        Return 0
    End Function

    Private Sub cmdStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStart.Click
        Dim iGame As Integer = SelectedGame()
        If iGame = 0 Then Exit Sub
        ' A selection that is not installed yet is installed first.
        If cmdInstall.Enabled Then cmdInstall_Click(sender, e)
        ' This LastPlayed is a time stamp in the mod's database entry, apart from the settings.xml
        ' value written by cmdInstall_Click.
        XMLFiles.WriteSingleEntry(ApplicationPath & "\" & DBFile, "Title", lstModListAskSelectedItem(), "LastPlayed", Now.ToString)
        RefreshModStats()
        ' Started without arguments; GameSetup_Click takes the same path with -setup.
        StartGame(iGame, "")
    End Sub

    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Filter = "*.zip|*.zip"
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            ' CreateDirectory does nothing when cfgModPath exists, and an archive of the same name
            ' there is overwritten before Restart is called.
            IO.Directory.CreateDirectory(cfgModPath)
            IO.File.Copy(OpenFileDialog1.FileName, cfgModPath & "\" & IO.Path.GetFileName(OpenFileDialog1.FileName), True)
            Restart(sender, e)
        End If
    End Sub

    Private Sub cmdRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemove.Click
        ' Only archives in cfgModPath can be removed; for a file in one of strMoreModPaths the
        ' click does nothing. The file goes before its database entry.
        If Not IO.File.Exists(cfgModPath & "\" & lblFileNameText.Text) Then Exit Sub
        IO.File.Delete(cfgModPath & "\" & lblFileNameText.Text)
        XMLFiles.RemoveModDBEntry(ApplicationPath & "\" & DBFile, "Title", lstModListAskSelectedItem())
        Restart(sender, e)
    End Sub

    ''' <summary>
    ''' Stores the two details a user can change, finished and rating, and shows them in the row.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        ' The rating is written and columns 5 and 6 updated only when the Finished write reports
        ' "Written"; a row must be selected, since SelectedItems(0) is read.
        If XMLFiles.WriteSingleEntry(ApplicationPath & "\" & DBFile, "Title", lstModListAskSelectedItem(), "Finished", CStr(chkFinished.Checked)) = "Written" Then
            XMLFiles.WriteSingleEntry(ApplicationPath & "\" & DBFile, "Title", lstModListAskSelectedItem(), "ModScore", dudRating.Text)
            lstModList.SelectedItems(0).SubItems(5).Text = CStr(chkFinished.Checked)
            lstModList.SelectedItems(0).SubItems(6).Text = dudRating.Text
        End If
    End Sub

    Private Sub cmdWWW_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdWWW.Click
        ' Mono hands no web address on to the desktop's opener, so there the opener is started itself.
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            ' Both branches open the text ReadLng returns for the key strWWW.
            Process.Start("xdg-open", ReadLng("strWWW"))
        Else
            Process.Start(ReadLng("strWWW"))
        End If
    End Sub

    Private Sub tmiAddAudioPackage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmiAddAudioPackage.Click
        ' The selection reaches the dialog through strSelectedMod, set before the modal dialog
        ' opens; Using disposes the dialog once it closes.
        strSelectedMod = lstModListAskSelectedItem()
        Using dlg As New AddAudioPackage
            dlg.ShowDialog(Me)
        End Using
    End Sub

    Private Sub tmiRenameTitleAuthor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmiRenameTitleAuthor.Click
        ' As with the audio dialog, strSelectedMod must be set before the dialog opens.
        strSelectedMod = lstModListAskSelectedItem()
        Using dlg As New RenameTitleAuthor
            dlg.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>
    ''' Opens the game's own setup.
    ''' </summary>
    Private Sub GameSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StrTR2Setup.Click, strTR3Setup.Click, strTR4Setup.Click, strTR5Setup.Click
        ' The sender's index in the array is the game number: two Nothing entries pad indices 0
        ' and 1, so StrTR2Setup gives 2 and strTR5Setup gives 5, and game 1 has no setup item.
        StartGame(Array.IndexOf(New Object() {Nothing, Nothing, StrTR2Setup, strTR3Setup, strTR4Setup, strTR5Setup}, sender), "-setup")
    End Sub

    Private Sub StrVolEffToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StrVolEffToolStripMenuItem.Click
        ' The check mark flips first and its new state is stored as 1 or 0; CreateSubKey opens the
        ' key under HKEY_CURRENT_USER or creates it, and an Integer is stored as a DWORD.
        StrVolEffToolStripMenuItem.Checked = Not StrVolEffToolStripMenuItem.Checked
        Using key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(TR4SysReg)
            key.SetValue("Volumetric", If(StrVolEffToolStripMenuItem.Checked, 1, 0))
        End Using
    End Sub

#End Region

End Class
