Imports TRModInstaller

''' <summary>
''' These tests click the toolbar buttons of the main window and check the game start, the levels
''' folder, the package database and the opened web address.
''' </summary>
Public Class ToolbarTests

    Private Shared Function Descendants(ByVal parent As Control) As IEnumerable(Of Control)
        ' Flattens the whole control tree depth first, since a dialog's controls can sit inside
        ' nested containers.
        Return parent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(Descendants(c)))
    End Function

    <Fact>
    Public Sub StartInstallsTheSelectionStartsItsGameAndNotesTheDate()
        Using w As New World
            w.Package("Demo", "x/data/level.tr4", "L")
            Dim frm As main = w.OpenMain()
            World.SelectRow(frm, "Demo")
            frm.cmdStart.PerformClick()
            ' Two spaces mean an empty argument list, unlike the -setup run from the menu.
            Assert.Equal("tomb4.exe  in " & w.Game, World.WaitForFile(Path.Combine(w.Game, "started.log")).Trim)
            Assert.Equal("TR4: Demo", frm.lblTR4InstalledMod.Text)
            ' Only the date part is compared, since the stored value may carry a time after it.
            Assert.StartsWith(Now.ToShortDateString, w.DBEntry("Demo", "LastPlayed"))
        End Using
    End Sub

    <Fact>
    Public Sub AddCopiesThePickedArchiveIntoTheLevelsFolderAndListsIt()
        Using w As New World
            Dim strPicked As String = World.MakeZip(Path.Combine(w.Root, "Picked.zip"), "x/data/level.tr4", "L")
            Dim frm As main = w.OpenMain()
            ' Any form other than main is the open-file dialog; its file name box and confirm
            ' button are found by TabIndex.
            World.WhenShown(Function(f) f IsNot frm, Sub(f)
                                                        Dim controls As IEnumerable(Of Control) = Descendants(f)
                                                        controls.OfType(Of ComboBox).First(Function(c) c.TabIndex = 1).Text = strPicked
                                                        controls.OfType(Of Button).First(Function(b) b.TabIndex = 4).PerformClick()
                                                    End Sub)
            ' Mono's file dialog opens in the folder it kept last, which an earlier run has deleted.
            frm.OpenFileDialog1.InitialDirectory = w.Root
            frm.cmdAdd.PerformClick()
            ' The picked archive is copied under its own name and listed without the .zip
            ' extension.
            Assert.True(File.Exists(Path.Combine(w.Levels, "Picked.zip")))
            Assert.Contains("Picked", World.RowTexts(frm))
        End Using
    End Sub

    <Fact>
    Public Sub RemoveDeletesTheArchiveAndItsEntry()
        Using w As New World
            w.Package("Demo", "x/data/level.tr4", "L")
            Dim frm As main = w.OpenMain()
            World.SelectRow(frm, "Demo")
            Assert.True(frm.cmdRemove.Enabled)
            frm.cmdRemove.PerformClick()
            Assert.False(File.Exists(Path.Combine(w.Levels, "Demo.zip")))
            ' The database entry stays but its FileName becomes NoEntry, and the row leaves the
            ' list.
            Assert.Equal("NoEntry", w.DBEntry("Demo", "FileName"))
            Assert.Equal({" Original (TR4)"}, World.RowTexts(frm))
        End Using
    End Sub

    <Fact>
    Public Sub SaveStoresFinishedAndRatingAndTheRowShowsThem()
        Using w As New World
            w.Package("Demo", "x/data/level.tr4", "L")
            Dim frm As main = w.OpenMain()
            World.SelectRow(frm, "Demo")
            frm.chkFinished.Checked = True
            frm.dudRating.Text = "7"
            frm.cmdSave.PerformClick()
            Assert.Equal({"True", "7"}, {w.DBEntry("Demo", "Finished"), w.DBEntry("Demo", "ModScore")})
            ' Columns 5 and 6 of Demo's row show the finished flag and the rating.
            Assert.Equal({"True", "7"}, {frm.lstModList.Items(1).SubItems(5).Text, frm.lstModList.Items(1).SubItems(6).Text})
            ' Selecting another row and back reloads the detail fields from the database.
            World.SelectRow(frm, " Original (TR4)")
            World.SelectRow(frm, "Demo")
            Assert.True(frm.chkFinished.Checked)
            Assert.Equal("7", frm.dudRating.Text)
        End Using
    End Sub

    <Fact>
    Public Sub WwwOpensTheAddressOfTheLanguageFile()
        Using w As New World
            Dim strLog As String = Path.Combine(w.Root, "opened.log")
            Dim strPath As String = Environment.GetEnvironmentVariable("PATH")
            Environment.SetEnvironmentVariable("XDG_OPEN_LOG", strLog)
            ' With the stubs folder first in PATH, a program there handles the opening and writes
            ' the address to the file named by XDG_OPEN_LOG.
            Environment.SetEnvironmentVariable("PATH", World.StubsFolder() & ":" & strPath)
            Try
                w.OpenMain().cmdWWW.PerformClick()
                ' The expected address is the one given in lng-en.xml, the language this world
                ' sets.
                Assert.Equal("https://example.org/", World.WaitForFile(strLog).Trim)
            Finally
                ' PATH is restored even when the assertion fails, so later tests find the system
                ' programs again.
                Environment.SetEnvironmentVariable("PATH", strPath)
            End Try
        End Using
    End Sub
End Class
