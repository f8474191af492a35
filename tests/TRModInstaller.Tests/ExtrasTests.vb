Imports TRModInstaller

''' <summary>
''' These tests drive the main window's menu items and the dialogs they open, then check the package
''' database, the list rows and the registry value the program writes.
''' </summary>
Public Class ExtrasTests

    <Fact>
    Public Sub RenameChangesTheTitleInTheDatabaseAndTheList()
        Using w As New World
            w.Package("Demo", "x/data/level.tr4", "L")
            Dim frm As main = w.OpenMain()
            World.SelectRow(frm, "Demo")
            ' WhenShown only arms a timer, so it has to be set before the click below; the
            ' dialog's modal loop is what lets the timer fire, fill in the fields and press OK.
            World.WhenShown(Function(f) TypeOf f Is RenameTitleAuthor, Sub(f)
                                                                         Dim dlg As RenameTitleAuthor = DirectCast(f, RenameTitleAuthor)
                                                                         dlg.txtName.Text = "Renamed"
                                                                         dlg.txtAuthor.Text = "Someone"
                                                                         dlg.OK_Button.PerformClick()
                                                                     End Sub)
            frm.tmiRenameTitleAuthor.PerformClick()
            ' The entry is found under the new title, so its Title field itself was rewritten,
            ' while FileName stays Demo.zip because renaming does not touch the archive on disk.
            Assert.Equal({"Renamed", "Someone", "Demo.zip"}, {"Title", "Autor", "FileName"}.Select(Function(e) w.DBEntry("Renamed", e)))
            ' The list is rebuilt from the database, and the renamed row takes Demo's place after
            ' the original row.
            Assert.Equal({" Original (TR4)", "Renamed"}, World.RowTexts(frm))
        End Using
    End Sub

    <Fact>
    Public Sub AudioPackageIsStoredAndInstalledWithTheEntry()
        Using w As New World
            Dim strAudio As String = World.MakeZip(Path.Combine(w.Root, "Audio.zip"), "music/extra.mp3", World.Mp3)
            w.Package("Demo", "x/data/level.tr4", "L")
            Dim frm As main = w.OpenMain()
            World.SelectRow(frm, "Demo")
            World.WhenShown(Function(f) TypeOf f Is AddAudioPackage, Sub(f)
                                                                       Dim dlg As AddAudioPackage = DirectCast(f, AddAudioPackage)
                                                                       dlg.txtAddAudFile.Text = strAudio
                                                                       dlg.OK_Button.PerformClick()
                                                                   End Sub)
            frm.tmiAddAudioPackage.PerformClick()
            ' The database keeps the full path of the picked audio archive, not a copy of it.
            Assert.Equal(strAudio, w.DBEntry("Demo", "AdditionalAudioFile"))
            frm.cmdInstall.PerformClick()
            ' The audio package is installed after the package's own files and numbered on from
            ' them; its music/extra.mp3 lands in audio\ and is followed by the decoded wav.
            Assert.Equal({"File1=data\level.tr4", "File2=audio\extra.mp3", "File3=audio\extra.wav"}, w.StateFiles)
            Assert.True(File.Exists(Path.Combine(w.Game, "audio", "extra.wav")))
        End Using
    End Sub

    <Fact>
    Public Sub SetupItemStartsTheGameWithSetupAndOnlyForInstalledGames()
        Using w As New World
            Dim frm As main = w.OpenMain()
            ' Only a TR4 folder is set in the settings this test world writes, so the TR3 setup
            ' item stays disabled.
            Assert.False(frm.strTR3Setup.Enabled)
            frm.strTR4Setup.PerformClick()
            ' The game executable copied into the game folder writes its name, its arguments and
            ' its working folder to started.log, which is how the -setup switch is checked.
            Assert.Equal("tomb4.exe -setup in " & w.Game, World.WaitForFile(Path.Combine(w.Game, "started.log")).Trim)
        End Using
    End Sub

    <Fact>
    Public Sub VolumetricSwitchWritesTheValueThatARestartReadsBack()
        Using w As New World
            Dim frm As main = w.OpenMain()
            Dim bBefore As Boolean = frm.StrVolEffToolStripMenuItem.Checked
            frm.StrVolEffToolStripMenuItem.PerformClick()
            ' Mono empties a key that is held open while another on the same path closes, so each read opens its own.
            Dim volumetric As Func(Of String) = Function() Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Core Design\Tomb Raider Level Editor\System").GetValue("Volumetric").ToString
            ' The switch is written as "1" when turned on and "0" when turned off, so the expected
            ' text depends on the state read before the click.
            Assert.Equal(If(bBefore, "0", "1"), volumetric())
            ' Reopening the window shows that the check state is read back from the registry
            ' rather than kept in the form.
            frm = w.OpenMain()
            Assert.Equal(Not bBefore, frm.StrVolEffToolStripMenuItem.Checked)
            frm.StrVolEffToolStripMenuItem.PerformClick()
            Assert.Equal(If(bBefore, "1", "0"), volumetric())
        End Using
    End Sub
End Class
