''' <summary>
''' Tests of the main form Form1, driven as a user would drive it. LoadMod raises the zip dialog's
''' FileOk, Choose sets the mod type and field lists, SaveValue edits and saves a value, and buttons
''' are clicked while Answered replies to each dialog and returns the captions met. Each test starts
''' from Fresh on its own temporary root, so the work and backup folders and the My.Forms default
''' instances never carry over. The checks read files back from disk and look at the form's public
''' fields and controls.
''' </summary>
Public Class MainWindowTests
    Private ReadOnly root As String = NewRoot()

    <Fact>
    Public Sub Start_OpensForm1AndPreparesTheFolders()
        Fresh(root)
        Dim shown, workFolder As Boolean, library() As Byte = Nothing
        ' Application.Run blocks until the main form closes, so a Forms timer on this thread
        ' inspects the started program from inside its message loop and then closes Form1 to let
        ' Run return.
        Dim look As New Timer With {.Interval = 300, .Enabled = True}
        AddHandler look.Tick, Sub()
                                  look.Stop()
                                  Try
                                      shown = App.My.MyProject.Forms.Form1.Visible
                                      workFolder = Directory.Exists(root & "work")
                                      ' Startup should have copied the Ionic.Zip library into the
                                      ' backup folder; below it is compared byte for byte with the
                                      ' loaded assembly.
                                      library = File.ReadAllBytes(root & "backup/Ionic.Zip.dll")
                                  Catch missing As IOException
                                      ' library stays Nothing and the test fails below, not in the message loop.
                                  Finally
                                      ' Closing in Finally lets Run return whether or not the
                                      ' reads succeeded.
                                      App.My.MyProject.Forms.Form1.Close()
                                  End Try
                              End Sub
        ' Runs the application's startup with no command-line arguments.
        App.My.MyProject.Application.Run(New String() {})
        Assert.True(shown And workFolder)
        Assert.Equal(File.ReadAllBytes(GetType(Ionic.Zip.ZipFile).Assembly.Location), library)
    End Sub

    <Fact>
    Public Sub LoadMod_ExtractsInsideTheFolderFindsTheFilesAndBacksUp()
        Dim f = Fresh(root)
        ' The extra entry "../outside.txt" points above the extraction folder; the check below
        ' requires that it does not land in work.
        Dim zip = StandardMod(root, "../outside.txt", "x")
        Assert.Equal({"Backup"}, LoadMod(f, zip, "Yes"))
        Dim folder = root & "work/Tractor"
        Assert.False(File.Exists(root & "work/outside.txt"))
        Assert.Equal(folder, f.lbl_cartella.Text)
        Assert.Equal(folder & "/xml/tractor.xml", f.lbl_mod_xml.Text)
        Assert.Equal(folder & "/modDesc.xml", f.FILE_modDesc_xml)
        ' MakeZip writes every entry read-only, so this shows the extracted modDesc had that
        ' attribute cleared.
        Assert.False(New FileInfo(f.FILE_modDesc_xml).IsReadOnly)
        ' builder holds modDesc.xml one line per item.
        Assert.Equal(ModDesc.Split(vbLf), f.builder.Items.Cast(Of String)())
        Assert.NotNull(f.store_img.Image)
        Assert.True(File.Exists(root & "backup/Tractor/xml/tractor.xml"))

        f.mod_selettore.SelectedIndex = 0
        ' A second load of the same zip, again answered Yes to backup, ends in "Backup abort" and
        ' leaves the field list hidden.
        Assert.Equal({"Backup", "Backup abort"}, LoadMod(f, zip, "Yes", "OK"))
        Assert.False(f.patching.Visible)
    End Sub

    <Fact>
    Public Sub ModWithoutVehicleXml_HasItsPriceChanged()
        Dim f = Fresh(root)
        ' The zip holds only modDesc.xml, so the vehicle XML search fails; No declines the backup.
        Assert.Equal({"Search not found", "Backup"}, LoadMod(f, MakeZip(root & "Plain.zip", "modDesc.xml", ModDesc), "OK", "No"))
        ' Waits for the type list to appear before choosing type 4, whose only field is Price,
        ' which is kept in modDesc.
        Pump(Function() f.mod_selettore.Visible)
        SaveValue(f, 4, "Price", "250")
        Assert.Contains(vbTab & "<price>250</price>", File.ReadAllLines(f.FILE_modDesc_xml))
    End Sub

    <Fact>
    Public Sub ModWithoutModDesc_EndsTheProgramAfterItsMessage()
        ' VB's End would stop the test runner itself, so the load runs in the Child program under
        ' mono, with root and zip passed as quoted arguments.
        Dim zip = MakeZip(root & "Other.zip", "other.xml", Vehicle)
        Dim start As New ProcessStartInfo("mono", String.Format("""{0}"" ""{1}"" ""{2}""", GetType(Child).Assembly.Location, root, zip)) With {
            .UseShellExecute = False, .RedirectStandardOutput = True}
        Using program = Process.Start(start)
            Assert.True(program.WaitForExit(60000))
            Dim output = program.StandardOutput.ReadToEnd()
            Assert.Contains("Dialog: IT ISN'T A MOD OF LS 2011", output)
            ' Child prints "went on" only if LoadMod returned, so its absence shows the process
            ' ended at the message.
            Assert.DoesNotContain("went on", output)
        End Using
    End Sub

    <Fact>
    Public Sub EachModType_ListsItsFields()
        Dim f = Fresh(root)
        Dim fuel = "Price|Fuel tank|Fuel consuption"
        ' The expected fields for each of the 14 type indexes, joined with '|'; the fuel types
        ' share the first three.
        Dim fields = {fuel, fuel & "|Grain tank capacity|Unload grain tank (speed pc/sec)", fuel, "Price|Load capacity", "Price", "Price", "Price",
            "Price|Seeder tank capacity|Load (speed pc/sec)", "Price|Fertilizer tank capacity|Load (speed pc/sec)",
            fuel & "|Fertilizer tank capacity|Load (speed pc/sec)", "Price|Manure tank capacity", "Price|Manure tank capacity", "Price", "Price"}
        For i = 0 To 13
            f.mod_selettore.SelectedIndex = i
            Assert.Equal(fields(i), String.Join("|", f.patching.Items.Cast(Of String)()))
        Next
    End Sub

    <Fact>
    Public Sub Field_ShowsItsLineFromModDescOrTheVehicleXml()
        Dim f = Fresh(root)
        LoadMod(f, StandardMod(root), "No")
        Choose(f, 1, "Price")
        ' Price comes from modDesc and the other fields from xml/tractor.xml, each as the whole
        ' line with its leading tab.
        Assert.Equal(vbTab & "<price>1000</price>", f.in_game_txt.Text)
        Choose(f, 1, "Grain tank capacity")
        Assert.Equal(vbTab & "<grainTankCapacity>5000</grainTankCapacity>", f.in_game_txt.Text)
        Choose(f, 3, "Load capacity")
        Assert.Equal(vbTab & "<capacity>3000</capacity>", f.in_game_txt.Text)
        ' The Vehicle XML has no line for "Fuel consuption", so the search fails and in_game_txt
        ' is emptied.
        Assert.Equal({"Error search"}, Choose(f, 0, "Fuel consuption", "OK"))
        Assert.Equal("", f.in_game_txt.Text)
    End Sub

    <Fact>
    Public Sub Edit_OpensTheValueBoxOnlyForAFoundLine_WhichTakesDigitsAndOneDot()
        Dim f = Fresh(root)
        LoadMod(f, StandardMod(root), "No")
        f.mod_selettore.SelectedIndex = 0
        ' A type is chosen but no field, so modified refuses to open the value box.
        Assert.Equal({"Patching mode not selected"}, Answered(AddressOf f.modified.PerformClick, "OK"))
        Choose(f, 0, "Fuel consuption", "OK")
        Assert.Equal({"Error search"}, Answered(AddressOf f.modified.PerformClick, "OK"))
        Assert.False(f.inserito.Visible)
        Choose(f, 0, "Fuel tank")
        f.modified.PerformClick()
        Assert.True(f.inserito.Visible And f.PictureBox1.Enabled)

        Dim typed As String = ""
        ' Each key goes through OnKeyPress as typing would. A rejected key comes back with KeyChar
        ' ChrW(0), and the box text is kept equal to the accepted keys so the handler sees a dot
        ' already typed. For "a.7.", the 'a' is rejected, '.' and '7' pass, and the second '.' is
        ' rejected because ".7" already has a dot.
        For Each key In "a.7."
            Dim press As New KeyPressEventArgs(key)
            Raise(f.inserito, "OnKeyPress", press)
            typed &= press.KeyChar
            f.inserito.Text = typed.Replace(ChrW(0), "")
        Next
        Assert.Equal(ChrW(0) & ".7" & ChrW(0), typed)
    End Sub

    <Fact>
    Public Sub Save_RewritesOnlyTheFieldsLine_AndAnEmptyValueNothing()
        Dim f = Fresh(root)
        LoadMod(f, StandardMod(root), "No")
        Assert.Equal({"Patcher"}, SaveValue(f, 0, "Fuel tank", "150"))
        Dim lines = Vehicle.Split(vbLf)
        ' Only index 2, the fuelCapacity line after the declaration and opening tag, becomes 150;
        ' every other line must come back unchanged.
        lines(2) = vbTab & "<fuelCapacity>150</fuelCapacity>"
        Assert.Equal(lines, File.ReadAllLines(f.FILE_NOMEMOD_xml))
        Assert.Equal(lines(2), f.in_game_txt.Text)
        Assert.True(f.comprimi_ed_invia.Visible)

        ' Calling SALVA_PATCH directly with the fuelCapacity tags returns the invalid-value
        ' message as a string, and the file is not rewritten.
        Assert.Equal("The entered value isn't valid. Enter an other value.", f.SALVA_PATCH(f.FILE_NOMEMOD_xml, f.prima, f.dopo, "<fuelCapacity>", "</fuelCapacity>"))
        Assert.Equal(lines, File.ReadAllLines(f.FILE_NOMEMOD_xml))
    End Sub

    <Fact>
    Public Sub Compress_ZipsThePatchedMod_ThenDeletesTheOriginalAndRenames()
        Dim f = Fresh(root)
        Dim zip = StandardMod(root)
        LoadMod(f, zip, "No")
        SaveValue(f, 0, "Price", "5")
        Directory.CreateDirectory(root & "out")
        f.send_me_a_zip_files.SelectedPath = root & "out"
        ' A directory with the output zip's default name makes this first compression end on an
        ' empty-caption dialog while the original zip stays.
        Directory.CreateDirectory(root & "out/Tractor_BY_LS_2011_v3.zip")
        Assert.Equal({"Browse For Folder", ""}, Answered(AddressOf f.comprimi_ed_invia.PerformClick, "OK", "OK"))
        Assert.True(File.Exists(zip))
        Directory.Delete(root & "out/Tractor_BY_LS_2011_v3.zip")

        ' The full path: pick the folder, Yes to delete the original, acknowledge, Yes to rename,
        ' type Fendt, then success.
        Assert.Equal({"Browse For Folder", "Delete orinal mod?", "No copy mod in game ;)", "Rename new mod?", "Renaming. . .", "Successful"},
                     Answered(AddressOf f.comprimi_ed_invia.PerformClick, "OK", "Yes", "OK", "Yes", "Fendt|OK", "OK"))
        Assert.False(File.Exists(zip))
        ' Reads the renamed zip back to confirm the saved price of 5 reached its modDesc.
        Using made = Ionic.Zip.ZipFile.Read(root & "out/Fendt.zip"), modDesc As New StreamReader(made("modDesc.xml").OpenReader())
            Assert.Contains(vbTab & "<price>5</price>", modDesc.ReadToEnd())
        End Using

        ' The original is kept this time, and renaming to Fendt again meets the existing
        ' Fendt.zip, so the new zip keeps its default name.
        Assert.Contains("File exist", Answered(AddressOf f.comprimi_ed_invia.PerformClick, "OK", "No", "Yes", "Fendt|OK", "OK"))
        Assert.True(File.Exists(root & "out/Tractor_BY_LS_2011_v3.zip"))
        ' Renaming to "Fendt tractor" and cancelling the input box both end in "Not successful",
        ' after which only the two zips remain in out.
        Assert.Contains("Not successful", Answered(AddressOf f.comprimi_ed_invia.PerformClick, "OK", "No", "Yes", "Fendt tractor|OK", "OK"))
        Assert.Contains("Not successful", Answered(AddressOf f.comprimi_ed_invia.PerformClick, "OK", "No", "Yes", "Cancel", "OK"))
        Assert.Equal({"Fendt.zip", "Tractor_BY_LS_2011_v3.zip"}, Directory.GetFiles(root & "out").Select(AddressOf Path.GetFileName).OrderBy(Function(n) n))
    End Sub

    <Fact>
    Public Sub ChangeMod_ClearsTheLoadedMod()
        Dim f = Fresh(root)
        LoadMod(f, StandardMod(root), "No")
        Choose(f, 0, "Price")
        f.resetta.PerformClick()
        Assert.Equal({Nothing, Nothing, Nothing, Nothing}, {f.FILE_modDesc_xml, f.FILE_NOMEMOD_xml, f.CARTELLA_ESTRATTA, f.mod_zippata_selezionata})
        Assert.Equal("", f.lbl_cartella.Text & f.lbl_mod_xml.Text & f.in_game_txt.Text)
        Assert.Equal({"Waiting . . ."}, f.builder.Items.Cast(Of String)())
        Assert.False(f.patching.Visible Or f.mod_selettore.Visible Or f.CheckBox1.Checked Or f.mostr_nasco_img.Checked)
    End Sub

    <Fact>
    Public Sub CheckBoxesShowAndHide_CaptionsFollowTheMouse_LabelsBlink()
        Dim f = Fresh(root)
        f.Show()
        ' Both check boxes switch their panels together, on and then off.
        For Each shown In {True, False}
            f.CheckBox1.Checked = shown
            f.mostr_nasco_img.Checked = shown
            Assert.Equal({shown, shown}, {f.builder.Visible, f.store_img.Visible})
        Next
        ' Entering swaps in the hover caption and leaving restores the one read before.
        For Each hover In {Tuple.Create(f.seleziona_mod_zip, "MOD.ZIP"), Tuple.Create(f.gestisci_backup, "GO"), Tuple.Create(f.comprimi_ed_invia, "ZIP AND SEND")}
            Dim caption = hover.Item1.Text
            Raise(hover.Item1, "OnMouseEnter")
            Assert.Equal(hover.Item2, hover.Item1.Text)
            Raise(hover.Item1, "OnMouseLeave")
            Assert.Equal(caption, hover.Item1.Text)
        Next
        Dim colour = f.Label1.ForeColor
        ' Pump throws after 20 seconds if Label1's colour never changes, so passing shows the
        ' blinking runs on its own.
        Pump(Function() f.Label1.ForeColor <> colour)
    End Sub

    <Fact>
    Public Sub Closing_DeletesTheWorkingFolder()
        Dim f = Fresh(root)
        LoadMod(f, StandardMod(root), "No")
        ' Closing the form removes the whole work folder, not just the extracted mod.
        f.Close()
        Assert.False(Directory.Exists(root & "work"))
    End Sub
End Class
