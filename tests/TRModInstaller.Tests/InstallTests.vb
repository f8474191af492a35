Imports ICSharpCode.SharpZipLib.Zip
Imports TRModInstaller

''' <summary>
''' These tests install packages into the game folder and take them back out through the " Original
''' (TR4)" row, checking the written files, the backup and save archives, and the list in
''' modstate.xml.
''' </summary>
Public Class InstallTests

    Private Shared Sub Install(ByVal frm As main, ByVal strRow As String)
        ' SelectRow pumps messages after selecting, so the selection handler has enabled the
        ' Install button before it is clicked.
        World.SelectRow(frm, strRow)
        frm.cmdInstall.PerformClick()
    End Sub

    ''' <summary>
    ''' Reads one entry of an archive as text, for looking inside the backup and save archives the
    ''' installer writes.
    ''' </summary>
    Private Shared Function ZipText(ByVal strZip As String, ByVal strEntry As String) As String
        Using zf As New ZipFile(strZip)
            Using reader As New StreamReader(zf.GetInputStream(zf.GetEntry(strEntry)))
                Return reader.ReadToEnd
            End Using
        End Using
    End Function

    <Fact>
    Public Sub InstallPutsThePackageInAndTheOriginalRowTakesItOut()
        Using w As New World
            File.WriteAllText(Path.Combine(w.Game, "data", "title.tr4"), "ORIGINAL")
            File.WriteAllText(Path.Combine(w.Game, "savegame.0"), "SAVE")
            ' Every entry sits under a Demo/ top folder; the data and audio files land at the game
            ' root without that prefix, while notes/readme.txt keeps it, as the asserts below
            ' show.
            w.Package("Demo", "Demo/data/level1.tr4", "L1", "Demo/data/title.tr4", "NEW", "Demo/audio/track.mp3", World.Mp3, "Demo/notes/readme.txt", "readme")
            Dim frm As main = w.OpenMain()
            Install(frm, "Demo")
            Assert.Equal("L1", File.ReadAllText(Path.Combine(w.Game, "data", "level1.tr4")))
            Assert.Equal("NEW", File.ReadAllText(Path.Combine(w.Game, "data", "title.tr4")))
            Assert.True(File.Exists(Path.Combine(w.Game, "audio", "track.wav")))
            Assert.True(File.Exists(Path.Combine(w.Game, "Demo", "notes", "readme.txt")))
            ' The state file lists each written path in install order: known folders with
            ' backslashes, the readme with the archive's own slashes, and each wav right after its
            ' mp3.
            Assert.Equal({"File1=data\level1.tr4", "File2=data\title.tr4", "File3=audio\track.mp3", "File4=audio\track.wav", "File5=Demo/notes/readme.txt"}, w.StateFiles)
            ' Only title.tr4 existed before the install, so it alone is backed up, holding its old
            ' content, before being overwritten.
            Assert.Equal("ORIGINAL", ZipText(Path.Combine(w.Game, "modbackup.zip"), "data/title.tr4"))
            ' Loose saves leave the game folder and are packed into allsaves\Original.zip, named
            ' after the package that was installed before.
            Assert.False(File.Exists(Path.Combine(w.Game, "savegame.0")))
            Assert.Equal("SAVE", ZipText(Path.Combine(w.Game, "allsaves", "Original.zip"), "savegame.0"))
            Assert.Equal("TR4: Demo", frm.lblTR4InstalledMod.Text)
            Assert.False(frm.cmdInstall.Enabled)

            ' Installing the original row uninstalls Demo: listed files are deleted, the notes
            ' folder goes, title.tr4 is restored from the backup, the backup is deleted and the
            ' saves come back.
            Install(frm, " Original (TR4)")
            Assert.False(File.Exists(Path.Combine(w.Game, "data", "level1.tr4")))
            Assert.False(File.Exists(Path.Combine(w.Game, "audio", "track.mp3")))
            Assert.False(Directory.Exists(Path.Combine(w.Game, "Demo", "notes")))
            Assert.Equal("ORIGINAL", File.ReadAllText(Path.Combine(w.Game, "data", "title.tr4")))
            Assert.False(File.Exists(Path.Combine(w.Game, "modbackup.zip")))
            Assert.Equal("SAVE", File.ReadAllText(Path.Combine(w.Game, "savegame.0")))
            Assert.Equal("TR4: Original", frm.lblTR4InstalledMod.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ABackupThatCannotBeExtractedIsKept()
        Using w As New World
            File.WriteAllText(Path.Combine(w.Game, "data", "title.tr4"), "ORIGINAL")
            w.Package("Demo", "Demo/data/title.tr4", "NEW")
            Dim frm As main = w.OpenMain()
            Install(frm, "Demo")
            Dim strBackup As String = Path.Combine(w.Game, "modbackup.zip")
            ' Cutting the backup to its first 40 bytes makes it unreadable as an archive; the
            ' length check after the uninstall shows a restore that fails leaves the file in
            ' place.
            File.WriteAllBytes(strBackup, File.ReadAllBytes(strBackup).Take(40).ToArray)
            Install(frm, " Original (TR4)")
            Assert.Equal(40, New FileInfo(strBackup).Length)
        End Using
    End Sub

    ''' <summary>
    ''' A stream that cannot seek, so that an archive written to it leaves sizes out of the headers
    ''' of entries whose size is not given beforehand.
    ''' </summary>
    Private Class OneWayStream
        Inherits MemoryStream
        Public Overrides ReadOnly Property CanSeek As Boolean
            Get
                ' The MemoryStream still keeps every byte written, so ToArray below returns the
                ' whole archive.
                Return False
            End Get
        End Property
    End Class

    <Fact>
    Public Sub AnArchiveWhoseHeadersLeaveSizesOutIsInstalledWhole()
        Using w As New World
            Dim known() As Byte = Text.Encoding.UTF8.GetBytes("L1L1")
            Dim crc As New ICSharpCode.SharpZipLib.Checksum.Crc32
            crc.Update(known)
            Dim stream As New OneWayStream
            Using zos As New ZipOutputStream(stream)
                ' The first entry is stored with its sizes and CRC given beforehand, so its header
                ' holds them; the second is given none, so its sizes come only after its data.
                zos.PutNextEntry(New ZipEntry("x/data/level1.tr4") With {.CompressionMethod = CompressionMethod.Stored, .Size = known.Length, .CompressedSize = known.Length, .Crc = crc.Value})
                zos.Write(known, 0, known.Length)
                zos.PutNextEntry(New ZipEntry("x/data/level2.tr4"))
                ' 10000 zero bytes compress to very little, so an installer that trusted a zero
                ' size from the header would write an empty or cut file.
                zos.Write(New Byte(9999) {}, 0, 10000)
            End Using
            File.WriteAllBytes(Path.Combine(w.Levels, "Streamed.zip"), stream.ToArray)
            Install(w.OpenMain(), "Streamed")
            Assert.Equal("L1L1", File.ReadAllText(Path.Combine(w.Game, "data", "level1.tr4")))
            ' Exactly 10000 bytes shows the second entry was read to its end.
            Assert.Equal(10000, New FileInfo(Path.Combine(w.Game, "data", "level2.tr4")).Length)
        End Using
    End Sub

    <Fact>
    Public Sub LanguageStepBringsTheChosenLanguagesFilesWhereTheGameReadsThem()
        ' World writes lng-de.xml into the settings as the chosen language.
        Using w As New World("lng-de.xml")
            w.Package("Lang", "x/data/level.tr4", "L", "x/script.dat", "S", "x/german.dat", "DE", "x/english.dat", "EN", "x/audio/german_voice.wav", "W")
            Install(w.OpenMain(), "Lang")
            ' german.dat is copied over english.dat, the name the game reads, while script.dat and
            ' the voice wav stay as packaged and no misc or audio\german folder is made.
            Assert.Equal("DE", File.ReadAllText(Path.Combine(w.Game, "english.dat")))
            Assert.Equal("S", File.ReadAllText(Path.Combine(w.Game, "script.dat")))
            Assert.Equal("W", File.ReadAllText(Path.Combine(w.Game, "audio", "german_voice.wav")))
            Assert.False(Directory.Exists(Path.Combine(w.Game, "misc")))
            Assert.False(Directory.Exists(Path.Combine(w.Game, "audio", "german")))
            ' The language step's copy is recorded last, as File6 after the five archive entries.
            Assert.Equal("File6=english.dat", w.StateFiles.Last)
        End Using
    End Sub

    <Fact>
    Public Sub MusicIsDecodedOnlyWhereThePackageBringsNoBass()
        Using w As New World
            w.Package("Ogg", "x/data/level.tr4", "L", "x/audio/a.mp3", World.Mp3)
            ' This package also brings bass.dll, which decides whether its music is decoded.
            w.Package("Bass", "x/data/level.tr4", "L", "x/bass.dll", "B", "x/audio/b.mp3", World.Mp3)
            Dim frm As main = w.OpenMain()
            Install(frm, "Ogg")
            ' Longer than 44 bytes means the wav holds decoded audio after the header, not only a
            ' header.
            Assert.True(New FileInfo(Path.Combine(w.Game, "audio", "a.wav")).Length > 44)
            ' Installing Bass over Ogg first takes Ogg out, so a.wav is gone; with bass.dll
            ' present b.mp3 stays as it is and no wav is made from it.
            Install(frm, "Bass")
            Assert.True(File.Exists(Path.Combine(w.Game, "audio", "b.mp3")))
            Assert.False(File.Exists(Path.Combine(w.Game, "audio", "b.wav")))
            Assert.False(File.Exists(Path.Combine(w.Game, "audio", "a.wav")))
        End Using
    End Sub

    <Fact>
    Public Sub TomFilesBecomeLevelFilesThroughTheConverter()
        Using w As New World
            ' The converter has to be in the game folder for .tom files to be turned into level
            ' files.
            World.CopyStub("tom2pc.exe", Path.Combine(w.Game, "tom2pc.exe"))
            w.Package("Tom", "x/graphics/wads/level.tom", "TOMDATA")
            Install(w.OpenMain(), "Tom")
            Assert.Equal("TOMDATA", File.ReadAllText(Path.Combine(w.Game, "data", "level.tr4")))
            ' The .tom is listed where it was extracted, and the converted level follows it, named
            ' after it and placed in data.
            Assert.Equal({"File1=graphics\wads\level.tom", "File2=data\level.tr4"}, w.StateFiles)
        End Using
    End Sub

    <Fact>
    Public Sub SavesOfTheSaveFolderComeBackIntoIt()
        Using w As New World
            Directory.CreateDirectory(Path.Combine(w.Game, "save"))
            File.WriteAllText(Path.Combine(w.Game, "save", "slot1"), "S1")
            w.Package("Demo", "x/data/level.tr4", "L")
            Dim frm As main = w.OpenMain()
            Install(frm, "Demo")
            ' Files of the save folder are packed into p_Original.zip, apart from loose saves, and
            ' the folder itself is removed until the uninstall brings it back.
            Assert.False(Directory.Exists(Path.Combine(w.Game, "save")))
            Assert.True(File.Exists(Path.Combine(w.Game, "allsaves", "p_Original.zip")))
            Install(frm, " Original (TR4)")
            Assert.Equal("S1", File.ReadAllText(Path.Combine(w.Game, "save", "slot1")))
        End Using
    End Sub

    <Fact>
    Public Sub NestedArchiveIsInstalledAndListedInTheStateFileNumberedOn()
        Using w As New World
            World.MakeZip(Path.Combine(w.Root, "inner.zip"), "data/inner.tr4", "IN", "music.mp3", World.Mp3)
            w.Package("Nest", "x/data/level.tr4", "L", "x/inner.zip", File.ReadAllBytes(Path.Combine(w.Root, "inner.zip")), "x/data/last.tr4", "Z")
            Install(w.OpenMain(), "Nest")
            ' inner.zip is written and listed itself, then its contents follow, numbered before
            ' the next outer entry; its root music.mp3 goes to audio\ with its wav after it.
            Assert.Equal({"File1=data\level.tr4", "File2=inner.zip", "File3=data\inner.tr4", "File4=audio\music.mp3", "File5=audio\music.wav", "File6=data\last.tr4"}, w.StateFiles)
            Assert.Equal("IN", File.ReadAllText(Path.Combine(w.Game, "data", "inner.tr4")))
            Assert.True(File.Exists(Path.Combine(w.Game, "audio", "music.wav")))
        End Using
    End Sub

    <Fact>
    Public Sub EntriesThatLeadOutOfTheGameFolderAreNeitherWrittenNorRemoved()
        Using w As New World
            ' "../escape.txt" points one level above the game folder, into the test's root folder.
            w.Package("Evil", "x/data/level.tr4", "L", "../escape.txt", "OUT")
            Dim frm As main = w.OpenMain()
            Install(frm, "Evil")
            Assert.False(File.Exists(Path.Combine(w.Root, "escape.txt")))
            ' The refused entry is still listed in the state file although nothing was written for
            ' it.
            Assert.Contains("File2=../escape.txt", w.StateFiles)
            ' A file put at that path now shows whether uninstalling would delete outside the game
            ' folder.
            File.WriteAllText(Path.Combine(w.Root, "escape.txt"), "KEEP")
            Install(frm, " Original (TR4)")
            ' The level inside the game folder is removed, while the file outside keeps its
            ' content.
            Assert.False(File.Exists(Path.Combine(w.Game, "data", "level.tr4")))
            Assert.Equal("KEEP", File.ReadAllText(Path.Combine(w.Root, "escape.txt")))
        End Using
    End Sub
End Class
