' Runs the main window of a level-package installer for five games. Loading reads settings.xml and
' a language file, and it marks a game as set up only when its folder is configured and its
' executable exists. It then fills the list with one Original row per set-up game and one row per
' .zip archive in the package folders, adds entries for new archives to mods_install.xml from the
' names inside them, and writes the row order to Temp\lvlindex.xml. ShowCurrentInstalled reads
' each game's modstate.xml into the mstateTR fields, restores the last selection and sort, and
' DontInstallSame disables Install when the selected row is what a game already has. The sort
' column and direction live only in the "> " or "< " prefix of a column header, which the click
' handler toggles and FormClosing saves.
Imports System.Xml

Partial Public Class main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Key of the element with the Application attribute in settings.xml and in each modstate.xml,
    ''' so it must be set before any ReadSetting call.
    ''' </summary>
    Public ApplicationName As String
    ''' <summary>
    ''' Registry path under CurrentUser whose Volumetric value sets the check of the volumetric
    ''' effects menu item.
    ''' </summary>
    Private Const TR4SysReg As String = "Software\Core Design\Tomb Raider Level Editor\System"
    Private ApplicationPath As String
    Public TempPath As String
    ''' <summary>
    ''' True only when the game's path is set and GameExe finds its executable; this gates its rows,
    ''' its setup menu item and the reading of its state file.
    ''' </summary>
    Private bTR1Installed As Boolean
    Private bTR2Installed As Boolean
    Private bTR3Installed As Boolean
    Private bTR4Installed As Boolean
    Private bTR5Installed As Boolean
    ''' <summary>
    ''' Title of the package each game has installed, as read from its modstate.xml: strOriginal
    ''' when none is recorded, strNotInstalled once ShowCurrentInstalled has seen a game that is not
    ''' set up. DontInstallSame compares these with the selected row's text.
    ''' </summary>
    Public mstateTR1 As String
    Public mstateTR2 As String
    Public mstateTR3 As String
    Public mstateTR4 As String
    Public mstateTR5 As String
    ''' <summary>
    ''' Full titles from the language file, also used in the text of the Original rows, which
    ''' DontInstallSame rebuilds and compares.
    ''' </summary>
    Private TitleTR1 As String
    Private TitleTR2 As String
    Private TitleTR3 As String
    Private TitleTR4 As String
    Private TitleTR5 As String
    ''' <summary>
    ''' Prefix of the installed-package labels.
    ''' </summary>
    Private TitleShortTR1 As String
    Private TitleShortTR2 As String
    Private TitleShortTR3 As String
    Private TitleShortTR4 As String
    Private TitleShortTR5 As String
    ''' <summary>
    ''' Game folders, each holding that game's StateFile; an empty string means the game is not
    ''' configured.
    ''' </summary>
    Public cfgTR1Path As String
    Public cfgTR2Path As String
    Public cfgTR3Path As String
    Public cfgTR4Path As String
    Public cfgTR5Path As String
    ''' <summary>
    ''' Main archive folder; only archives found here enable Remove in RefreshModStats.
    ''' </summary>
    Public cfgModPath As String
    ''' <summary>
    ''' Bare file names: DBFile is joined to ApplicationPath, and StateFile to each game folder.
    ''' </summary>
    Public DBFile As String
    Public StateFile As String
    Public strError As String
    Public strLevels As String
    ''' <summary>
    ''' Extra archive folders from OtherModPaths_0, OtherModPaths_1 and so on.
    ''' </summary>
    Public strMoreModPaths() As String
    Public strNotInstalled As String
    Public strOriginal As String
    Public strSavingModStateFileFailed As String
    ''' <summary>
    ''' Language file name, relative to ApplicationPath.
    ''' </summary>
    Public SelLngFile As String
    Public strSelectedMod As String

