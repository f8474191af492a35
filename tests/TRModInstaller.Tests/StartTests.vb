Imports TRModInstaller

''' <summary>
''' These tests check what opening the main window builds: the list rows, the database entries
''' derived from archive contents, the detail panel, the settings kept across a restart and the
''' setup dialog's checks.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub ListsTheOriginalRowAndThePackageRows()
        Using w As New World
            ' Demo holds two .tr4 levels, Night only a .trc and Music only a wav.
            w.Package("Demo", "Demo/data/level1.tr4", "L1", "Demo/data/level2.tr4", "L2")
            w.Package("Night", "data/night.trc", "")
            w.Package("Music", "audio/001.wav", "")
            Dim frm As main = w.OpenMain()
            ' Night and Music are still written to the database, with Game 5 and 0 below, but only
            ' the original row and Demo are listed.
            Assert.Equal({" Original (TR4)", "Demo"}, World.RowTexts(frm))
            Assert.Equal({"5", "0"}, {w.DBEntry("Night", "Game"), w.DBEntry("Music", "Game")})
            Assert.Equal("TR4: Original", frm.lblTR4InstalledMod.Text)
            Assert.Equal("TR1: not installed", frm.lblTR1InstalledMod.Text)
            ' Column 4 of Demo's row is its level count, matching its two .tr4 files.
            Assert.Equal("2", frm.lstModList.Items(1).SubItems(4).Text)
        End Using
    End Sub

    <Fact>
    Public Sub ArchiveEntriesGiveTheGameAndTheFlagsOfTheEntry()
        Using w As New World
            w.Package("One", "x/level.phd", "")
            w.Package("Two", "x/level.tr2", "")
            w.Package("Three", "x/level.tr2", "", "x/tomb3.exe", "")
            w.Package("Four", "x/a.tom", "", "x/b.tr4", "", "x/tomb4.exe", "", "x/intro.bik", "", "x/tomb_nextgeneration.dll", "")
            w.Package("Five", "x/level.trc", "", "x/sound/samples/s.wav", "")
            World.MakeZip(Path.Combine(w.Root, "inner.zip"), "data/inner.tr4", "", "audio/song.ogg", "")
            w.Package("Nested", "x/inner.zip", File.ReadAllBytes(Path.Combine(w.Root, "inner.zip")))
            w.OpenMain()
            ' Game follows the level files: .phd gives 1, .tr2 gives 2 or 3 beside tomb3.exe, .tom
            ' or .tr4 give 4 and .trc gives 5; Nested gets 4 from the .tr4 inside its inner
            ' archive.
            Assert.Equal({"1", "2", "3", "4", "5", "4"}, {"One", "Two", "Three", "Four", "Five", "Nested"}.Select(Function(t) w.DBEntry(t, "Game")))
            ' a.tom and b.tr4 both count as levels, giving 2.
            Assert.Equal("2", w.DBEntry("Four", "LevelCount"))
            ' intro.bik sets NewVideos, tomb_nextgeneration.dll sets NGLEengineLevel and tomb4.exe
            ' sets NewExe, while Four brings no music.
            Assert.Equal({"False", "True", "True", "True"}, {"NewMusic", "NewVideos", "NGLEengineLevel", "NewExe"}.Select(Function(f) w.DBEntry("Four", f)))
            ' A wav under sound/samples is not counted as new music, whereas the .ogg under audio
            ' in Nested's inner archive is.
            Assert.Equal("False", w.DBEntry("Five", "NewMusic"))
            Assert.Equal("True", w.DBEntry("Nested", "NewMusic"))
            Assert.Equal("Four.zip", w.DBEntry("Four", "FileName"))
        End Using
    End Sub

    <Fact>
    Public Sub SelectingThePackageShowsItsDetailsReadmeAndPreview()
        Using w As New World
            Dim preview As New Bitmap(64, 48)
            Dim ms As New MemoryStream
            preview.Save(ms, Imaging.ImageFormat.Bmp)
            ' The 64x48 bitmap goes into the package as load.bmp, beside a readme.
            w.Package("Demo", "Demo/data/level1.tr4", "L1", "Demo/data/level2.tr4", "L2", "Demo/Readme.txt", "Hello from the readme", "Demo/load.bmp", ms.ToArray)
            Dim frm As main = w.OpenMain()
            World.SelectRow(frm, "Demo")
            ' The name label adds the level count found in the archive.
            Assert.Equal("Demo (2 levels)", frm.lblModName.Text)
            Assert.Equal("Demo.zip", frm.lblFileNameText.Text)
            Assert.Contains("Hello from the readme", frm.rtbReadmeView.Text)
            Assert.Equal(New Size(64, 48), frm.picModScren.Image.Size)
            ' Install is enabled for a package row and disabled for the original row, which also
            ' shows a 320x240 picture instead.
            Assert.True(frm.cmdInstall.Enabled)
            World.SelectRow(frm, " Original (TR4)")
            Assert.False(frm.cmdInstall.Enabled)
            Assert.Equal(New Size(320, 240), frm.picModScren.Image.Size)
        End Using
    End Sub

    <Fact>
    Public Sub SortSizeAndColumnWidthsAreKeptAcrossARestart()
        Using w As New World
            ' 300001 seeded random bytes barely compress, so Big.zip stays larger than Small.zip
            ' and the size sort has a fixed order.
            Dim noise(300000) As Byte
            Dim rnd As New Random(1)
            rnd.NextBytes(noise)
            w.Package("Big", "a.tr4", noise)
            w.Package("Small", "a.tr4", "x")
            Dim frm As main = w.OpenMain()
            ' OnColumnClick is not public, so reflection raises the click on column 2 that a click
            ' on its header would.
            Dim clickColumn As Reflection.MethodInfo = GetType(ListView).GetMethod("OnColumnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            clickColumn.Invoke(frm.lstModList, {New ColumnClickEventArgs(2)})
            ' The first click sorts by size ascending, with the original row first.
            Assert.Equal({" Original (TR4)", "Small", "Big"}, World.RowTexts(frm))
            ' A second click on the same column reverses the order.
            clickColumn.Invoke(frm.lstModList, {New ColumnClickEventArgs(2)})
            Assert.Equal({"Big", "Small", " Original (TR4)"}, World.RowTexts(frm))
            frm.cAutor.Width = 99
            frm.Size = New Size(900, 700)
            ' Closing the form writes the sort, column widths and window size to settings.xml.
            World.CloseMain()
            ' ColumnWith1 holds cAutor's width and FrmSizeX the window width.
            Assert.Equal({"2", "2", "99", "900"}, {"SortColumn", "SortingColumnOrder", "ColumnWith1", "FrmSizeX"}.Select(Function(s) w.Setting(s)))
            frm = w.OpenMain()
            Assert.Equal({"Big", "Small", " Original (TR4)"}, World.RowTexts(frm))
            ' The "< " prefix on the header shows the restored sort direction.
            Assert.Equal("< Size", frm.cSize.Text)
            Assert.Equal(99, frm.cAutor.Width)
            Assert.Equal(New Size(900, 700), frm.Size)
        End Using
    End Sub

    <Fact>
    Public Sub SetupOkRefusesAGameFolderWithoutItsExecutableAndElseSavesAndReloads()
        ' Without settings.xml no game folder is known, so the list starts empty.
        Using w As New World(bSettings:=False)
            w.Package("Demo", "a.tr4", "x")
            Dim frm As main = w.OpenMain()
            Assert.Empty(frm.lstModList.Items)
            frm.cmdSettings.PerformClick()
            ' The settings button shows the project's default Setup instance, whose fields are
            ' filled directly.
            Dim dlg As Setup = TRModInstaller.My.MyProject.Forms.Setup
            dlg.txtTR4Path.Text = w.Levels
            dlg.txtModPath.Text = w.Levels
            Dim strMessage As String = Nothing
            ' Any form other than Setup and main is the message box; its caption is read and it is
            ' closed so the click returns.
            World.WhenShown(Function(f) f IsNot dlg AndAlso f IsNot frm, Sub(f)
                                                                           strMessage = f.Text
                                                                           f.Close()
                                                                       End Sub)
            dlg.cmdOK.PerformClick()
            ' The levels folder holds no tomb4.exe, so OK is refused with an error and nothing is
            ' saved.
            Assert.Equal("Error", strMessage)
            Assert.False(File.Exists(Path.Combine(w.App, "settings.xml")))
            dlg.txtTR4Path.Text = w.Game
            ' The game folder holds tomb4.exe, so this time the settings are saved and the list is
            ' reloaded.
            dlg.cmdOK.PerformClick()
            Assert.Equal(w.Game, w.Setting("TR4Path"))
            Assert.Equal({" Original (TR4)", "Demo"}, World.RowTexts(frm))
        End Using
    End Sub

    <Fact>
    Public Sub SetupOkSavesTheSettingsWhereTheLanguageIsLeftOutOrHasNoFile()
        Using w As New World
            Dim strSettings As String = Path.Combine(w.App, "settings.xml")
            Dim frm As main = w.OpenMain()
            ' The LngFile element is removed entirely before Setup is opened.
            File.WriteAllText(strSettings, File.ReadAllText(strSettings).Replace("<LngFile>lng-en.xml</LngFile>", ""))
            frm.cmdSettings.PerformClick()
            TRModInstaller.My.MyProject.Forms.Setup.cmdOK.PerformClick()
            ' OK writes a language file name back even when none was set.
            Assert.StartsWith("lng-", w.Setting("LngFile"))
            ' lng-xx.xml is not among the copied language files, yet OK still saves the game path.
            File.WriteAllText(strSettings, File.ReadAllText(strSettings).Replace(">" & w.Setting("LngFile") & "<", ">lng-xx.xml<"))
            frm.cmdSettings.PerformClick()
            TRModInstaller.My.MyProject.Forms.Setup.cmdOK.PerformClick()
            Assert.Equal(w.Game, w.Setting("TR4Path"))
        End Using
    End Sub
End Class
