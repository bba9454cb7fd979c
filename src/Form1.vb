' Loads a zipped game mod, extracts it into a temporary folder, and finds its modDesc XML and the
' first XML holding a closing vehicle tag. The user can then rewrite single numeric lines such as
' price or tank capacity, and the folder can be re-zipped on a worker thread. Public fields carry
' paths and line positions between the event handlers. The builder list holds the lines of
' whichever XML was read last, and prima/dopo bracket the line that TROVA found in it. The
' expected order is: pick a zip, pick a vehicle type, pick a property, press modified, click
' PictureBox1 to save, then compress and send.
Imports System.IO
Imports Ionic.Zip
Public Class Form1

    ''' <summary>
    ''' Full path of the chosen zip. zip_fldr_FileOk uses it as the flag that a mod is already
    ''' loaded, and DoSave may delete this file.
    ''' </summary>
    Public mod_zippata_selezionata As String
    Public costruttore_path_radice As String
    ''' <summary>
    ''' Zip file name without extension. It names the extraction folder and, through
    ''' NOME_CARTELLA_MOD, the backup folder and the output zip.
    ''' </summary>
    Public costruttore_path_nome_mod As String
    ''' <summary>
    ''' Extraction target: the temporary-folder setting followed directly by the mod name, so that
    ''' setting must end with a path separator.
    ''' </summary>
    Public cartella_di_destinazione_file_estratti As String
    Public cartella_temporanea As String
    ''' <summary>
    ''' Set only once a modDesc file has been found. store_png and backUp_mod resolve their paths
    ''' against it.
    ''' </summary>
    Public CARTELLA_ESTRATTA As String
    Public NOME_CARTELLA_MOD As String
    Public NOME_FILE_SELEZIONATO As String
    ''' <summary>
    ''' Price edits go to the modDesc file; every other property is written to the vehicle XML in
    ''' FILE_NOMEMOD_xml.
    ''' </summary>
    Public FILE_modDesc_xml As String
    Public FILE_NOMEMOD_xml As String
    ''' <summary>
    ''' prima and dopo are the builder indices of the lines just before and just after TROVA's
    ''' match. SALVA_PATCH keeps everything up to prima and from dopo on, and both are reset to 0
    ''' when the type changes or a mod is reloaded.
    ''' </summary>
    Public prima As Integer = 0
    Public dopo As Integer = 0
    ''' <summary>
    ''' Path of the store picture last picked by store_png.
    ''' </summary>
    Public images As String

    ''' <summary>
    ''' Runs DoSave; a new thread is created for each compress run.
    ''' </summary>
    Private _workerThread As System.Threading.Thread
    ''' <summary>
    ''' This flag and the counters below are reset together in KickoffZipup at the start of each
    ''' run.
    ''' </summary>
    Private _saveCanceled As Boolean
    Private _totalBytesAfterCompress As Int64
    Private _totalBytesBeforeCompress As Int64
    Private _nFilesCompleted As Int32
    Private _progress2MaxFactor As Int32
    Private _entriesToZip As Int32
    ''' <summary>
    ''' Output zip path and its folder with a trailing backslash. comprimi_ed_invia_Click sets both,
    ''' and DoSave reads them after saving.
    ''' </summary>
    Public send_file As String
    Public send_folder As String

#Region "GRAFICA"

    ''' <summary>
    ''' Each hover handler swaps a button caption to a short label and restores the long one on
    ''' leave.
    ''' </summary>
    Private Sub seleziona_mod_zip_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles seleziona_mod_zip.MouseEnter
        seleziona_mod_zip.Text = "MOD.ZIP"
    End Sub

    Private Sub seleziona_mod_zip_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles seleziona_mod_zip.MouseLeave
        seleziona_mod_zip.Text = "Select a MOD.ZIP"
    End Sub

    Private Sub gestisci_backup_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles gestisci_backup.MouseEnter
        gestisci_backup.Text = "GO"
    End Sub

    Private Sub gestisci_backup_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles gestisci_backup.MouseLeave
        gestisci_backup.Text = "Backups management"
    End Sub

    Private Sub comprimi_ed_invia_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles comprimi_ed_invia.MouseEnter
        comprimi_ed_invia.Text = "ZIP AND SEND"
    End Sub

    Private Sub comprimi_ed_invia_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles comprimi_ed_invia.MouseLeave
        comprimi_ed_invia.Text = "Compress and send"
    End Sub

#End Region

#Region "CODICE"

    ''' <summary>
    ''' Detaches the picture box from the image inside the temporary folder, clears read-only flags
    ''' on its files, then deletes the whole folder with its contents, so extracted mods last only
    ''' one session.
    ''' </summary>
    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        store_img.ImageLocation = Nothing
        togli_read()
        My.Computer.FileSystem.DeleteDirectory(My.Settings.cartella_temporanea, FileIO.DeleteDirectoryOption.DeleteAllContents)
    End Sub

    ''' <summary>
    ''' Settings paths are concatenated with file names without a separator, so the backup and
    ''' temporary settings must end with one.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If My.Computer.FileSystem.DirectoryExists(My.Settings.cartella_backup) = False Then
            My.Computer.FileSystem.CreateDirectory(My.Settings.cartella_backup)
        End If

        ' The zip library's DLL is written from the embedded resources into the backup folder only
        ' when it is absent there.
        If My.Computer.FileSystem.FileExists(My.Settings.cartella_backup & "Ionic.Zip.dll") = False Then
            File.WriteAllBytes(My.Settings.cartella_backup & "Ionic.Zip.dll", My.Resources.Ionic_Zip)
            File.SetAttributes(My.Settings.cartella_backup & "Ionic.Zip.dll", FileAttributes.ReadOnly)
            File.SetAttributes(My.Settings.cartella_backup & "Ionic.Zip.dll", FileAttributes.Hidden)
        End If

        If My.Computer.FileSystem.DirectoryExists(My.Settings.cartella_temporanea) = False Then
            My.Computer.FileSystem.CreateDirectory(My.Settings.cartella_temporanea)
        End If

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        ' Polled every second: the type selector appears once a mod is loaded, that is once
        ' autosearch_xml_vehicle has put the extracted folder in lbl_cartella.
        If lbl_cartella.Text <> Nothing Then
            mod_selettore.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' The raw XML line list is shown only while this box is checked. Loading a mod checks it and
    ''' resetting unchecks it.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked = True Then
            builder.Visible = True
        Else
            builder.Visible = False
        End If
    End Sub

    Private Sub mostr_nasco_img_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mostr_nasco_img.CheckedChanged
        If mostr_nasco_img.Checked = True Then
            store_img.Visible = True
        Else
            store_img.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Fills builder from modDesc and picks the store picture. For each line containing "&lt;image
    ''' active=", the text between the first pair of double quotes is a file name relative to the
    ''' extracted folder: &lt;image active="store.png" /&gt; gives spezza(1) = "store.png" and the
    ''' path CARTELLA_ESTRATTA\store.png.
    ''' </summary>
    Private Sub store_png()
        Me.UseWaitCursor = True

        builder.Items.Clear()
        Dim piano_temp As StreamReader

        piano_temp = New StreamReader(FILE_modDesc_xml)
        While piano_temp.Peek() > -1
            builder.Items.Add(piano_temp.ReadLine()) 'Inserisce nel controllo il file aperto
        End While
        piano_temp.Close()

        Dim i As Integer
        For i = 0 To builder.Items.Count - 1
            If builder.Items(i).ToString.Contains("<image active=") Then
                ' The first such line naming a .dds file ends the whole scan. Among the earlier
                ' lines, later matches override earlier ones.
                If builder.Items(i).ToString.Contains(".dds") Then
                    Exit For
                End If
                Dim spezza() As String = Split(builder.Items(i).ToString, ControlChars.Quote)
                Dim nome_immagine As String = spezza(1)

                images = CARTELLA_ESTRATTA & "\" & nome_immagine

                ' The picture is set only when the file really exists.
                If My.Computer.FileSystem.FileExists(images) = True Then
                    store_img.ImageLocation = images
                End If
            End If
        Next i


        Me.UseWaitCursor = False

    End Sub

    ''' <summary>
    ''' Rebuilds the property list for the chosen vehicle type. These labels must match the strings
    ''' in patching_SelectedIndexChanged and PictureBox1_Click exactly, since those handlers
    ''' dispatch on the text. An index outside 0–13, such as -1, leaves the list empty.
    ''' </summary>
    Private Sub mod_selettore_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mod_selettore.SelectedIndexChanged
        patching.Items.Clear()

        patching.Text = "Select what you want edit"

        Select Case mod_selettore.SelectedIndex
            Case 0
                With patching.Items
                    .Add("Price")
                    .Add("Fuel tank")
                    .Add("Fuel consuption")

                End With
            Case 1
                With patching.Items
                    .Add("Price")
                    .Add("Fuel tank")
                    .Add("Fuel consuption")
                    .Add("Grain tank capacity")
                    .Add("Unload grain tank (speed pc/sec)")
                End With
            Case 2
                With patching.Items
                    .Add("Price")
                    .Add("Fuel tank")
                    .Add("Fuel consuption")
                End With
            Case 3
                With patching.Items
                    .Add("Price")
                    .Add("Load capacity")
                End With
            Case 4
                patching.Items.Add("Price")
            Case 5
                patching.Items.Add("Price")
            Case 6
                patching.Items.Add("Price")
            Case 7
                With patching.Items
                    .Add("Price")
                    .Add("Seeder tank capacity")
                    .Add("Load (speed pc/sec)")
                End With
            Case 8
                With patching.Items
                    .Add("Price")
                    .Add("Fertilizer tank capacity")
                    .Add("Load (speed pc/sec)")
                End With
            Case 9
                With patching.Items
                    .Add("Price")
                    .Add("Fuel tank")
                    .Add("Fuel consuption")
                    .Add("Fertilizer tank capacity")
                    .Add("Load (speed pc/sec)")
                End With
            Case 10
                With patching.Items
                    .Add("Price")
                    .Add("Manure tank capacity")
                End With
            Case 11
                With patching.Items
                    .Add("Price")
                    .Add("Manure tank capacity")
                End With
            Case 12
                patching.Items.Add("Price")
            Case 13
                patching.Items.Add("Price")
        End Select

        ' Clearing the shown value and prima/dopo stops a save from reusing a line position found
        ' under the previous type.
        in_game_txt.Text = Nothing
        inserito.Text = Nothing
        prima = 0
        dopo = 0
        patching.Visible = True
        modified.Visible = True
        in_game_txt.Visible = True

    End Sub

    ''' <summary>
    ''' Loads the file that owns the chosen property into builder, then TROVA selects the first line
    ''' containing the opening tag and stores prima/dopo. Price is read from modDesc and everything
    ''' else from the vehicle XML. Four labels share "&lt;capacity&gt;", so all of them hit the
    ''' first capacity line of that file.
    ''' </summary>
    Private Sub patching_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles patching.SelectedIndexChanged

        With patching
            If .SelectedItem = "Price" Then
                Call MOD_DESC_NEL_BUILDER()
                in_game_txt.Text = TROVA("<price>")
            ElseIf .SelectedItem = "Fuel tank" Then
                Call NOME_MOD_XML_NEL_BUILDER()
                in_game_txt.Text = TROVA("<fuelCapacity>")
            ElseIf .SelectedItem = "Fuel consuption" Then
                Call NOME_MOD_XML_NEL_BUILDER()
                in_game_txt.Text = TROVA("<fuelUsage>")
            ElseIf .SelectedItem = "Grain tank capacity" Then
                Call NOME_MOD_XML_NEL_BUILDER()
                in_game_txt.Text = TROVA("<grainTankCapacity>")
            ElseIf .SelectedItem = "Unload grain tank (speed pc/sec)" Then
                Call NOME_MOD_XML_NEL_BUILDER()
                in_game_txt.Text = TROVA("<grainTankUnloadingCapacity>")
            ElseIf .SelectedItem = "Load capacity" Then
                Call NOME_MOD_XML_NEL_BUILDER()
                in_game_txt.Text = TROVA("<capacity>")
            ElseIf .SelectedItem = "Seeder tank capacity" Then
                Call NOME_MOD_XML_NEL_BUILDER()
                in_game_txt.Text = TROVA("<capacity>")
            ElseIf .SelectedItem = "Load (speed pc/sec)" Then
                Call NOME_MOD_XML_NEL_BUILDER()
                in_game_txt.Text = TROVA("<fillLitersPerSecond>")
            ElseIf .SelectedItem = "Manure tank capacity" Then
                Call NOME_MOD_XML_NEL_BUILDER()
                in_game_txt.Text = TROVA("<capacity>")
            ElseIf .SelectedItem = "Fertilizer tank capacity" Then
                Call NOME_MOD_XML_NEL_BUILDER()
                in_game_txt.Text = TROVA("<capacity>")
            End If

        End With

        ' Editing stays locked until modified_Click confirms that the search found a line.
        inserito.Text = Nothing
        inserito.Visible = False
        PictureBox1.Enabled = False
    End Sub

    'Comanda e carica in builder il contenuto degli xml
    Private Sub MOD_DESC_NEL_BUILDER()


        builder.Items.Clear() 'Rimuove dalla lista il LABEL WAITING

        Dim piano_temp As StreamReader


        piano_temp = New StreamReader(FILE_modDesc_xml)
        While piano_temp.Peek() > -1
            builder.Items.Add(piano_temp.ReadLine()) 'Inserisce nel controllo il file aperto
        End While
        piano_temp.Close()

    End Sub
    ''' <summary>
    ''' Same as MOD_DESC_NEL_BUILDER, but for the vehicle XML found by autosearch_xml_vehicle.
    ''' </summary>
    Private Sub NOME_MOD_XML_NEL_BUILDER()
        builder.Items.Clear() 'Rimuove dalla lista il LABEL WAITING

        Dim piano_temp As StreamReader


        piano_temp = New StreamReader(FILE_NOMEMOD_xml)
        While piano_temp.Peek() > -1
            builder.Items.Add(piano_temp.ReadLine()) 'Inserisce nel controllo il file aperto
        End While
        piano_temp.Close()

    End Sub
    ''' <summary>
    ''' Scans builder top-down, selects the first line containing COSA_CERCHI and returns that
    ''' line's full text. A match at index 5 gives prima = 4 and dopo = 6; a match at index 0 gives
    ''' prima = -1, so SALVA_PATCH writes no lines before the new one.
    ''' </summary>
    Public Function TROVA(ByVal COSA_CERCHI As String)
        For i = 0 To builder.Items.Count - 1
            If builder.Items(i).ToString.Contains(COSA_CERCHI) Then
                builder.SelectedIndex = i

                prima = i - 1
                dopo = i + 1

                TROVA = builder.Items(i).ToString
                Exit For

            End If
        Next
        ' With no match, the result is Nothing, so callers leave in_game_txt empty, and prima/dopo
        ' keep their previous values.
        If TROVA Is Nothing Then
            MsgBox("The search isn't successful." & vbCr & "You probably have chosen a wrong type for this mod.", MsgBoxStyle.Exclamation, "Error search")
        End If
    End Function

#End Region

#Region "AZIONI"

    ''' <summary>
    ''' Gate before editing: a property must be chosen and its line found. Only then are the input
    ''' box and the save picture enabled.
    ''' </summary>
    Private Sub modified_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles modified.Click
        If patching.SelectedItem <> Nothing Then
            If in_game_txt.Text = Nothing Then
                MsgBox("The search isn't successful." & vbCr & "You probably have chosen a wrong type for this mod.", MsgBoxStyle.Exclamation, "Error search")
                Exit Sub
            End If

            inserito.Visible = True
            PictureBox1.Enabled = True
        Else
            MsgBox("Select what you want edit.", MsgBoxStyle.Exclamation, "Patching mode not selected")
        End If
    End Sub

    ''' <summary>
    ''' Returns the form to its start state; the same block runs in zip_fldr_FileOk, so a field
    ''' reset in one should be reset in the other. Extracted files stay on disk until FormClosing
    ''' removes them.
    ''' </summary>
    Private Sub resetta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles resetta.Click
        CARTELLA_ESTRATTA = Nothing

        NOME_FILE_SELEZIONATO = Nothing

        FILE_modDesc_xml = Nothing
        FILE_NOMEMOD_xml = Nothing
        prima = 0
        dopo = 0
        images = Nothing
        lbl_cartella.Text = Nothing
        lbl_mod_xml.Text = Nothing

        CheckBox1.Checked = False
        builder.Items.Clear()
        builder.Items.Add("Waiting . . .")

        mostr_nasco_img.Checked = False

        inserito.Text = Nothing
        inserito.Visible = False
        patching.Visible = False
        mod_selettore.Visible = False
        store_img.Image = Nothing
        in_game_txt.Text = Nothing
        in_game_txt.Visible = False

        mod_zippata_selezionata = Nothing
        costruttore_path_nome_mod = Nothing
        costruttore_path_radice = Nothing
        cartella_di_destinazione_file_estratti = Nothing

        PictureBox1.Enabled = False
        comprimi_ed_invia.Visible = False

        send_file = Nothing

    End Sub

    ''' <summary>
    ''' Every tick flips the colours, so the labels blink.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick

        If Label1.ForeColor = Color.Red Then
            Label1.ForeColor = Color.Yellow
            lbl_cartella.ForeColor = Color.Red
            lbl_mod_xml.ForeColor = Color.Red
        Else
            Label1.ForeColor = Color.Red
            lbl_cartella.ForeColor = Color.Black
            lbl_mod_xml.ForeColor = Color.Black
        End If


    End Sub

    Private Sub inserito_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles inserito.KeyPress
        With e
            ' Only digits and "." pass; setting KeyChar to ControlChars.NullChar drops the keystroke.
            If .KeyChar = "1" Or .KeyChar = "2" Or .KeyChar = "3" Or .KeyChar = "4" Or .KeyChar = "5" Or .KeyChar = "6" _
                Or .KeyChar = "7" Or .KeyChar = "8" Or .KeyChar = "9" Or .KeyChar = "0" Or .KeyChar = "." Then
            Else
                .KeyChar = ControlChars.NullChar
            End If

            ' Once the text holds a dot, any further dot is dropped, allowing at most one decimal
            ' point.
            If inserito.Text.Contains(".") Then
                If .KeyChar = "." Then
                    .KeyChar = ControlChars.NullChar
                End If
            End If
        End With

    End Sub

    'Sostituisce la riga che corrisponde al prezzo del trattore e salva il file XML
    Public Function SALVA_PATCH(ByVal file_path As String, ByVal rigo_prima As Integer, ByVal rigo_dopo As Integer, ByVal prima_tag As String, _
                                ByVal dopo_tag As String)

        Dim risposta As String

        ' Empty input returns an error message without touching the file.
        If inserito.Text = Nothing Then
            risposta = "The entered value isn't valid. Enter an other value."
            Return risposta
        End If

        Dim piano_temp As StreamWriter
        piano_temp = New StreamWriter(file_path)

        Dim i As Integer
        Dim n As Integer
        For i = 0 To rigo_prima
            piano_temp.WriteLine(builder.Items(i).ToString)
        Next i
        piano_temp.WriteLine(vbTab & prima_tag & inserito.Text & dopo_tag)
        For n = rigo_dopo To builder.Items.Count - 1
            piano_temp.WriteLine(builder.Items(n).ToString)
        Next n

        piano_temp.Close()

        risposta = "Write the XML file was successful."
        Return risposta

    End Function

    ''' <summary>
    ''' Offers to copy the extracted folder into the backup folder under the mod name. It runs right
    ''' after extraction, so the copy holds unedited content. An existing backup with that name is
    ''' never overwritten; the user is told instead.
    ''' </summary>
    Private Sub backUp_mod()

        Dim risposta As MsgBoxResult
        risposta = MsgBox("Do you want create a backup copy of mod original folder?", MsgBoxStyle.YesNo, "Backup")

        If risposta = MsgBoxResult.Yes Then

            If Not My.Computer.FileSystem.DirectoryExists(My.Settings.cartella_backup & NOME_CARTELLA_MOD) Then
                Me.UseWaitCursor = True

                My.Computer.FileSystem.CopyDirectory(CARTELLA_ESTRATTA, My.Settings.cartella_backup & NOME_CARTELLA_MOD, False)

                Me.UseWaitCursor = False
            Else
                MsgBox("There is already a folder with the name " & costruttore_path_nome_mod & ".", MsgBoxStyle.Exclamation, "Backup abort")
            End If

        End If

    End Sub

    ''' <summary>
    ''' Opens the backup management form.
    ''' </summary>
    Private Sub gestisci_backup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles gestisci_backup.Click

        Gestione_backup.Show()

    End Sub

