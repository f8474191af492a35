''' <summary>
''' Lets the user edit the title and author of the mod named by main.strSelectedMod in the XML
''' database. On load it fills both boxes from that entry and sets captions from the selected
''' language file. OK writes both fields back and moves the mod's save archive to the new name in
''' the folder of the game it belongs to. It rewrites the state file when the mod is active, then
''' calls main.Restart.
''' </summary>
Public Class RenameTitleAuthor

    ''' <summary>
    ''' Taken from the working directory when the form is created, so every database and language
    ''' path depends on where the program was started from.
    ''' </summary>
    Dim ApplicationPath As String = IO.Directory.GetCurrentDirectory ' Get Application Path
    
    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Read before any write, because the Game number decides which folder's archive is moved;
        ' CInt throws if the stored value is not numeric.
        Dim iGame As Integer = CInt(XMLFiles.ReadSingleEntry(ApplicationPath & "\" & main.DBFile, "Title", main.strSelectedMod, "Game"))
        Dim strGamePath As String = Nothing

        XMLFiles.WriteSingleEntry(ApplicationPath & "\" & main.DBFile, "Title", main.strSelectedMod, "Autor", txtAuthor.Text)
        XMLFiles.WriteSingleEntry(ApplicationPath & "\" & main.DBFile, "Title", main.strSelectedMod, "Title", txtName.Text)

        ' Runs after both writes, which still look up the entry by the old name in
        ' main.strSelectedMod.
        XMLFiles.AlterAttribute(ApplicationPath & "\" & main.DBFile, "Title", main.strSelectedMod, "Title", txtName.Text)

        Select Case iGame
            Case 1
                Try
                    ' Renaming mod "Foo" to "Bar" moves allsaves\Foo.zip to allsaves\Bar.zip; any
                    ' failure, such as a missing source or an existing target, is ignored.
                    IO.File.Move(main.cfgTR1Path & "\allsaves\" & main.strSelectedMod & ".zip", main.cfgTR1Path & "\allsaves\" & txtName.Text & ".zip")
                Catch ex As Exception
                End Try
                strGamePath = main.cfgTR1Path
            Case 2
                Try
                    IO.File.Move(main.cfgTR2Path & "\allsaves\" & main.strSelectedMod & ".zip", main.cfgTR2Path & "\allsaves\" & txtName.Text & ".zip")
                Catch ex As Exception
                End Try
                strGamePath = main.cfgTR2Path
            Case 3
                Try
                    IO.File.Move(main.cfgTR3Path & "\allsaves\" & main.strSelectedMod & ".zip", main.cfgTR3Path & "\allsaves\" & txtName.Text & ".zip")
                Catch ex As Exception
                End Try
                strGamePath = main.cfgTR3Path
            Case 4
                Try
                    ' Game 4 archives may carry a "p_" prefix, so a failed plain move retries with
                    ' p_Foo.zip to p_Bar.zip.
                    IO.File.Move(main.cfgTR4Path & "\allsaves\" & main.strSelectedMod & ".zip", main.cfgTR4Path & "\allsaves\" & txtName.Text & ".zip")
                Catch ex As Exception
                    Try
                        IO.File.Move(main.cfgTR4Path & "\allsaves\p_" & main.strSelectedMod & ".zip", main.cfgTR4Path & "\allsaves\p_" & txtName.Text & ".zip")
                    Catch
                    End Try
                End Try
                strGamePath = main.cfgTR4Path
            Case 5
                Try
                    IO.File.Move(main.cfgTR5Path & "\allsaves\" & main.strSelectedMod & ".zip", main.cfgTR5Path & "\allsaves\" & txtName.Text & ".zip")
                Catch ex As Exception
                End Try
                strGamePath = main.cfgTR5Path
        End Select

        ' This matches the mod being active for any game. strGamePath stays Nothing when Game is
        ' outside 1 to 5.
        If main.mstateTR1 = main.strSelectedMod Or main.mstateTR2 = main.strSelectedMod Or main.mstateTR3 = main.strSelectedMod Or main.mstateTR4 = main.strSelectedMod Or main.mstateTR5 = main.strSelectedMod Then
            ' Records the new title as the state in the game folder, so the active mod stays
            ' matched under its new name.
            XMLFiles.WriteSingleEntry(strGamePath & "\" & main.StateFile, "Application", main.ApplicationName, "State", txtName.Text)
        End If

        ' Reloads the main window's data before this dialog closes.
        main.Restart(sender.ToString, System.EventArgs.Empty)

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub RenameTitleAuthor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' On any read failure the dialog still opens, keeping whatever text was already set. Title
        ' and author are read first, so that OK keeps them.
        Try
            txtName.Text = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & main.DBFile, "Title", main.strSelectedMod, "Title")
            txtAuthor.Text = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & main.DBFile, "Title", main.strSelectedMod, "Autor")

            ' Captions come from the selected language file by element key, so a missing key stops
            ' the later captions from loading.
            Me.Text = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & main.SelLngFile, "element", "strRenameTitleAuthor", "translated")

            OK_Button.Text = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & main.SelLngFile, "element", "cmdOK", "translated")
            Cancel_Button.Text = XMLFiles.ReadSingleEntry(ApplicationPath & "\" & main.SelLngFile, "element", "cmdCancel", "translated")
        Catch ex As Exception

        End Try
    End Sub
End Class
