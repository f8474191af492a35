''' <summary>
''' Lets the user set the folders of five game installations, a main mod folder, extra mod folders
''' and the interface language, and stores them in settings.xml in the working directory. On load it
''' reads each saved value through XMLFiles.ReadSingleEntry and replaces missing values with
''' defaults. It then labels the controls from the main form's language file and fills the text
''' boxes and the language list. OK checks that each non-empty game folder holds the expected
''' executable, rewrites the whole settings file from the controls and from values this form only
''' carries through, then makes the main form run its load handler again. Cancel writes nothing and
''' returns to the main form.
''' </summary>
Public Class Setup
    ''' <summary>
    ''' Written as the Application attribute of the Setup element and passed to every read of
    ''' settings.xml, so the two must match for saved values to load.
    ''' </summary>
    Private Const ApplicationName As String = "TRModInstaller"
    ''' <summary>
    ''' Folder name under ApplicationPath used as the main mod folder when none is saved, e.g.
    ''' C:\Installer plus Levels gives C:\Installer\Levels.
    ''' </summary>
    Private Const strdefaultmodpath As String = "Levels"
    Private Const SetupFile As String = "settings.xml"
    ''' <summary>
    ''' Executable names that OK looks for inside each game folder; the browse dialogs also put them
    ''' into their prompts.
    ''' </summary>
    Private Const TR1exe As String = "tomb.exe"
    Private Const TR2exe As String = "tomb2.exe"
    Private Const TR2gexe As String = "t2gold.exe"
    Private Const TR3exe As String = "tomb3.exe"
    Private Const TR4exe As String = "tomb4.exe"
    Private Const TR5exe As String = "PCtomb5.exe"
    Private Const TR2RegPath32 As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\t2gold.exe"
    Private Const TR2RegPath64 As String = "SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\App Paths\t2gold.exe"
    Private Const TR2RegPath32o As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\tomb2.exe"
    Private Const TR2RegPath64o As String = "SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\App Paths\tomb2.exe"
    Private Const TR3RegPath32 As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\tomb3.exe"
    Private Const TR3RegPath64 As String = "SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\App Paths\tomb3.exe"
    Private Const TR4RegPath32 As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\winroomedit.exe"
    Private Const TR4RegPath64 As String = "SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\App Paths\winroomedit.exe"
    Private Const TR5RegPath As String = "Software\Core Design\Tomb Raider Chronicles"

    ''' <summary>
    ''' Column widths, sort settings, last played entry and window size are not shown on this form.
    ''' They are read here only so that OK can write them back, because saving replaces the whole
    ''' file.
    ''' </summary>
    Private strColumnWith0 As String
    Private strColumnWith1 As String
    Private strColumnWith2 As String
    Private strColumnWith3 As String
    Private strColumnWith4 As String
    Private strColumnWith5 As String
    Private strFrmSizeX As String
    Private strFrmSizeY As String
    Private strColumnOrder As String
    ''' <summary>
    ''' Game folders, main mod folder and language file as read from settings.xml; they seed the
    ''' controls on load, but OK saves the controls, not these fields.
    ''' </summary>
    Private cfgTR1Path As String
    Private cfgTR2Path As String
    Private cfgTR3Path As String
    Private cfgTR4Path As String
    Private cfgTR5Path As String
    Private cfgModPath As String
    Private cfgLngFile As String
    Private strSortColumn As String
    Private strLastPlayed As String
    ''' <summary>
    ''' Taken from the working directory when the form is created; settings.xml, the language files
    ''' and the default mod folder are all resolved against it.
    ''' </summary>
    Private ApplicationPath As String = System.IO.Directory.GetCurrentDirectory
    ''' <summary>
    ''' Localised message texts loaded from the main form's language file and used by OK and the
    ''' browse dialogs.
    ''' </summary>
    Private strError As String
    Private TR1exeNotFound As String
    Private TR2exeNotFound As String
    Private TR3exeNotFound As String
    Private TR4exeNotFound As String
    Private TR5exeNotFound As String
    Private strSavingSettingsFailed As String
    Private strSearchModDir As String
    Private strSearchTRExe1 As String
    Private strSearchTRExe2 As String

    ' Load the current configuration settings
    Private Sub Setup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Read the saved configuation settings for the setup sheet
        Try
            ' Without a settings file none of the reads below run, so every field stays Nothing.
            ' VB treats Nothing as equal to "" in later comparisons, so the text boxes come up
            ' empty and the language falls back to the system culture. An exception in any read
            ' ends the block, keeping values read so far and skipping the later defaults and extra
            ' folders.
            If IO.File.Exists(ApplicationPath & "\" & SetupFile) Then
                ' Each read opens settings.xml again by path and looks up an element name that
                ' cmdOK_Click writes under the same Application value.
                cfgTR1Path = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & SetupFile, "Application", ApplicationName, "TR1Path")
                cfgTR2Path = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & SetupFile, "Application", ApplicationName, "TR2Path")
                cfgTR3Path = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & SetupFile, "Application", ApplicationName, "TR3Path")
                cfgTR4Path = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & SetupFile, "Application", ApplicationName, "TR4Path")
                cfgTR5Path = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & SetupFile, "Application", ApplicationName, "TR5Path")
                cfgModPath = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & SetupFile, "Application", ApplicationName, "ModPath")
                cfgLngFile = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & SetupFile, "Application", ApplicationName, "LngFile")
                strSortColumn = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & SetupFile, "Application", ApplicationName, "SortColumn")
                strLastPlayed = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & SetupFile, "Application", ApplicationName, "LastPlayed")
                strColumnWith0 = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & SetupFile, "Application", ApplicationName, "ColumnWith0")
                strColumnWith1 = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & SetupFile, "Application", ApplicationName, "ColumnWith1")
                strColumnWith2 = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & SetupFile, "Application", ApplicationName, "ColumnWith2")
                strColumnWith3 = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & SetupFile, "Application", ApplicationName, "ColumnWith3")
                strColumnWith4 = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & SetupFile, "Application", ApplicationName, "ColumnWith4")
                strColumnWith5 = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & SetupFile, "Application", ApplicationName, "ColumnWith5")
                strColumnOrder = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & SetupFile, "Application", ApplicationName, "SortingColumnOrder")
                strFrmSizeX = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & SetupFile, "Application", ApplicationName, "FrmSizeX")
                strFrmSizeY = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & SetupFile, "Application", ApplicationName, "FrmSizeY")

                ' ReadSingleEntry returns the text "NoEntry" or "NoFile" instead of a value. Each
                ' field swaps that for its own default, such as column widths 275/120/60/70/55/60
                ' and a 1024 x 768 window.
                ' A folder or language that the file leaves out starts empty, as without a file.
                If cfgTR1Path = "NoEntry" Or cfgTR1Path = "NoFile" Then cfgTR1Path = ""
                If cfgTR2Path = "NoEntry" Or cfgTR2Path = "NoFile" Then cfgTR2Path = ""
                If cfgTR3Path = "NoEntry" Or cfgTR3Path = "NoFile" Then cfgTR3Path = ""
                If cfgTR4Path = "NoEntry" Or cfgTR4Path = "NoFile" Then cfgTR4Path = ""
                If cfgTR5Path = "NoEntry" Or cfgTR5Path = "NoFile" Then cfgTR5Path = ""
                If cfgModPath = "NoEntry" Or cfgModPath = "NoFile" Then cfgModPath = ""
                If cfgLngFile = "NoEntry" Or cfgLngFile = "NoFile" Then cfgLngFile = ""

                If strSortColumn = "NoEntry" Or strSortColumn = "NoFile" Then
                    strSortColumn = ""
                End If

                If strLastPlayed = "NoEntry" Or strLastPlayed = "NoFile" Then
                    strLastPlayed = ""
                End If

                If strColumnWith0 = "NoEntry" Or strColumnWith0 = "NoFile" Then
                    strColumnWith0 = "275"
                End If

                If strColumnWith1 = "NoEntry" Or strColumnWith1 = "NoFile" Then
                    strColumnWith1 = "120"
                End If

                If strColumnWith2 = "NoEntry" Or strColumnWith2 = "NoFile" Then
                    strColumnWith2 = "60"
                End If

                If strColumnWith3 = "NoEntry" Or strColumnWith3 = "NoFile" Then
                    strColumnWith3 = "70"
                End If

                If strColumnWith4 = "NoEntry" Or strColumnWith4 = "NoFile" Then
                    strColumnWith4 = "55"
                End If

                If strColumnWith5 = "NoEntry" Or strColumnWith5 = "NoFile" Then
                    strColumnWith5 = "60"
                End If

                ' SortingColumnOrder defaults to the text "2"; like the widths it stays a string
                ' here and is only written back on OK.
                If strColumnOrder = "NoEntry" Or strColumnOrder = "NoFile" Then
                    strColumnOrder = "2"
                End If

                If strFrmSizeX = "NoEntry" Or strFrmSizeX = "NoFile" Then
                    strFrmSizeX = "1024"
                End If

                If strFrmSizeY = "NoEntry" Or strFrmSizeY = "NoFile" Then
                    strFrmSizeY = "768"
                End If

                ' Extra mod folders are stored as OtherModPaths_0, OtherModPaths_1 and so on.
                ' Reading stops at the first missing index, so a file with _0 and _2 but no _1
                ' loads only the first. OK writes them from 0 without gaps.
                Dim iMoreModPathsCounter As Integer = 0
                Dim strOtherModPaths As String
                Do
                    strOtherModPaths = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & SetupFile, "Application", ApplicationName, "OtherModPaths_" & iMoreModPathsCounter)
                    If strOtherModPaths = "NoEntry" Or strOtherModPaths = "NoFile" Then
                        Exit Do
                    End If
                    lstMoreModPaths.Items.Add(strOtherModPaths)
                    iMoreModPathsCounter += 1
                Loop
            End If
        Catch ex As Exception
        End Try

        ' Texts come from main.SelLngFile, the language the main form already uses, not from the
        ' choice in cmbSelLang. An exception stops the block at that read, and the remaining
        ' controls and messages keep what they had.
        Try
            ' The form's own title is looked up under the element name Setup.
            Me.Text = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & main.SelLngFile, "element", "Setup", "translated")
            grpGamePath.Text = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & main.SelLngFile, "element", "grpGamePath", "translated")
            lblTR1Setup.Text = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & main.SelLngFile, "element", "lblTR1Setup", "translated")
            lblTR2Setup.Text = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & main.SelLngFile, "element", "lblTR2Setup", "translated")
            lblTR3Setup.Text = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & main.SelLngFile, "element", "lblTR3Setup", "translated")
            lblTR4Setup.Text = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & main.SelLngFile, "element", "lblTR4Setup", "translated")
            lblTR5Setup.Text = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & main.SelLngFile, "element", "lblTR5Setup", "translated")
            grpModPath.Text = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & main.SelLngFile, "element", "grpModPath", "translated")
            cmdBrowseModPath.Text = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & main.SelLngFile, "element", "cmdBrowseModPath", "translated")
            lblSelLang.Text = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & main.SelLngFile, "element", "lblSelLang", "translated")
            cmdOK.Text = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & main.SelLngFile, "element", "cmdOK", "translated")
            cmdCancel.Text = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & main.SelLngFile, "element", "cmdCancel", "translated")
            strError = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & main.SelLngFile, "element", "strError", "translated")
            TR1exeNotFound = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & main.SelLngFile, "element", "TR1exeNotFound", "translated")
            TR2exeNotFound = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & main.SelLngFile, "element", "TR2exeNotFound", "translated")
            TR3exeNotFound = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & main.SelLngFile, "element", "TR3exeNotFound", "translated")
            TR4exeNotFound = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & main.SelLngFile, "element", "TR4exeNotFound", "translated")
            TR5exeNotFound = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & main.SelLngFile, "element", "TR5exeNotFound", "translated")
            strSavingSettingsFailed = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & main.SelLngFile, "element", "strSavingSettingsFailed", "translated")
            strSearchModDir = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & main.SelLngFile, "element", "strSearchModDir", "translated")
            strSearchTRExe1 = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & main.SelLngFile, "element", "strSearchTRExe1", "translated")
            strSearchTRExe2 = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & main.SelLngFile, "element", "strSearchTRExe2", "translated")
            grpMoreModPaths.Text = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & main.SelLngFile, "element", "grpMoreModPaths", "translated")
            cmdAdd.Text = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & main.SelLngFile, "element", "cmdAdd", "translated")
            cmdRemove.Text = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & main.SelLngFile, "element", "cmdRemove", "translated")
        Catch ex As Exception
        End Try

        ' Runs whether or not the reads above succeeded.
        txtTR1Path.Text = cfgTR1Path
        txtTR2Path.Text = cfgTR2Path
        txtTR3Path.Text = cfgTR3Path
        txtTR4Path.Text = cfgTR4Path
        txtTR5Path.Text = cfgTR5Path
        txtModPath.Text = cfgModPath
        ' An empty saved mod folder is shown as ApplicationPath\Levels, and that is what OK saves
        ' if the box is left unchanged.
        If txtModPath.Text = "" Then txtModPath.Text = ApplicationPath & "\" & strdefaultmodpath

        ' The language list holds the lng-*.xml file names found in ApplicationPath, without their
        ' folder, e.g. lng-de.xml.
        Dim LngFiles As String() = System.IO.Directory.GetFiles(ApplicationPath, "lng-*.xml")
        For Each strLngFile As String In LngFiles
            cmbSelLang.Items.Add(System.IO.Path.GetFileName(strLngFile))
        Next strLngFile
        If Not cfgLngFile = "" Then
            ' The saved file name from settings.xml is matched against the listed names.
            cmbSelLang.SelectedItem = cfgLngFile
        Else
            ' With no saved language, the UI culture decides. "de-DE" is cut at the dash to "de",
            ' and lng-de.xml is selected if it is listed. A name with no dash, such as "fr", is
            ' used whole. If no match is listed, lng-en.xml is selected.
            Dim _lngSystem As String = System.Globalization.CultureInfo.CurrentUICulture.Name
            Dim dash As Integer = _lngSystem.IndexOf("-")
            If dash >= 0 Then _lngSystem = _lngSystem.Substring(0, dash)
            If cmbSelLang.Items.Contains("lng-" & _lngSystem & ".xml") Then
                cmbSelLang.SelectedItem = "lng-" & _lngSystem & ".xml"
            Else
                cmbSelLang.SelectedItem = "lng-en.xml"
            End If
        End If
    End Sub

    ' Save the configuration settings
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim iMoreModPathsCounter As Integer
        Dim cfgMoreModPaths(lstMoreModPaths.Items.Count) As String
        ' Only non-empty folders are checked; e.g. C:\Games\TR1 must contain
        ' C:\Games\TR1\tomb.exe. Checks run in game order, and the first failure shows its message
        ' and returns, so nothing is saved and the form stays open.
        If Not txtTR1Path.Text = "" And Not IO.File.Exists(txtTR1Path.Text & "\" & TR1exe) Then
            MessageBox.Show(TR1exeNotFound, strError, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        ElseIf Not txtTR2Path.Text = "" And Not (IO.File.Exists(txtTR2Path.Text & "\" & TR2exe) Or IO.File.Exists(txtTR2Path.Text & "\" & TR2gexe)) Then
            MessageBox.Show(TR2exeNotFound, strError, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        ElseIf Not txtTR3Path.Text = "" And Not IO.File.Exists(txtTR3Path.Text & "\" & TR3exe) Then
            MessageBox.Show(TR3exeNotFound, strError, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        ElseIf Not txtTR4Path.Text = "" And Not IO.File.Exists(txtTR4Path.Text & "\" & TR4exe) Then
            MessageBox.Show(TR4exeNotFound, strError, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        ElseIf Not txtTR5Path.Text = "" And Not IO.File.Exists(txtTR5Path.Text & "\" & TR5exe) Then
            MessageBox.Show(TR5exeNotFound, strError, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        ' List items are copied to strings before the writer opens the file.
        For iMoreModPathsCounter = 0 To lstMoreModPaths.Items.Count - 1
            cfgMoreModPaths(iMoreModPathsCounter) = lstMoreModPaths.Items.Item(iMoreModPathsCounter).ToString
        Next

        ' Save configuration file
        Try
            ' Create an XML TextWriter
            Using xmlOut As New Xml.XmlTextWriter(ApplicationPath & "\" & SetupFile, System.Text.Encoding.UTF8)
                ' Create an XML file
                With xmlOut
                    'Formatting -> Indented for subnodes are to be indented
                    .Formatting = Xml.Formatting.Indented
                    'Sets the number of IndentChars to 2 (default is 2 spaces)
                    .Indentation = 2
                    ' Write the XML declaration
                    .WriteStartDocument()
                    ' set the root element
                    .WriteStartElement("Entries")
                    'Saves the initial window state and also current column settings
                    .WriteStartElement("Setup")
                    ' Must equal the value the load step passes to ReadSingleEntry.
                    .WriteAttributeString("Application", ApplicationName)
                    .WriteElementString("TR1Path", txtTR1Path.Text)
                    .WriteElementString("TR2Path", txtTR2Path.Text)
                    .WriteElementString("TR3Path", txtTR3Path.Text)
                    .WriteElementString("TR4Path", txtTR4Path.Text)
                    .WriteElementString("TR5Path", txtTR5Path.Text)
                    .WriteElementString("ModPath", txtModPath.Text)
                    .WriteElementString("OtherModPaths", lstMoreModPaths.ToString)
                    ' Saves the chosen file name, such as lng-en.xml, which the next load selects
                    ' in cmbSelLang.
                    .WriteElementString("LngFile", CStr(cmbSelLang.SelectedItem))
                    ' Values this form does not edit are written back as loaded, including any
                    ' defaults filled in on load.
                    .WriteElementString("SortColumn", strSortColumn)
                    .WriteElementString("LastPlayed", strLastPlayed)
                    .WriteElementString("ColumnWith0", strColumnWith0)
                    .WriteElementString("ColumnWith1", strColumnWith1)
                    .WriteElementString("ColumnWith2", strColumnWith2)
                    .WriteElementString("ColumnWith3", strColumnWith3)
                    .WriteElementString("ColumnWith4", strColumnWith4)
                    .WriteElementString("ColumnWith5", strColumnWith5)
                    .WriteElementString("SortingColumnOrder", strColumnOrder)
                    .WriteElementString("FrmSizeX", strFrmSizeX)
                    .WriteElementString("FrmSizeY", strFrmSizeY)
                    ' Writes indices 0 to Count-1 in list order, the unbroken run the load loop
                    ' expects.
                    For iMoreModPathsCounter = 0 To lstMoreModPaths.Items.Count - 1
                        .WriteElementString("OtherModPaths_" & iMoreModPathsCounter, cfgMoreModPaths(iMoreModPathsCounter))
                    Next
                    .WriteEndElement()
                    ' Close everything
                    .WriteEndElement()
                    .WriteEndDocument()
                    .Close()
                End With
            End Using
        Catch ex As Exception
            ' On failure only a message is shown; execution goes on to reload the main form and
            ' close this one.
            MessageBox.Show(strSavingSettingsFailed, strError, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        ' The main form's mod list and game icon images are emptied, then its load handler is
        ' called again with the sender's text and empty event args.
        main.lstModList.Items.Clear()
        main.TRGameIcons.Images.Clear()
        main.MainForm_Load(sender.ToString, EventArgs.Empty)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Discards every edit: nothing is written, and the main form is shown again.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        main.Show()
        Me.Close()
    End Sub

    ' Browse for a TR1 installation
    Private Sub cmdBrowseTR1Path_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseTR1Path.Click
        ' The prompt is the two localised halves around the executable name, and the dialog starts
        ' at My Computer. On any result other than OK the text box keeps its value.
        Dim iResult As DialogResult
        FolderBrowserDialog1.Description = strSearchTRExe1 & " " & TR1exe & " " & strSearchTRExe2
        FolderBrowserDialog1.RootFolder = Environment.SpecialFolder.MyComputer
        iResult = FolderBrowserDialog1.ShowDialog()
        If iResult = DialogResult.OK Then txtTR1Path.Text = FolderBrowserDialog1.SelectedPath
    End Sub

    ' Browse for a TR2 installation
    Private Sub cmdBrowseTR2Path_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseTR2Path.Click
        ' Same steps as the TR1 handler with tomb2.exe in the prompt, although OK also accepts
        ' t2gold.exe in the chosen folder.
        Dim iResult As DialogResult
        FolderBrowserDialog1.Description = strSearchTRExe1 & " " & TR2exe & " " & strSearchTRExe2
        FolderBrowserDialog1.RootFolder = Environment.SpecialFolder.MyComputer
        iResult = FolderBrowserDialog1.ShowDialog()
        If iResult = DialogResult.OK Then txtTR2Path.Text = FolderBrowserDialog1.SelectedPath
    End Sub

    ' Browse for a TR3 installation
    Private Sub cmdBrowseTR3Path_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseTR3Path.Click
        ' Same steps as the TR1 handler with tomb3.exe in the prompt.
        Dim iResult As DialogResult
        FolderBrowserDialog1.Description = strSearchTRExe1 & " " & TR3exe & " " & strSearchTRExe2
        FolderBrowserDialog1.RootFolder = Environment.SpecialFolder.MyComputer
        iResult = FolderBrowserDialog1.ShowDialog()
        If iResult = DialogResult.OK Then txtTR3Path.Text = FolderBrowserDialog1.SelectedPath
    End Sub

    ' Browse for a TR4 installation
    Private Sub cmdBrowseTR4Path_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseTR4Path.Click
        ' Same steps as the TR1 handler with tomb4.exe in the prompt.
        Dim iResult As DialogResult
        FolderBrowserDialog1.Description = strSearchTRExe1 & " " & TR4exe & " " & strSearchTRExe2
        FolderBrowserDialog1.RootFolder = Environment.SpecialFolder.MyComputer
        iResult = FolderBrowserDialog1.ShowDialog()
        If iResult = DialogResult.OK Then txtTR4Path.Text = FolderBrowserDialog1.SelectedPath
    End Sub

    ' Browse for a TR5 installation
    Private Sub cmdBrowseTR5Path_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseTR5Path.Click
        ' Same steps as the TR1 handler with PCtomb5.exe in the prompt.
        Dim iResult As DialogResult
        FolderBrowserDialog1.Description = strSearchTRExe1 & " " & TR5exe & " " & strSearchTRExe2
        FolderBrowserDialog1.RootFolder = Environment.SpecialFolder.MyComputer
        iResult = FolderBrowserDialog1.ShowDialog()
        If iResult = DialogResult.OK Then txtTR5Path.Text = FolderBrowserDialog1.SelectedPath
    End Sub

    ''' <summary>
    ''' Uses the mod-folder prompt instead of an executable name; the chosen path replaces the main
    ''' mod folder.
    ''' </summary>
    Private Sub cmdBrowseModPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseModPath.Click
        Dim iResult As DialogResult
        FolderBrowserDialog1.Description = strSearchModDir
        FolderBrowserDialog1.RootFolder = Environment.SpecialFolder.MyComputer
        iResult = FolderBrowserDialog1.ShowDialog()
        If iResult = DialogResult.OK Then txtModPath.Text = FolderBrowserDialog1.SelectedPath
    End Sub

    ''' <summary>
    ''' The chosen folder is appended to the extra list as given; it reaches settings.xml only when
    ''' OK is pressed.
    ''' </summary>
    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        Dim iResult As DialogResult
        FolderBrowserDialog1.Description = strSearchModDir
        FolderBrowserDialog1.RootFolder = Environment.SpecialFolder.MyComputer
        iResult = FolderBrowserDialog1.ShowDialog()
        If iResult = DialogResult.OK Then lstMoreModPaths.Items.Add(FolderBrowserDialog1.SelectedPath)
    End Sub

    Private Sub cmdRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemove.Click
        ' Removes the selected folder from the list only; settings.xml keeps it until OK rewrites
        ' the file.
        lstMoreModPaths.Items.Remove(lstMoreModPaths.SelectedItem)
    End Sub
End Class
