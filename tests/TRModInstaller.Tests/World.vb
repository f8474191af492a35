Imports ICSharpCode.SharpZipLib.Zip
Imports TRModInstaller

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What one test runs on: a working folder with the program's data files, a folder of the fourth
''' game that holds the game stand-in as tomb4.exe, and a levels folder. The main window is the
''' program's own default instance, opened from the working folder as the start command does.
''' </summary>
Friend Class World
    Implements IDisposable

    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "trm-" & Guid.NewGuid.ToString("N"))
    Public ReadOnly App As String = Path.Combine(Root, "app")
    Public ReadOnly Game As String = Path.Combine(Root, "tr4")
    Public ReadOnly Levels As String = Path.Combine(Root, "Levels")

    Public Sub New(Optional ByVal strLngFile As String = "lng-en.xml", Optional ByVal bSettings As Boolean = True)
        Directory.CreateDirectory(App)
        Directory.CreateDirectory(Levels)
        Directory.CreateDirectory(Path.Combine(Game, "data"))
        For Each strFile As String In Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory, "lng-*.xml").Concat({Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "load.bmp")})
            File.Copy(strFile, Path.Combine(App, Path.GetFileName(strFile)))
        Next
        CopyStub("game.exe", Path.Combine(Game, "tomb4.exe"))
        If bSettings Then
            File.WriteAllText(Path.Combine(App, "settings.xml"), "<Entries><Setup Application=""TRModInstaller""><TR4Path>" & Game & "</TR4Path><ModPath>" & Levels & _
                "</ModPath><LngFile>" & strLngFile & "</LngFile><SortColumn /><LastPlayed /><ColumnWith0>275</ColumnWith0><ColumnWith1>120</ColumnWith1>" & _
                "<ColumnWith2>60</ColumnWith2><ColumnWith3>70</ColumnWith3><ColumnWith4>55</ColumnWith4><ColumnWith5>60</ColumnWith5>" & _
                "<SortingColumnOrder>2</SortingColumnOrder><FrmSizeX>1024</FrmSizeX><FrmSizeY>768</FrmSizeY></Setup></Entries>")
        End If
        Directory.SetCurrentDirectory(App)
    End Sub

    ''' <summary>
    ''' Copies a stand-in of stubs/ and makes it runnable.
    ''' </summary>
    Public Shared Sub CopyStub(ByVal strStub As String, ByVal strTarget As String)
        File.Copy(Path.Combine(StubsFolder(), strStub), strTarget, True)
        Process.Start("chmod", "+x """ & strTarget & """").WaitForExit()
    End Sub

    Public Shared Function StubsFolder() As String
        Dim strFolder As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until Directory.Exists(Path.Combine(strFolder, "stubs"))
            strFolder = Path.GetDirectoryName(strFolder.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Return Path.Combine(strFolder, "stubs")
    End Function

    ''' <summary>
    ''' Writes an archive of name and content pairs; a content of Byte() is taken as it is.
    ''' </summary>
    Public Shared Function MakeZip(ByVal strZip As String, ByVal ParamArray entries() As Object) As String
        Using zos As New ZipOutputStream(File.Create(strZip))
            For i As Integer = 0 To entries.Length - 1 Step 2
                zos.PutNextEntry(New ZipEntry(CStr(entries(i))))
                Dim data() As Byte = If(TypeOf entries(i + 1) Is Byte(), DirectCast(entries(i + 1), Byte()), Text.Encoding.UTF8.GetBytes(CStr(entries(i + 1))))
                zos.Write(data, 0, data.Length)
            Next
        End Using
        Return strZip
    End Function

    Public Function Package(ByVal strName As String, ByVal ParamArray entries() As Object) As String
        Return MakeZip(Path.Combine(Levels, strName & ".zip"), entries)
    End Function

    ''' <summary>
    ''' Ten frames of MPEG audio silence, which madplay decodes.
    ''' </summary>
    Public Shared Function Mp3() As Byte()
        Dim frame(416) As Byte
        frame(0) = &HFF : frame(1) = &HFB : frame(2) = &H90
        Return Enumerable.Repeat(frame, 10).SelectMany(Function(b) b).ToArray
    End Function

    Public Function OpenMain() As main
        CloseMain()
        Directory.SetCurrentDirectory(App)
        Dim frm As main = TRModInstaller.My.MyProject.Forms.main
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    Public Shared Sub CloseMain()
        TRModInstaller.My.MyProject.Forms.main.Close()
        TRModInstaller.My.MyProject.Forms.main = Nothing
    End Sub

    Public Shared Sub SelectRow(ByVal frm As main, ByVal strText As String)
        frm.lstModList.Items.Cast(Of ListViewItem).First(Function(i) i.Text = strText).Selected = True
        Application.DoEvents()
    End Sub

    Public Shared Function RowTexts(ByVal frm As main) As String()
        Return frm.lstModList.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray
    End Function

    Public Function DBEntry(ByVal strTitle As String, ByVal strElement As String) As String
        Return XMLFiles.ReadSingleEntry(Path.Combine(App, "mods_install.xml"), "Title", strTitle, strElement)
    End Function

    Public Function Setting(ByVal strEntry As String) As String
        Return XMLFiles.ReadSingleEntry(Path.Combine(App, "settings.xml"), "Application", "TRModInstaller", strEntry)
    End Function

    ''' <summary>
    ''' The File elements of the game's state file, in order.
    ''' </summary>
    Public Function StateFiles() As String()
        Dim doc As XDocument = XDocument.Load(Path.Combine(Game, "modstate.xml"))
        Return doc.Descendants.Where(Function(x) x.Name.LocalName.StartsWith("File")).Select(Function(x) x.Name.LocalName & "=" & x.Value).ToArray
    End Function

    ''' <summary>
    ''' Runs act on the first visible form that fits, once a modal loop shows it.
    ''' </summary>
    Public Shared Sub WhenShown(ByVal fits As Func(Of Form, Boolean), ByVal act As Action(Of Form))
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick, Sub()
                                 Dim frm As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Visible AndAlso fits(f))
                                 If frm IsNot Nothing Then
                                     tmr.Stop()
                                     act(frm)
                                 End If
                             End Sub
        tmr.Start()
    End Sub

    ''' <summary>
    ''' Waits until a file that another program writes exists.
    ''' </summary>
    Public Shared Function WaitForFile(ByVal strFile As String) As String
        For i As Integer = 1 To 100
            If File.Exists(strFile) AndAlso New FileInfo(strFile).Length > 0 Then Return File.ReadAllText(strFile)
            Threading.Thread.Sleep(100)
        Next
        Return ""
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseMain()
        TRModInstaller.My.MyProject.Forms.Setup = Nothing
        Directory.SetCurrentDirectory(Path.GetTempPath())
        Directory.Delete(Root, True)
    End Sub
End Class
