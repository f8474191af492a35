''' <summary>
''' Lets the user choose a zip audio archive for the mod named in main.strSelectedMod and stores its
''' path in the XML database file. On load it fills the text box with the stored path and sets the
''' captions from the selected language file. Browse fills the text box from a zip-filtered file
''' dialog. OK writes the text box value back under the entry whose Title matches the selected mod
''' and closes with an OK result, while Cancel closes without writing.
''' </summary>
Public Class AddAudioPackage
    ''' <summary>
    ''' Captured once when the form is constructed, so every read and write in this instance uses
    ''' the working directory of that moment.
    ''' </summary>
    Private ApplicationPath As String = System.IO.Directory.GetCurrentDirectory()

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' The text is saved as it stands, with no check that the file exists or is a zip.
        XMLFiles.WriteSingleEntry(ApplicationPath & "\" & main.DBFile, "Title", main.strSelectedMod, "AdditionalAudioFile", txtAddAudFile.Text)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub AddAudioPackage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The first lookup that fails skips all later ones, so those controls keep their designer
        ' text. The stored audio archive is read first, so that OK keeps it.
        Try
            txtAddAudFile.Text = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & main.DBFile, "Title", main.strSelectedMod, "AdditionalAudioFile")
            Me.Text = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & main.SelLngFile, "element", "strAddAudipPackage", "translated")
            OK_Button.Text = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & main.SelLngFile, "element", "cmdOK", "translated")
            Cancel_Button.Text = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & main.SelLngFile, "element", "cmdCancel", "translated")
            ' The mod name follows the translated text after one space.
            lblAudioPackageTxt.Text = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & main.SelLngFile, "element", "strAddAudioPackageText", "translated") & " " & main.strSelectedMod
            cmdBrowseAddAudFile.Text = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & main.SelLngFile, "element", "cmdBrowseModPath", "translated")
        Catch ex As Exception
        End Try
    End Sub

    Private Sub cmdBrowseAddAudFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseAddAudFile.Click
        With OpenFileDialog1
            .FileName = ""
            .InitialDirectory = txtAddAudFile.Text
            .Filter = "*.zip|*.zip"
            .FilterIndex = 1
            ' Restoring the working directory after browsing means a later instance of this dialog
            ' still resolves the database and language files against the same folder.
            .RestoreDirectory = True
            ' Cancelling the file dialog leaves the previous path in the text box.
            If .ShowDialog() = DialogResult.OK Then
                txtAddAudFile.Text = .FileName
            End If
        End With
    End Sub
End Class
