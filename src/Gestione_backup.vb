' Manages the folder named by the cartella_backup setting, which holds one backup per subfolder.
' On load, the subfolders fill the list and every file beneath them is made writable. The open,
' rename and delete buttons act on the selected entry once controllo_selezione confirms there is
' one. The delete-all button removes every listed folder and resets Form1's mod state. Each change
' ends by calling carica_in_lst again, which closes the form once no subfolder remains.
Imports System.IO
Public Class Gestione_backup
    Private Sub Gestione_backup_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        carica_in_lst()
    End Sub

    ''' <summary>
    ''' Rebuilds the list from the immediate subfolder names only, so files lying directly in the
    ''' backup folder are never listed.
    ''' </summary>
    Private Sub carica_in_lst()
        ListBox1.Items.Clear()
        ' Paths elsewhere are built by appending a list name straight onto this setting, so the
        ' setting is expected to end with a path separator.
        Dim Dirinfo As New System.IO.DirectoryInfo(My.Settings.cartella_backup)
        Dim FS As System.IO.DirectoryInfo

        For Each FS In Dirinfo.GetDirectories()
            ListBox1.Items.Add(FS.Name)
        Next
        'rendere modificabile tutti i file dw
        Dim fileEntries As FileInfo() = Dirinfo.GetFiles("*.*", SearchOption.AllDirectories)
        ' Clearing the read-only flag on every file at any depth lets the later DeleteAllContents
        ' calls remove them.
        For Each FS2 In fileEntries
            FS2.IsReadOnly = False
        Next
        ' If there are entries, the first is preselected; otherwise the form closes, which also
        ' ends a refresh triggered by deleting the last backup.
        If ListBox1.Items.Count <> 0 Then
            ListBox1.SelectedItem = ListBox1.Items.Item(0)
        Else
            MsgBox("The backup folder is empty. The form will be closed.", MsgBoxStyle.Information, "No backup folder")
            Me.Close()
        End If

    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        If controllo_selezione() = 1 Then
        Else

            ' Opens the selected backup folder in Windows Explorer.
            System.Diagnostics.Process.Start("explorer.exe", My.Settings.cartella_backup & ListBox1.SelectedItem.ToString)
        End If
    End Sub

    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        If controllo_selezione() = 1 Then
        Else
            Dim mod_name_backup As String = ListBox1.SelectedItem.ToString
            Dim path_backup As String = My.Settings.cartella_backup
            Dim nuovo As String = InputBox("Enter the name that you want to this folder/mod.", "Rename", "Ex: Tractor Fendt 936 Vario")


            ' A name already used by another backup folder is refused; otherwise the folder is
            ' renamed in place, because RenameDirectory takes only the new leaf name, and the list
            ' is refreshed.
            If My.Computer.FileSystem.DirectoryExists(path_backup & nuovo) = True Then
                MsgBox("The name folder is already. Try to enter another name.", MsgBoxStyle.Exclamation, "Directory exsist")
            Else
                My.Computer.FileSystem.RenameDirectory(path_backup & mod_name_backup, nuovo)
                carica_in_lst()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns 1 after warning the user when nothing is selected, and 0 otherwise; callers go ahead
    ''' only on 0.
    ''' </summary>
    Function controllo_selezione()

        Dim val2 As Integer = 0
        Dim buff As String = ListBox1.SelectedItem

        If buff = Nothing Then
            MsgBox("You do select first a mod of the list to continue.", MsgBoxStyle.Exclamation, "Error selection")
            val2 = 1
        Else
            val2 = 0
        End If
        Return val2
    End Function

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        If controllo_selezione() = 1 Then
        Else
            Dim mod_name_backup As String = ListBox1.SelectedItem.ToString
            Dim path_backup As String = My.Settings.cartella_backup
            Dim risposta As MsgBoxResult = MsgBox("Are you sure that you want delete this backup?", MsgBoxStyle.YesNo, "Security")
            If risposta = MsgBoxResult.Yes Then
                ' A folder already gone from disk is skipped silently, and the list is still
                ' refreshed so it matches the disk.
                If My.Computer.FileSystem.DirectoryExists(path_backup & mod_name_backup) = True Then
                    My.Computer.FileSystem.DeleteDirectory(path_backup & mod_name_backup, Microsoft.VisualBasic.FileIO.DeleteDirectoryOption.DeleteAllContents)
                Else

                End If
                carica_in_lst()
            End If
        End If
    End Sub

    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click
        Dim risposta As MsgBoxResult = MsgBox("Are you sure that you want delete all copies of backups?", MsgBoxStyle.YesNo, "Security")
        If risposta = MsgBoxResult.Yes Then
            ' Clears the image location of the main form's picture box before any folder is
            ' removed.
            Form1.store_img.ImageLocation = Nothing
            ' Walks every listed name, not just the selection, deleting each folder that still
            ' exists.
            For index = 0 To ListBox1.Items.Count - 1
                If My.Computer.FileSystem.DirectoryExists(My.Settings.cartella_backup & ListBox1.Items.Item(index).ToString) = True Then
                    My.Computer.FileSystem.DeleteDirectory(My.Settings.cartella_backup & ListBox1.Items.Item(index).ToString, Microsoft.VisualBasic.FileIO.DeleteDirectoryOption.DeleteAllContents)
                Else

                End If
            Next
            MsgBox("I hope you're emptying the backup because the mods are working patched.", MsgBoxStyle.Information, "^^")
            ' Resets the main form's fields and controls to their empty state, with "Waiting . .
            ' ." back in builder, so nothing still refers to the deleted folders.
            With Form1
                .CARTELLA_ESTRATTA = Nothing
                .NOME_FILE_SELEZIONATO = Nothing
                .FILE_modDesc_xml = Nothing
                .FILE_NOMEMOD_xml = Nothing
                .prima = 0
                .dopo = 0
                .images = Nothing
                .lbl_cartella.Text = Nothing
                .lbl_mod_xml.Text = Nothing
                .CheckBox1.Checked = False
                .builder.Items.Clear()
                .builder.Items.Add("Waiting . . .")
                .mostr_nasco_img.Checked = False
                .inserito.Text = Nothing
                .inserito.Visible = False
                .patching.Visible = False
                .mod_selettore.Visible = False
                .store_img.Image = Nothing
                .in_game_txt.Text = Nothing
                .in_game_txt.Visible = False
                .mod_zippata_selezionata = Nothing
                .costruttore_path_nome_mod = Nothing
                .costruttore_path_radice = Nothing
                .cartella_di_destinazione_file_estratti = Nothing
                .PictureBox1.Enabled = False
                .comprimi_ed_invia.Visible = False
                .send_file = Nothing
            End With
            ' With every listed folder deleted, the refresh normally finds none and closes this
            ' form.
            carica_in_lst()
        End If
    End Sub
End Class