#Region "Start"
    ''' <summary>
    ''' Reads settings.xml and the language file, brings the package database up to date with the
    ''' archives of the levels folders and fills the list. Setup's OK and Restart run it again.
    ''' </summary>
    Public Sub MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' ReadSetting and ReadLng look entries up under this name, so it has to come first.
        ApplicationName = "TRModInstaller"
        ' The current working directory, not the executable's folder, is the base for
        ' settings.xml, the language files, the database and the Temp folder.
        ApplicationPath = IO.Directory.GetCurrentDirectory
        cfgTR1Path = ReadSetting("TR1Path", "")
        cfgTR2Path = ReadSetting("TR2Path", "")
        cfgTR3Path = ReadSetting("TR3Path", "")
        cfgTR4Path = ReadSetting("TR4Path", "")
        cfgTR5Path = ReadSetting("TR5Path", "")
        cfgModPath = ReadSetting("ModPath", ApplicationPath & "\Levels")
        ' Without a saved language Setup takes the one of the system, else English.
        SelLngFile = ReadSetting("LngFile", "lng-" & Globalization.CultureInfo.CurrentUICulture.TwoLetterISOLanguageName & ".xml")
        ' The check also covers a saved language name whose file no longer exists.
        If Not IO.File.Exists(ApplicationPath & "\" & SelLngFile) Then SelLngFile = "lng-en.xml"
        Dim lstMorePaths As New List(Of String)
        ' Keys are read from 0 upward and the loop stops at the first missing or empty one. With
        ' OtherModPaths_0 and OtherModPaths_2 but no OtherModPaths_1, only OtherModPaths_0 is
        ' used.
        Do
            Dim strMorePath As String = ReadSetting("OtherModPaths_" & lstMorePaths.Count, "")
            If strMorePath = "" Then Exit Do
            lstMorePaths.Add(strMorePath)
        Loop
        strMoreModPaths = lstMorePaths.ToArray
        ' AndAlso keeps GameExe from being asked about a game whose path is empty.
        bTR1Installed = cfgTR1Path <> "" AndAlso IO.File.Exists(GameExe(1))
        bTR2Installed = cfgTR2Path <> "" AndAlso IO.File.Exists(GameExe(2))
        bTR3Installed = cfgTR3Path <> "" AndAlso IO.File.Exists(GameExe(3))
        bTR4Installed = cfgTR4Path <> "" AndAlso IO.File.Exists(GameExe(4))
        bTR5Installed = cfgTR5Path <> "" AndAlso IO.File.Exists(GameExe(5))
        TempPath = ApplicationPath & "\Temp"
        TempImgPath = ApplicationPath & "\TempImg"
        DBFile = "mods_install.xml"
        StateFile = "modstate.xml"
        BckupFile = "modbackup.zip"

        ' These texts must be loaded before the list is filled, because the Original rows and
        ' DontInstallSame both build their text from strOriginal and the titles.
        strError = ReadLng("strError")
        strLevels = ReadLng("strLevels")
        strNotInstalled = ReadLng("strNotInstalled")
        strOriginal = ReadLng("strOriginal")
        strSavingModStateFileFailed = ReadLng("strSavingModStateFileFailed")
        strBackUpOriginalFiles = ReadLng("strBackUpOriginalFiles")
        strBackUpSaves = ReadLng("strBackUpSaves")
        strCleanup = ReadLng("strCleanup")
        strConvertMP3 = ReadLng("strConvertMP3")
        strConvertTOM = ReadLng("strConvertTOM")
        strInstalling = ReadLng("strInstalling")
        strLang = ReadLng("strLang")
        strEngLang = ReadLng("strEngLang")
        strNoCompatibleReadmeFiles = ReadLng("strNoCompatibleReadmeFiles")
        strReadme = ReadLng("strReadme")
        strRestoreOriginalFiles = ReadLng("strRestoreOriginalFiles")
        strRestoreSaves = ReadLng("strRestoreSaves")
        TitleTR1 = ReadLng("TitleTR1")
        TitleTR2 = ReadLng("TitleTR2")
        TitleTR3 = ReadLng("TitleTR3")
        TitleTR4 = ReadLng("TitleTR4")
        TitleTR5 = ReadLng("TitleTR5")
        TitleShortTR1 = ReadLng("TitleShortTR1")
        TitleShortTR2 = ReadLng("TitleShortTR2")
        TitleShortTR3 = ReadLng("TitleShortTR3")
        TitleShortTR4 = ReadLng("TitleShortTR4")
        TitleShortTR5 = ReadLng("TitleShortTR5")

        ' The element names are the designer texts.
        Me.Text = ReadLng("frmTRModInstaller")
        cmdStart.Text = ReadLng("cmdStart")
        ' The tooltip repeats the button text.
        cmdStart.ToolTipText = cmdStart.Text
        cmdInstall.Text = ReadLng("cmdInstall")
        cmdSettings.Text = ReadLng("cmdSettings")
        cmdAdd.Text = ReadLng("cmdAdd")
        cmdRemove.Text = ReadLng("cmdRemove")
        cmdWWW.Text = ReadLng("cmdWWW")
        tssbExtras.Text = ReadLng("strExtras")
        tmiAddAudioPackage.Text = ReadLng("strAddAudipPackage")
        tmiRenameTitleAuthor.Text = ReadLng("strRenameTitleAuthor")
        TR1ToolStripMenuItem.Text = TitleTR1
        TR2ToolStripMenuItem.Text = TitleTR2
        TR3ToolStripMenuItem.Text = TitleTR3
        TR4ToolStripMenuItem.Text = TitleTR4
        TR5ToolStripMenuItem.Text = TitleTR5
        StrTR2Setup.Text = ReadLng("strTR2Setup")
        strTR3Setup.Text = ReadLng("strTR3Setup")
        strTR4Setup.Text = ReadLng("strTR4Setup")
        strTR5Setup.Text = ReadLng("strTR5Setup")
        StrVolEffToolStripMenuItem.Text = ReadLng("strVolEff")
        cName.Text = ReadLng("cName")
        cAutor.Text = ReadLng("cAutor")
        cSize.Text = ReadLng("cSize")
        cFDate.Text = ReadLng("cFDate")
        cNLevels.Text = ReadLng("cNLevels")
        cFinished.Text = ReadLng("cFinished")
        cModScore.Text = ReadLng("cModScore")
        cmdSave.Text = ReadLng("cmdSave")
        lblAuthor.Text = ReadLng("lblAuthor")
        lblFileName.Text = ReadLng("lblFileName")
        lblFolder.Text = ReadLng("lblFolder")
        lblLastplay.Text = ReadLng("lblLastplay")
        chkFinished.Text = ReadLng("chkFinished")
        grpStats.Text = ReadLng("grpStats")
        chkNewExe.Text = ReadLng("chkNewExe")
        chkNGLevel.Text = ReadLng("chkNGLevel")
        lblRating.Text = ReadLng("lblRating")
        chkNewMovies.Text = ReadLng("chkNewMovies")
        chkNewMusic.Text = ReadLng("chkNewMusic")
        ' Only games 2 to 5 have a setup entry, and each is enabled only when that game is set up.
        StrTR2Setup.Enabled = bTR2Installed
        strTR3Setup.Enabled = bTR3Installed
        strTR4Setup.Enabled = bTR4Installed
        strTR5Setup.Enabled = bTR5Installed

        ' FormClosing stores these values; the current size and widths serve as defaults on the
        ' first start.
        Me.Size = New Size(CInt(ReadSetting("FrmSizeX", CStr(Width))), CInt(ReadSetting("FrmSizeY", CStr(Height))))
        ' The index i pairs each column with setting ColumnWith i; cNLevels is not in the array,
        ' so its width is not kept.
        Dim cols() As ColumnHeader = WidthColumns()
        For i As Integer = 0 To 5
            cols(i).Width = CInt(ReadSetting("ColumnWith" & i, CStr(cols(i).Width)))
        Next

        ' Row images: the game of the row, 1 to 5, at index 0 to 4.
        TRGameIcons.Images.AddRange(New Image() {My.Resources.tr00, My.Resources.tomb2, My.Resources.tomb3, My.Resources.tomb4, My.Resources.tomb5})
        lstModList.SmallImageList = TRGameIcons
        ' Both arrays are indexed by game number minus one, the same as the image indices.
        Dim bInstalled() As Boolean = {bTR1Installed, bTR2Installed, bTR3Installed, bTR4Installed, bTR5Installed}
        Dim strTitles() As String = {TitleTR1, TitleTR2, TitleTR3, TitleTR4, TitleTR5}
        For i As Integer = 0 To 4
            ' The row text has the form " Original (title)" with a leading space, and
            ' DontInstallSame matches this exact string.
            If bInstalled(i) Then lstModList.Items.Add(" " & strOriginal & " (" & strTitles(i) & ")", i)
        Next

        XMLFiles.WriteEmptyFile(ApplicationPath & "\" & DBFile, "mods")
        Dim doc As New XmlDocument
        ' With no resolver, Load does not fetch external resources such as DTDs.
        doc.XmlResolver = Nothing
        doc.Load(ApplicationPath & "\" & DBFile)
        ' The main folder is searched before the extra folders, and folders that do not exist are
        ' skipped. Entries are matched by file name only, so an archive name found in two folders
        ' shares one entry and gets two rows.
        For Each strFolder As String In New String() {cfgModPath}.Concat(strMoreModPaths)
            If Not IO.Directory.Exists(strFolder) Then Continue For
            For Each strZip As String In IO.Directory.GetFiles(strFolder, "*.zip")
                ' An entry is found by its archive, since a rename changes its title.
                Dim ModNode As XmlNode = doc.DocumentElement.ChildNodes.Cast(Of XmlNode).FirstOrDefault(Function(n) n("FileName") IsNot Nothing AndAlso n("FileName").InnerText = IO.Path.GetFileName(strZip))
                ' A new entry is appended and saved with the document at the end of the loop.
                If ModNode Is Nothing Then ModNode = PutModEntry(doc, strZip)
                ' A row only for a game that is set up, as the Original rows: install and start use its folder.
                Dim iGame As Integer = CInt(ModNode("Game").InnerText)
                ' ElementAtOrDefault gives False for an index out of range. An archive with no
                ' level files has Game 0, so it looks up index -1, gets no row, and its entry
                ' stays in the database.
                If Not bInstalled.ElementAtOrDefault(iGame - 1) Then Continue For
                ' The subitems follow the column order: author, size, date, level count, finished
                ' and score. Size is bytes / 1048576 to one decimal, so 5,242,880 bytes shows as
                ' 5.0 MB.
                lstModList.Items.Add(ModNode.Attributes("Title").Value, iGame - 1).SubItems.AddRange(New String() { _
                    ModNode("Autor").InnerText, Format(New IO.FileInfo(strZip).Length / 1048576, "0.0") & " MB", IO.File.GetLastWriteTime(strZip).ToShortDateString, _
                    ModNode("LevelCount").InnerText, ModNode("Finished").InnerText, ModNode("ModScore").InnerText})
            Next
        Next
        ' Saving keeps the entries added above for the next load.
        doc.Save(ApplicationPath & "\" & DBFile)

        ' lvlindex.xml maps each title to its row, for ShowCurrentInstalled.
        IO.Directory.CreateDirectory(TempPath)
        ' Indices are row positions before any sort. ShowCurrentInstalled selects by them before
        ' it applies the saved sort, so they still point at the right rows.
        Using writer As New XmlTextWriter(TempPath & "\lvlindex.xml", System.Text.Encoding.UTF8)
            writer.WriteStartElement("Entries")
            For Each item As ListViewItem In lstModList.Items
                writer.WriteStartElement("Level")
                writer.WriteAttributeString("Title", item.Text)
                writer.WriteElementString("Index", CStr(item.Index))
                writer.WriteEndElement()
            Next
            writer.WriteEndElement()
        End Using
        ' This has to run after lvlindex.xml is written, because it reads that file to restore the
        ' last selection.
        ShowCurrentInstalled()
    End Sub

    ''' <summary>
    ''' The database entry of a package archive, from the names of its entries (those of nested
    ''' archives too) by the rules that ZipFiles.UnzipFile installs them with.
    ''' </summary>
    Private Function PutModEntry(ByVal doc As XmlDocument, ByVal strZip As String) As XmlNode
        ' Names arrive lowercased from ListZipEntries, so every extension test below is
        ' case-insensitive.
        Dim lstNames As New List(Of String)
        Using zis As New ICSharpCode.SharpZipLib.Zip.ZipInputStream(IO.File.OpenRead(strZip))
            ListZipEntries(zis, lstNames)
        End Using
        ' Counts every entry with a level-file extension, including those inside nested archives.
        Dim iLevels As Integer = lstNames.Where(Function(n) {".phd", ".tr2", ".tr4", ".tom", ".trc"}.Contains(IO.Path.GetExtension(n))).Count
        ' Later tests override earlier ones, so an archive holding both .tr2 and .tr4 files counts
        ' as game 4. A .tr2 archive is game 3 only if it also contains tomb3.exe. With no level
        ' file the game stays 0.
        Dim iGame As Integer = 0
        If lstNames.Any(Function(n) n.EndsWith(".phd")) Then iGame = 1
        If lstNames.Any(Function(n) n.EndsWith(".tr2")) Then iGame = If(lstNames.Any(Function(n) n.EndsWith("tomb3.exe")), 3, 2)
        If lstNames.Any(Function(n) n.EndsWith(".tr4") Or n.EndsWith(".tom")) Then iGame = 4
        If lstNames.Any(Function(n) n.EndsWith(".trc")) Then iGame = 5
        ' The game's executable name, used only for the NewExe flag, which also requires a game
        ' above 0.
        Dim strExe As String = IO.Path.GetFileName(GameExe(iGame)).ToLower
        ' Keys and values pair by position. Music counts as new for any .mp3 or .ogg, or for a
        ' .wav outside a path containing "samples/". Finished, ModScore, LastPlayed and
        ' AdditionalAudioFile start as "False", "0", "" and "".
        XMLFiles.PutModDBEntry( _
            New String() {"Title", "FileName", "Title", "Autor", "FileName", "Game", "LevelCount", "NewMusic", "NewVideos", "NGLEengineLevel", "NewExe", "Finished", "ModScore", "LastPlayed", "AdditionalAudioFile"}, _
            New String() {IO.Path.GetFileNameWithoutExtension(strZip), IO.Path.GetFileName(strZip), IO.Path.GetFileNameWithoutExtension(strZip), "", IO.Path.GetFileName(strZip), CStr(iGame), CStr(iLevels), _
                CStr(lstNames.Any(Function(n) n.EndsWith(".mp3") Or n.EndsWith(".ogg") Or (n.EndsWith(".wav") And Not n.Contains("samples/")))), _
                CStr(lstNames.Any(Function(n) n.EndsWith(".bik"))), CStr(lstNames.Any(Function(n) n.EndsWith("tomb_nextgeneration.dll"))), _
                CStr(iGame > 0 AndAlso lstNames.Any(Function(n) n.EndsWith(strExe))), "False", "0", "", ""}, doc)
        ' Relies on PutModDBEntry appending the new entry as the last child of the root.
        Return doc.DocumentElement.LastChild
    End Function

    ''' <summary>
    ''' Adds the lowercased name of every entry, in stream order, to lstNames and recurses into each
    ''' nested .zip.
    ''' </summary>
    Private Sub ListZipEntries(ByVal zis As ICSharpCode.SharpZipLib.Zip.ZipInputStream, ByVal lstNames As List(Of String))
        Dim ze As ICSharpCode.SharpZipLib.Zip.ZipEntry = zis.GetNextEntry
        Do Until ze Is Nothing
            lstNames.Add(ze.Name.ToLower)
            ' The inner ZipInputStream reads the current entry's data through the outer stream.
            ' IsStreamOwner = False keeps it from closing the outer stream, which the loop keeps
            ' reading afterwards.
            If ze.Name.ToLower.EndsWith(".zip") Then ListZipEntries(New ICSharpCode.SharpZipLib.Zip.ZipInputStream(zis) With {.IsStreamOwner = False}, lstNames)
            ze = zis.GetNextEntry
        Loop
    End Sub

    ''' <summary>
    ''' The columns whose widths settings.xml keeps as ColumnWith0 to ColumnWith5.
    ''' </summary>
    Private Function WidthColumns() As ColumnHeader()
        Return New ColumnHeader() {cName, cAutor, cSize, cFDate, cFinished, cModScore}
    End Function

    Private Sub main_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' Writes the values that MainForm_Load reads back as FrmSizeX, FrmSizeY and ColumnWith0 to
        ' ColumnWith5.
        XMLFiles.WriteSingleEntry(ApplicationPath & "\settings.xml", "Application", ApplicationName, "FrmSizeX", CStr(Width))
        XMLFiles.WriteSingleEntry(ApplicationPath & "\settings.xml", "Application", ApplicationName, "FrmSizeY", CStr(Height))
        For i As Integer = 0 To 5
            XMLFiles.WriteSingleEntry(ApplicationPath & "\settings.xml", "Application", ApplicationName, "ColumnWith" & i, CStr(WidthColumns(i).Width))
        Next
        ' The direction is taken from the header prefix and stored as the SortOrder number. A
        ' header "> Name" is Ascending and is saved as "1", which is the value
        ' ShowCurrentInstalled checks. SortColumn is saved at click time instead.
        If m_SortingColumn IsNot Nothing Then
            XMLFiles.WriteSingleEntry(ApplicationPath & "\settings.xml", "Application", ApplicationName, "SortingColumnOrder", _
                CStr(CInt(If(m_SortingColumn.Text.StartsWith("> "), SortOrder.Ascending, SortOrder.Descending))))
        End If
    End Sub

    Public Sub Restart(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Both are cleared because the load adds the rows and the five icons again; without this
        ' the list would be duplicated and the icons would gather at index 5 onward.
        lstModList.Items.Clear()
        TRGameIcons.Images.Clear()
        MainForm_Load(sender, e)
    End Sub

    ''' <summary>
    ''' Shortens a text, most often a path, to its last iLength characters after "...".
    ''' </summary>
    Public Function ReduceTextLenght(ByVal strText As String, Optional ByVal iLength As Integer = 50) As String
        ' The result is exactly iLength characters long. With 60 characters and iLength 40, the
        ' code keeps the text from index 23, which is 37 characters, after "...".
        If strText.Length <= iLength Then Return strText
        Return "..." & strText.Substring(strText.Length - iLength + 3)
    End Function

    ''' <summary>
    ''' A value of settings.xml, or strDefault where it has none.
    ''' </summary>
    Private Function ReadSetting(ByVal strEntry As String, ByVal strDefault As String) As String
        ' ReadSingleEntry returns "NoEntry" or "NoFile" instead of a value, and an empty value is
        ' treated the same way, so an empty setting cannot be told apart from a missing one.
        Dim strValue As String = XMLFiles.ReadSingleEntry(ApplicationPath & "\settings.xml", "Application", ApplicationName, strEntry)
        If strValue = "NoEntry" Or strValue = "NoFile" Or strValue = "" Then Return strDefault
        Return strValue
    End Function

    Private Function ReadLng(ByVal strElement As String) As String
        ' Looked up with the same pattern as the other files: the node whose element attribute
        ' equals strElement, and its translated child.
        Return XMLFiles.ReadSingleEntry(ApplicationPath & "\" & SelLngFile, "element", strElement, "translated")
    End Function
#End Region

#Region "ModStats"
    Public Sub ShowCurrentInstalled()
        ' ReadModStates leaves the fields of games that are not set up untouched, so they stay
        ' empty here and are shown as not installed.
        ReadModStates()
        If mstateTR1 = "" Then mstateTR1 = strNotInstalled
        If mstateTR2 = "" Then mstateTR2 = strNotInstalled
        If mstateTR3 = "" Then mstateTR3 = strNotInstalled
        If mstateTR4 = "" Then mstateTR4 = strNotInstalled
        If mstateTR5 = "" Then mstateTR5 = strNotInstalled
        lblTR1InstalledMod.Text = TitleShortTR1 + ": " + mstateTR1
        lblTR2InstalledMod.Text = TitleShortTR2 + ": " + mstateTR2
        lblTR3InstalledMod.Text = TitleShortTR3 + ": " + mstateTR3
        lblTR4InstalledMod.Text = TitleShortTR4 + ": " + mstateTR4
        lblTR5InstalledMod.Text = TitleShortTR5 + ": " + mstateTR5
        ToolTip1.SetToolTip(lblTR1InstalledMod, mstateTR1)
        ToolTip2.SetToolTip(lblTR2InstalledMod, mstateTR2)
        ToolTip3.SetToolTip(lblTR3InstalledMod, mstateTR3)
        ToolTip4.SetToolTip(lblTR4InstalledMod, mstateTR4)
        ToolTip5.SetToolTip(lblTR5InstalledMod, mstateTR5)
        'First start?
        DontInstallSame()
        'Set last selected modification
        Try
            ' A missing LastPlayed or a title absent from lvlindex.xml makes CInt or the item
            ' index throw, and the empty Catch then leaves nothing selected.
            Dim sLastPlayed As String = XMLFiles.ReadSingleEntry(ApplicationPath & "\settings.xml", "Application", ApplicationName, "LastPlayed")
            If Not sLastPlayed = "NoEntry" Then
                Dim iLastPlayedIndex As Integer = CInt(XMLFiles.ReadSingleEntry(TempPath & "\lvlindex.xml", "Title", sLastPlayed, "Index"))
                lstModList.Items(iLastPlayedIndex).Selected() = True
                lstModList.Select()
            End If
        Catch
        End Try
        Try
            'Set last: "Sort by column"
            Dim iSortingColumn As Integer = CInt(XMLFiles.ReadSingleEntry(ApplicationPath & "\settings.xml", "Application", ApplicationName, "SortColumn"))
            Dim strColumnOrder As String = XMLFiles.ReadSingleEntry(ApplicationPath & "\settings.xml", "Application", ApplicationName, "SortingColumnOrder")
            ' m_SortingColumn is set before the call, so FirstColumnOrder never takes its Nothing
            ' branch and uses the stored direction.
            m_SortingColumn = lstModList.Columns(iSortingColumn)
            If strColumnOrder = "1" Then
                'Ascending
                FirstColumnOrder(iSortingColumn, SortOrder.Ascending)
            Else
                'Descending
                FirstColumnOrder(iSortingColumn, SortOrder.Descending)
            End If
        Catch ex As Exception
        End Try
        'TR4 Volumetric Effects
        If bTR4Installed = True Then
            Dim keyval As String
            Try
                ' If the key or the value is missing, the null reference throws and the menu item
                ' keeps its current check state.
                Using key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(TR4SysReg, False)
                    keyval = key.GetValue("Volumetric").ToString
                End Using
                If keyval = "1" Then
                    StrVolEffToolStripMenuItem.Checked = True
                Else
                    StrVolEffToolStripMenuItem.Checked = False
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub
    ' Sort the items by a column.
    ' Let FirstColumnOrder choose the sort order
    ' based on the requested sorting column.
    Private Sub FirstColumnOrder(ByVal SortingColumn As Integer, ByVal SortOrder As SortOrder)
        ' The caller has already set m_SortingColumn, so the new column and the old one are the
        ' same, and the direction comes from the SortOrder argument. The parameter hides the type
        ' name, which is why the enum is fully qualified.
        Dim new_sorting_column As ColumnHeader = m_SortingColumn

        If (m_SortingColumn Is Nothing) Then
            ' New column. Sort ascending.
            sort_order = System.Windows.Forms.SortOrder.Ascending
        ElseIf SortOrder = System.Windows.Forms.SortOrder.Ascending Then
            sort_order = System.Windows.Forms.SortOrder.Ascending
        ElseIf SortOrder = System.Windows.Forms.SortOrder.Descending Then
            sort_order = System.Windows.Forms.SortOrder.Descending
        Else
            ' See if this is the same column.
            If (new_sorting_column.Equals(m_SortingColumn)) Then
                ' Same column. Switch the sort order.
                If (m_SortingColumn.Text.StartsWith("> ")) Then
                    sort_order = System.Windows.Forms.SortOrder.Descending
                Else
                    sort_order = System.Windows.Forms.SortOrder.Ascending
                End If
            Else
                ' New column. Sort ascending.
                sort_order = System.Windows.Forms.SortOrder.Ascending
            End If
        End If

        ' Save the new sorting column.
        m_SortingColumn = new_sorting_column

        ' Display the new sort order.
        If (sort_order = System.Windows.Forms.SortOrder.Ascending) Then
            ' No old prefix is stripped first, because the header text is freshly loaded from the
            ' language file before this runs.
            m_SortingColumn.Text = "> " & m_SortingColumn.Text
        Else
            m_SortingColumn.Text = "< " & m_SortingColumn.Text
        End If

        ' Create a comparer.
        lstModList.ListViewItemSorter = New ListViewComparer(SortingColumn, sort_order)

        ' Sort.
        lstModList.Sort()

    End Sub
    ''' <summary>
    ''' The header that carries the "&gt; " or "&lt; " prefix. That prefix is the only record of the
    ''' current direction and is read by the click handler and FormClosing.
    ''' </summary>
    Private m_SortingColumn As ColumnHeader
    ''' <summary>
    ''' Direction chosen by FirstColumnOrder.
    ''' </summary>
    Private sort_order As System.Windows.Forms.SortOrder
    Private Sub lstModList_ColumnClick(ByVal sender As System.Object, _
            ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstModList.ColumnClick
        ' Get the new sorting column.
        Dim new_sorting_column As ColumnHeader = lstModList.Columns(e.Column)
        ' Saved at once, so ShowCurrentInstalled can restore the column even if the window later
        ' closes abnormally.
        XMLFiles.WriteSingleEntry(ApplicationPath & "\settings.xml", "Application", ApplicationName, "SortColumn", e.Column)

        ' Determine what the last sorting column was.
        Dim SortOrder As System.Windows.Forms.SortOrder
        ' Clicking a column toggles only when it is already the sort column. On the Name column
        ' the header goes from "Name" to "> Name" (ascending), then "< Name" (descending), then ">
        ' Name" again. Clicking a different column always starts ascending.
        If (m_SortingColumn Is Nothing) Then
            ' New column. Sort ascending.
            SortOrder = System.Windows.Forms.SortOrder.Ascending
        Else
            ' See if this is the same column.
            If (new_sorting_column.Equals(m_SortingColumn)) Then
                ' Same column. Switch the sort order.
                If (m_SortingColumn.Text.StartsWith("> ")) Then
                    SortOrder = System.Windows.Forms.SortOrder.Descending
                Else
                    SortOrder = System.Windows.Forms.SortOrder.Ascending
                End If
            Else
                ' New column. Sort ascending.
                SortOrder = System.Windows.Forms.SortOrder.Ascending
            End If

            ' Remove the old sort indicator.
            m_SortingColumn.Text = _
                m_SortingColumn.Text.Substring(2)
        End If

        ' Save the new sorting column.
        m_SortingColumn = new_sorting_column

        ' Display the new sort order.
        If (SortOrder = System.Windows.Forms.SortOrder.Ascending) Then
            m_SortingColumn.Text = "> " & m_SortingColumn.Text
        Else
            m_SortingColumn.Text = "< " & m_SortingColumn.Text
        End If

        ' Create a comparer.
        lstModList.ListViewItemSorter = New ListViewComparer(e.Column, SortOrder)

        ' Sort.
        lstModList.Sort()
    End Sub
    Private Sub lstModList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstModList.SelectedIndexChanged
        ' The placeholder image is shown before the slower reads below, in place of the last one.
        If picModScren.Image IsNot Nothing Then picModScren.Image.Dispose()
        ' Reading the bytes first means the image file itself is not kept open while the picture
        ' is shown.
        picModScren.Image = System.Drawing.Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(ApplicationPath & "\" & DefaultImage)))
        Me.Cursor = Cursors.WaitCursor
        ' The state files are read again on every selection, so install changes show up without a
        ' reload.
        ReadModStates()
        If System.IO.File.Exists(ApplicationPath & "\" & DBFile) = True Then
            RefreshModStats()
        End If
        ' Runs after the states are refreshed, because it compares them with the selected row.
        DontInstallSame()
        ShowReadme()
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' The text of the first selected row, or "Error" when nothing is selected. RefreshModStats and
    ''' DontInstallSame compare this value with titles and states.
    ''' </summary>
    Public Function lstModListAskSelectedItem() As String
        Try
            If lstModList.SelectedIndices.Count > 0 Then
                Return lstModList.SelectedItems(0).Text
            Else
                Return "Error"
            End If
        Catch
            Return "Error"
        End Try
    End Function
    ''' <summary>
    ''' For each set-up game, a missing file or entry counts as strOriginal and creates a fresh
    ''' state file, while any other read error also gives strOriginal but writes nothing.
    ''' </summary>
    Public Sub ReadModStates()
        If bTR1Installed = True Then
            Try
                mstateTR1 = XMLFiles.ReadSingleEntry(cfgTR1Path & "\" & StateFile, "Application", ApplicationName, "State")
                If mstateTR1 = "NoFile" Or mstateTR1 = "NoEntry" Then
                    mstateTR1 = strOriginal
                    WriteEmptyModStateFiles(cfgTR1Path & "\" & StateFile)
                End If
            Catch ex As Exception
                mstateTR1 = strOriginal
            End Try
        End If
        If bTR2Installed = True Then
            Try
                mstateTR2 = XMLFiles.ReadSingleEntry(cfgTR2Path & "\" & StateFile, "Application", ApplicationName, "State")
                If mstateTR2 = "NoFile" Or mstateTR2 = "NoEntry" Then
                    mstateTR2 = strOriginal
                    WriteEmptyModStateFiles(cfgTR2Path & "\" & StateFile)
                End If
            Catch ex As Exception
                mstateTR2 = strOriginal
            End Try
        End If
        If bTR3Installed = True Then
            Try
                mstateTR3 = XMLFiles.ReadSingleEntry(cfgTR3Path & "\" & StateFile, "Application", ApplicationName, "State")
                If mstateTR3 = "NoFile" Or mstateTR3 = "NoEntry" Then
                    mstateTR3 = strOriginal
                    WriteEmptyModStateFiles(cfgTR3Path & "\" & StateFile)
                End If
            Catch ex As Exception
                mstateTR3 = strOriginal
            End Try
        End If
        If bTR4Installed = True Then
            Try
                mstateTR4 = XMLFiles.ReadSingleEntry(cfgTR4Path & "\" & StateFile, "Application", ApplicationName, "State")
                If mstateTR4 = "NoFile" Or mstateTR4 = "NoEntry" Then
                    mstateTR4 = strOriginal
                    WriteEmptyModStateFiles(cfgTR4Path & "\" & StateFile)
                End If
            Catch ex As Exception
                mstateTR4 = strOriginal
            End Try
        End If
        If bTR5Installed = True Then
            Try
                mstateTR5 = XMLFiles.ReadSingleEntry(cfgTR5Path & "\" & StateFile, "Application", ApplicationName, "State")
                If mstateTR5 = "NoFile" Or mstateTR5 = "NoEntry" Then
                    mstateTR5 = strOriginal
                    WriteEmptyModStateFiles(cfgTR5Path & "\" & StateFile)
                End If
            Catch ex As Exception
                mstateTR5 = strOriginal
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Creates or overwrites File with one ModState element for ApplicationName whose State is the
    ''' current strOriginal text.
    ''' </summary>
    Public Sub WriteEmptyModStateFiles(ByVal File As String)
        Try
            Dim writer As New XmlTextWriter(File, System.Text.Encoding.UTF8)
            With writer
                .Formatting = Formatting.Indented
                .Indentation = 2
                .WriteStartDocument()
                .WriteStartElement("Entries")
                .WriteStartElement("ModState")
                .WriteAttributeString("Application", ApplicationName)
                .WriteElementString("State", strOriginal)
                .WriteEndElement()
                .WriteEndElement()
                .WriteEndDocument()
                .Close()
            End With
        Catch ex As Exception
            ' A failed write only shows a message, and the caller keeps using strOriginal.
            MessageBox.Show(strSavingModStateFileFailed, strError, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Public Sub RefreshModStats()
        Dim iLevelCount As Integer
        'Leere alles aus 
        Dim doc As New System.Xml.XmlDocument
        ' Everything is cleared first, so a row with no database entry, such as an Original row,
        ' shows empty fields.
        lblModName.Text = ""
        lblAuthorText.Text = ""
        lblFileNameText.Text = ""
        chkNewMusic.Checked = False
        chkNewMovies.Checked = False
        chkNGLevel.Checked = False
        chkNewExe.Checked = False
        chkFinished.Checked = False
        dudRating.Text = ""
        lblLastPlayText.Text = ""
        lblFolderText.Text = ""
        wbReadmeView.Visible = False
        rtbReadmeView.Visible = False
        rtbReadmeView.Clear()

        Try
            doc.XmlResolver = Nothing
            doc.Load(ApplicationPath & "\" & DBFile)
            ' The Title attribute of each entry is compared with the selected row for every child
            ' node. The displayed name, however, comes from the Title child element.
            For Each objNode As System.Xml.XmlNode In doc.DocumentElement
                For Each ChildNode As Xml.XmlNode In objNode.ChildNodes
                    ' Each field has its own Try, so a value that cannot convert, such as
                    ' non-Boolean text for a check box, skips only that field.
                    Try
                        If objNode.Attributes("Title").Value = lstModListAskSelectedItem() Then
                            Select Case ChildNode.Name
                                Case "Title"
                                    lblModName.Text = ChildNode.InnerText
                                Case "Autor"
                                    lblAuthorText.Text = ChildNode.InnerText
                                Case "FileName"
                                    lblFileNameText.Text = ChildNode.InnerText
                                Case "LevelCount"
                                    ' The implicit conversions read the "True"/"False" and number
                                    ' texts that PutModEntry wrote with CStr.
                                    iLevelCount = ChildNode.InnerXml
                                Case "NewMusic"
                                    chkNewMusic.Checked = ChildNode.InnerXml
                                Case "NewVideos"
                                    chkNewMovies.Checked = ChildNode.InnerXml
                                Case "NGLEengineLevel"
                                    chkNGLevel.Checked = ChildNode.InnerXml
                                Case "NewExe"
                                    chkNewExe.Checked = ChildNode.InnerXml
                                Case "Finished"
                                    chkFinished.Checked = ChildNode.InnerXml
                                Case "ModScore"
                                    dudRating.Text = ChildNode.InnerXml
                                Case "LastPlayed"
                                    lblLastPlayText.Text = ChildNode.InnerText
                            End Select
                        End If
                    Catch ex As Exception
                    End Try
                Next
            Next
            doc.Save(ApplicationPath & "\" & DBFile)
        Catch ex As Exception
        End Try
        ' LevelCount 3 shows as "Title (3 levels-word)"; a one-level package keeps its plain name,
        ' and with no match the count stays 0.
        If iLevelCount > 1 Then
            lblModName.Text = lblModName.Text + " (" & iLevelCount & " " & strLevels & ")"
        End If

        Try
            ' Only an archive in the main folder enables Remove. For an Original row the file name
            ' is empty, no folder matches, and the folder label stays blank.
            If System.IO.File.Exists(cfgModPath & "\" & lblFileNameText.Text) = True Then
                lblFolderText.Text = ReduceTextLenght(cfgModPath, 40)
                cmdRemove.Enabled = True
            Else
                cmdRemove.Enabled = False
                Dim iCount As Integer
                ' The extra folders are searched in setting order, and the first that holds the
                ' archive is the one shown.
                For iCount = 0 To strMoreModPaths.GetLength(0) - 1
                    If System.IO.File.Exists(strMoreModPaths(iCount) & "\" & lblFileNameText.Text) = True Then
                        lblFolderText.Text = ReduceTextLenght(strMoreModPaths(iCount), 40)
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Enables Start, then disables Install in two cases: the selected title is the state of any
    ''' game, or the selected row is the Original row of a game whose state is strOriginal. For
    ''' example, with mstateTR2 = "Foo" and "Foo" selected, Install is disabled. Returns False
    ''' exactly when Install was disabled.
    ''' </summary>
    Public Function DontInstallSame() As Boolean
        Dim bAllowInstall As Boolean
        bAllowInstall = True
        cmdInstall.Enabled = True
        cmdStart.Enabled = True
        If mstateTR1 = lstModListAskSelectedItem() _
          Or mstateTR2 = lstModListAskSelectedItem() _
          Or mstateTR3 = lstModListAskSelectedItem() _
          Or mstateTR4 = lstModListAskSelectedItem() _
        Or mstateTR5 = lstModListAskSelectedItem() Then
            cmdInstall.Enabled = False
            bAllowInstall = False
        End If
        ' And binds tighter than Or in VB, so each line is one game's own pair of conditions.
        If mstateTR4 = strOriginal And lstModListAskSelectedItem() = " " & strOriginal & " (" & TitleTR4 & ")" _
          Or mstateTR1 = strOriginal And lstModListAskSelectedItem() = " " & strOriginal & " (" & TitleTR1 & ")" _
          Or mstateTR2 = strOriginal And lstModListAskSelectedItem() = " " & strOriginal & " (" & TitleTR2 & ")" _
          Or mstateTR3 = strOriginal And lstModListAskSelectedItem() = " " & strOriginal & " (" & TitleTR3 & ")" _
          Or mstateTR5 = strOriginal And lstModListAskSelectedItem() = " " & strOriginal & " (" & TitleTR5 & ")" Then
            cmdInstall.Enabled = False
            bAllowInstall = False
        End If
        Return bAllowInstall
    End Function
#End Region

    ''' <summary>
    ''' The row text is the key used across the form: the title for archive rows and " Original
    ''' (title)" for the original rows.
    ''' </summary>
    Friend WithEvents lstModList As System.Windows.Forms.ListView
    Friend WithEvents lblTR1InstalledMod As System.Windows.Forms.Label
    Friend WithEvents lblTR2InstalledMod As System.Windows.Forms.Label
    Friend WithEvents lblTR3InstalledMod As System.Windows.Forms.Label
    Friend WithEvents lblTR4InstalledMod As System.Windows.Forms.Label
    Friend WithEvents lblTR5InstalledMod As System.Windows.Forms.Label
    Friend WithEvents wbReadmeView As System.Windows.Forms.WebBrowser
    Friend WithEvents cmdStart As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdInstall As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdRemove As System.Windows.Forms.ToolStripButton
    Friend WithEvents rtbReadmeView As System.Windows.Forms.RichTextBox
    Friend WithEvents lblModName As System.Windows.Forms.Label
    Friend WithEvents picModScren As System.Windows.Forms.PictureBox
    Friend WithEvents chkFinished As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Receives the ModScore text of the selected entry.
    ''' </summary>
    Friend WithEvents dudRating As System.Windows.Forms.DomainUpDown
    Friend WithEvents chkNewMovies As System.Windows.Forms.CheckBox
    Friend WithEvents chkNewMusic As System.Windows.Forms.CheckBox
    Friend WithEvents lblAuthorText As System.Windows.Forms.Label
    Friend WithEvents lblFileNameText As System.Windows.Forms.Label
    Friend WithEvents lblFolderText As System.Windows.Forms.Label
    Friend WithEvents lblLastPlayText As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ToolTip2 As System.Windows.Forms.ToolTip
    Friend WithEvents ToolTip3 As System.Windows.Forms.ToolTip
    Friend WithEvents ToolTip4 As System.Windows.Forms.ToolTip
    Friend WithEvents ToolTip5 As System.Windows.Forms.ToolTip
    Friend WithEvents StrVolEffToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chkNGLevel As System.Windows.Forms.CheckBox
    Friend WithEvents chkNewExe As System.Windows.Forms.CheckBox

End Class