#End Region

#Region "LOAD ZIP"

    ''' <summary>
    ''' Only opens the dialog. Loading happens in zip_fldr_FileOk, which runs only when the user
    ''' confirms a file.
    ''' </summary>
    Private Sub seleziona_mod_zip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles seleziona_mod_zip.Click

        zip_fldr.ShowDialog()


    End Sub
    Private Sub zip_fldr_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles zip_fldr.FileOk

        ' If a mod is already loaded, the same reset as resetta_Click runs first.
        If mod_zippata_selezionata <> Nothing Then
            CARTELLA_ESTRATTA = Nothing

            NOME_FILE_SELEZIONATO = Nothing

            FILE_modDesc_xml = Nothing
            FILE_NOMEMOD_xml = Nothing
            prima = 0
            dopo = 0
            images = Nothing
            lbl_cartella.Text = Nothing
            lbl_mod_xml.Text = Nothing

            CheckBox1.Checked = False
            builder.Items.Clear()
            builder.Items.Add("Waiting . . .")

            mostr_nasco_img.Checked = False

            inserito.Text = Nothing
            inserito.Visible = False
            patching.Visible = False
            mod_selettore.Visible = False
            store_img.Image = Nothing
            in_game_txt.Text = Nothing
            in_game_txt.Visible = False

            mod_zippata_selezionata = Nothing
            costruttore_path_nome_mod = Nothing
            costruttore_path_radice = Nothing
            cartella_di_destinazione_file_estratti = Nothing

            PictureBox1.Enabled = False
            comprimi_ed_invia.Visible = False

            send_file = Nothing

        End If

        ' Example: C:\Mods\Tractor.zip gives radice C:\Mods, nome Tractor, and an extraction
        ' folder of the temporary setting plus "Tractor".
        mod_zippata_selezionata = Path.GetFullPath(zip_fldr.FileName)
        costruttore_path_radice = Path.GetDirectoryName(zip_fldr.FileName)
        costruttore_path_nome_mod = Path.GetFileNameWithoutExtension(zip_fldr.FileName)

        cartella_di_destinazione_file_estratti = My.Settings.cartella_temporanea & costruttore_path_nome_mod

        My.Computer.FileSystem.CreateDirectory(cartella_di_destinazione_file_estratti)

        Using zip1 As ZipFile = ZipFile.Read(mod_zippata_selezionata)

            'Copia file zip dentro una cartella
            With Scompatta
                .Show()
                ' The bar advances one step per entry, extracted or skipped, so it ends exactly at
                ' Maximum.
                .ProgressBar1.Maximum = zip1.Entries.Count
            End With

            For Each e2 As ZipEntry In zip1

                ' Entries resolving outside the extraction folder are skipped. The rest overwrite
                ' files left by an earlier extraction of a mod with the same name.
                If VoceDentroCartella(cartella_di_destinazione_file_estratti, e2.FileName) Then
                    e2.Extract(cartella_di_destinazione_file_estratti, ExtractExistingFileAction.OverwriteSilently)
                End If
                Scompatta.ProgressBar1.Value += 1

            Next

            Scompatta.Close()
            ' Reset after closing, so the next load starts from zero.
            Scompatta.ProgressBar1.Value = 0

        End Using

        Me.UseWaitCursor = True

        ' Attributes are cleared before the search, so later rewrites of the XMLs and the deletion
        ' at close don't meet read-only or hidden files.
        Call togli_read()
        Call togli_nascosto()

        Call autosearch_xml_vehicle()

        ' Checking both boxes shows the list and the picture, which store_png then fills from
        ' modDesc.
        CheckBox1.Checked = True
        mostr_nasco_img.Checked = True
        Call store_png()

        backUp_mod()


    End Sub

    ''' <summary>
    ''' True only when the entry's resolved path lies inside the base folder. The base gets exactly
    ''' one trailing separator, so C:\tmp\Tractor rejects C:\tmp\Tractor2\a.xml. "..\a.xml" resolves
    ''' to C:\tmp\a.xml, which doesn't start with C:\tmp\Tractor\ and is rejected. Case is ignored,
    ''' as in Windows paths.
    ''' </summary>
    Private Shared Function VoceDentroCartella(ByVal cartella_base As String, ByVal nome_voce As String) As Boolean
        Dim radice As String = Path.GetFullPath(cartella_base).TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
        Dim destinazione As String = Path.GetFullPath(Path.Combine(radice, nome_voce))
        Return destinazione.StartsWith(radice, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Makes two passes over every XML under the extraction folder, in the order GetFiles returns
    ''' them.
    ''' </summary>
    Private Sub autosearch_xml_vehicle()
        Me.UseWaitCursor = True

        Dim identificato As Boolean = False 'se trova il file da modificare diventa TRUE

        Dim rootPath As String = cartella_di_destinazione_file_estratti
        Dim di As IO.DirectoryInfo = New IO.DirectoryInfo(rootPath)

        Dim arr_files() As IO.FileInfo

        Dim fi As IO.FileInfo

        Dim mod_xml As String
        Dim piano_temp As StreamReader

        ' First pass: the first file with a line containing "</vehicle>" becomes the vehicle XML.
        ' Exit For leaves the For Each, not just the line loop, so no later file is read.
        ' identificato is reset after each non-matching line and ends True only through that exit.
        arr_files = di.GetFiles("*.xml", IO.SearchOption.AllDirectories)
        For Each fi In arr_files

            mod_xml = fi.FullName
            piano_temp = New StreamReader(mod_xml)
            Do While piano_temp.Peek() > -1

                If piano_temp.ReadLine().Contains("</vehicle>") Then
                    FILE_NOMEMOD_xml = mod_xml
                    lbl_mod_xml.Text = mod_xml
                    identificato = True
                    piano_temp.Close()
                    Exit For
                End If

                identificato = False
            Loop

            piano_temp.Close()
        Next

        ' A missing vehicle XML is only a warning, since price edits in modDesc still work.
        If identificato = False Then
            MsgBox("Can not find file NOMEMOD.xml" & vbCr & "The vehicle type was not stated in any xml file." & vbCr & "You can change only the price of this mod.", MsgBoxStyle.Exclamation, "Search not found")
        End If
        identificato = False

        ' Second pass: the first XML whose full path contains "modDesc", matched case-sensitively,
        ' and folder names count too. This pass sets lbl_cartella, which Timer1 watches to reveal
        ' the type selector.
        For Each fi In di.GetFiles("*.xml", IO.SearchOption.AllDirectories)
            If fi.FullName.Contains("modDesc") Then
                FILE_modDesc_xml = fi.FullName
                lbl_cartella.Text = cartella_di_destinazione_file_estratti
                CARTELLA_ESTRATTA = cartella_di_destinazione_file_estratti

                NOME_CARTELLA_MOD = costruttore_path_nome_mod

                identificato = True
                Exit For
            End If
            identificato = False
        Next

        ' Without modDesc, End stops the whole program after the message.
        If identificato = False Then
            MsgBox("Unable to change this mod." & vbCr & "ModDesc.xml missing files.", MsgBoxStyle.Critical, "IT ISN'T A MOD OF LS 2011")
            End
        End If

        Me.UseWaitCursor = False
    End Sub

    ''' <summary>
    ''' Clears read-only on every file in the whole temporary folder, including mods extracted
    ''' earlier in the session.
    ''' </summary>
    Private Sub togli_read()
        Me.UseWaitCursor = True

        Dim rootPath As String = My.Settings.cartella_temporanea
        Dim di As IO.DirectoryInfo = New IO.DirectoryInfo(rootPath)

        Dim fi As IO.FileInfo

        For Each fi In di.GetFiles("*.*", IO.SearchOption.AllDirectories)
            fi.IsReadOnly = False
        Next

    End Sub

    ''' <summary>
    ''' Removes an attribute.
    ''' </summary>
    ''' <param name="attributes">The attributes.</param>
    ''' <param name="attributesToRemove">The attributes to remove.</param>
    ''' <returns></returns>
    Shared Function RemoveAttribute(ByVal attributes As FileAttributes, ByVal attributesToRemove As FileAttributes) As FileAttributes
        ' Clears the given bits and keeps the rest: ReadOnly|Hidden (3) minus Hidden (2) gives
        ' ReadOnly (1).
        Return attributes And Not attributesToRemove
    End Function
    ''' <summary>
    ''' Removes the Hide attribute from all files.
    ''' </summary>
    Shared Sub togli_nascosto()
        Dim rootPath As String = My.Settings.cartella_temporanea
        Dim di As New IO.DirectoryInfo(rootPath)

        For Each fi As IO.FileInfo In di.GetFiles("*.*", IO.SearchOption.AllDirectories)
            Dim fileName As String = fi.FullName
            Dim attributes As FileAttributes = File.GetAttributes(fileName)

            ' Only files with Hidden set are rewritten, and their other attributes are kept.
            If (attributes And FileAttributes.Hidden) = FileAttributes.Hidden Then
                attributes = RemoveAttribute(attributes, FileAttributes.Hidden)
                File.SetAttributes(fileName, attributes)
            Else

            End If
        Next
    End Sub

    Private Sub comprimi_ed_invia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comprimi_ed_invia.Click

        If send_me_a_zip_files.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Example: folder C:\Mods and mod Tractor give C:\Mods\Tractor_BY_LS_2011_v3.zip;
            ' send_folder keeps the folder with a trailing backslash for the rename check.
            send_file = System.IO.Path.GetFullPath(send_me_a_zip_files.SelectedPath) & "\" & NOME_CARTELLA_MOD & "_BY_LS_2011_v3.zip"
            send_folder = System.IO.Path.GetFullPath(send_me_a_zip_files.SelectedPath) & "\"
        Else
            MsgBox("Impossibile creare il file zip senza una destinazione.", MsgBoxStyle.Exclamation, "Folder don't select")
            Exit Sub
        End If

        KickoffZipup()

    End Sub
    ''' <summary>
    ''' Resets the per-run counters and hands the zip path and source folder to DoSave on a new
    ''' thread, so the form keeps handling events while the zip is written. The source is the
    ''' extraction folder, with any edits SALVA_PATCH saved.
    ''' </summary>
    Private Sub KickoffZipup()

        _saveCanceled = False

        _nFilesCompleted = 0
        _totalBytesAfterCompress = 0
        _totalBytesBeforeCompress = 0

        Dim options As New WorkerOptions
        options.ZipName = send_file
        options.Folder = cartella_di_destinazione_file_estratti

        _workerThread = New System.Threading.Thread(New System.Threading.ParameterizedThreadStart(AddressOf Me.DoSave))
        _workerThread.Name = "Zip Saver thread"
        _workerThread.Start(options)
    End Sub


    Private Sub DoSave(ByVal p As Object)
        ' DoSave runs on the worker thread, so the form's cursor is set on its own thread.
        Me.Invoke(New MethodInvoker(Sub() Me.UseWaitCursor = True))
        Dim options As WorkerOptions = TryCast(p, WorkerOptions)
        Try

            Using zip As ZipFile = New ZipFile

                ' AddDirectory places the folder's contents at the archive root rather than under
                ' a folder named after the mod.
                zip.AddDirectory(options.Folder)
                zip.Save(options.ZipName)
            End Using

        Catch exc1 As Exception

            MessageBox.Show(String.Format("Exception while zipping: {0}", exc1.Message))
            ' No new zip exists, so the original mod is neither offered for deletion nor renamed.
            Exit Sub
        Finally
            Me.Invoke(New MethodInvoker(Sub() Me.UseWaitCursor = False))
        End Try

        Dim RISPOSTA As MsgBoxResult
        RISPOSTA = MsgBox("This is the path of new mod: " & vbCr & send_file & vbCr & vbCr & "Do you want deleta the ORIGINAL MOD?", MsgBoxStyle.YesNo, "Delete orinal mod?")

        ' Deleting the original zip is offered only once the new zip is saved. If the file is
        ' already gone, nothing happens.
        If RISPOSTA = MsgBoxResult.Yes Then
            If My.Computer.FileSystem.FileExists(mod_zippata_selezionata) Then
                My.Computer.FileSystem.DeleteFile(mod_zippata_selezionata)
                MsgBox("The original mod was delete with successful.", MsgBoxStyle.Information, "No copy mod in game ;)")
            End If
        End If


        Dim RISPOSTA2 As MsgBoxResult
        RISPOSTA2 = MsgBox("Do you want rename the new mod created?" & vbCr & "(The current name is " & NOME_CARTELLA_MOD & "_BY_LS_2011_v3)", MsgBoxStyle.YesNo, "Rename new mod?")
        If RISPOSTA2 = MsgBoxResult.Yes Then
            Dim mod_name As String = InputBox("This is the current name of new mod created:" & vbCr & NOME_CARTELLA_MOD & "_BY_LS_2011_v3" & vbCr & "Enter the name you want to assign without spaces.", "Renaming. . .", "Es:Fendt_tractor")

            With mod_name
                ' Rejects empty names (also what InputBox gives on Cancel), spaces, backspace,
                ' tab, '?' and '.', so only a bare name is taken and ".zip" is appended.
                If Not (.Length = 0 Or .Contains(" ") Or .Contains(vbBack) Or .Contains(vbTab) Or .Contains("?") Or .Contains(".")) Then

                    If Not My.Computer.FileSystem.FileExists(send_folder & mod_name & ".zip") Then
                        ' RenameFile takes a bare name, so the file stays in send_folder, which is
                        ' why the existence check prefixes that folder.
                        My.Computer.FileSystem.RenameFile(send_file, mod_name & ".zip")
                        MsgBox("The new mod was been renamed.", MsgBoxStyle.Information, "Successful")
                    Else
                        MsgBox("The name entered is already. The rename function will be aborted.", MsgBoxStyle.Exclamation, "File exist")
                        Exit Sub
                    End If


                Else
                    MsgBox("The name syntax is not correct." & vbCr & "You don't enter any spaces or special characters." & vbCr & vbCr _
                           & "Proceed to manually rename the file located in" & vbCr & send_file, MsgBoxStyle.Exclamation, "Not successful")


                End If
            End With
        End If

    End Sub

#End Region
#Region "PATCHING"
    ''' <summary>
    ''' Saves the typed value into the line TROVA found, reloads builder from disk and reruns TROVA.
    ''' The list, prima/dopo and the shown value then match the written file, so a second save
    ''' targets fresh positions. Each branch pairs a file with the same tags used in
    ''' patching_SelectedIndexChanged.
    ''' </summary>
    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        With patching
            If .SelectedItem = "Price" Then
                Dim Esito_saving_patch As String

                Esito_saving_patch = SALVA_PATCH(FILE_modDesc_xml, prima, dopo, "<price>", "</price>")
                Call MOD_DESC_NEL_BUILDER()
                in_game_txt.Text = TROVA("<price>")

                MsgBox(Esito_saving_patch, MsgBoxStyle.Information, "Patcher")

            ElseIf .SelectedItem = "Fuel tank" Then
                Dim Esito_saving_patch As String

                Esito_saving_patch = SALVA_PATCH(FILE_NOMEMOD_xml, prima, dopo, "<fuelCapacity>", "</fuelCapacity>")
                Call NOME_MOD_XML_NEL_BUILDER()
                in_game_txt.Text = TROVA("<fuelCapacity>")

                MsgBox(Esito_saving_patch, MsgBoxStyle.Information, "Patcher")

            ElseIf .SelectedItem = "Fuel consuption" Then
                Dim Esito_saving_patch As String

                Esito_saving_patch = SALVA_PATCH(FILE_NOMEMOD_xml, prima, dopo, "<fuelUsage>", "</fuelUsage>")
                Call NOME_MOD_XML_NEL_BUILDER()
                in_game_txt.Text = TROVA("<fuelUsage>")

                MsgBox(Esito_saving_patch, MsgBoxStyle.Information, "Patcher")

            ElseIf .SelectedItem = "Grain tank capacity" Then
                Dim Esito_saving_patch As String

                Esito_saving_patch = SALVA_PATCH(FILE_NOMEMOD_xml, prima, dopo, "<grainTankCapacity>", "</grainTankCapacity>")
                Call NOME_MOD_XML_NEL_BUILDER()
                in_game_txt.Text = TROVA("<grainTankCapacity>")

                MsgBox(Esito_saving_patch, MsgBoxStyle.Information, "Patcher")

            ElseIf .SelectedItem = "Unload grain tank (speed pc/sec)" Then
                Dim Esito_saving_patch As String

                Esito_saving_patch = SALVA_PATCH(FILE_NOMEMOD_xml, prima, dopo, "<grainTankUnloadingCapacity>", "</grainTankUnloadingCapacity>")
                Call NOME_MOD_XML_NEL_BUILDER()
                in_game_txt.Text = TROVA("<grainTankUnloadingCapacity>")

                MsgBox(Esito_saving_patch, MsgBoxStyle.Information, "Patcher")

            ' These four labels share one tag, so they all rewrite the first capacity line.
            ElseIf .SelectedItem = "Load capacity" Or .SelectedItem = "Seeder tank capacity" Or .SelectedItem = "Manure tank capacity" _
                Or .SelectedItem = "Fertilizer tank capacity" Then
                Dim Esito_saving_patch As String

                Esito_saving_patch = SALVA_PATCH(FILE_NOMEMOD_xml, prima, dopo, "<capacity>", "</capacity>")
                Call NOME_MOD_XML_NEL_BUILDER()
                in_game_txt.Text = TROVA("<capacity>")

                MsgBox(Esito_saving_patch, MsgBoxStyle.Information, "Patcher")

            ElseIf .SelectedItem = "Load (speed pc/sec)" Then
                Dim Esito_saving_patch As String

                Esito_saving_patch = SALVA_PATCH(FILE_NOMEMOD_xml, prima, dopo, "<fillLitersPerSecond>", "</fillLitersPerSecond>")
                Call NOME_MOD_XML_NEL_BUILDER()
                in_game_txt.Text = TROVA("<fillLitersPerSecond>")

                MsgBox(Esito_saving_patch, MsgBoxStyle.Information, "Patcher")

            End If
        End With

        ' After a save, the input is hidden and the compress button appears, so compressing is
        ' offered only after at least one save.
        PictureBox1.Enabled = True

        inserito.Text = Nothing
        inserito.Visible = False
        comprimi_ed_invia.Visible = True

    End Sub

#End Region

#Region "Nested types"

    ''' <summary>
    ''' Delegate signatures for a click handler and for a DotNetZip save-progress callback.
    ''' </summary>
    Private Delegate Sub ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs)

    Private Delegate Sub SaveEntryProgress(ByVal e As SaveProgressEventArgs)

#End Region

End Class
