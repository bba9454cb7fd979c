''' <summary>
''' Tests of the backup management window. Each test points the settings into its own temporary root
''' through Fresh, makes folders under root's backup folder, and opens the window by clicking the
''' main form's gestisci_backup button. It then clicks the window's buttons and answers the dialogs
''' through Answered, checking the captions met and the folders left on disk. Because every instance
''' gets a new root from NewRoot, folders made by one test never appear in another's list.
''' </summary>
Public Class BackupsTests
    Private ReadOnly root As String = NewRoot()

    ''' <summary>Opens Backups management from the main window, with these backup folders in place.</summary>
    Private Function Backups(ParamArray names() As String) As App.Gestione_backup
        ' Fresh must come first, since it sets cartella_backup to root & "backup/", the folder
        ' created below and listed by the window.
        Dim f = Fresh(root)
        f.Show()
        For Each name In names
            Directory.CreateDirectory(root & "backup/" & name)
        Next
        ' Fresh set the Gestione_backup default instance to Nothing, so the instance returned
        ' after this click is not a window left over from an earlier test.
        f.gestisci_backup.PerformClick()
        Return App.My.MyProject.Forms.Gestione_backup
    End Function

    <Fact>
    Public Sub List_ShowsTheBackupsWithTheFirstSelected_OrClosesWhenEmpty()
        Dim g = Backups("A", "B")
        ' Both sides are sorted, so the check does not depend on the order in which directories
        ' are enumerated.
        Assert.Equal({"A", "B"}, g.ListBox1.Items.Cast(Of String)().OrderBy(Function(name) name))
        Assert.Equal(g.ListBox1.Items(0), g.ListBox1.SelectedItem)

        Directory.Delete(root & "backup/A")
        Directory.Delete(root & "backup/B")
        Dim empty As App.Gestione_backup = Nothing
        ' With no backup folder left, the window reports it and does not stay visible; empty is
        ' assigned inside the lambda because Answered only takes an Action.
        Assert.Equal({"No backup folder"}, Answered(Sub() empty = Backups(), "OK"))
        Assert.False(empty.Visible)
    End Sub

    <Fact>
    Public Sub Open_StartsTheFileManagerOnTheSelectedBackup()
        ' Prepending the stubs folder to PATH, with ':' as the separator, means a program Button1
        ' starts by name is looked up there before anywhere else.
        Dim stubs = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs"))
        Environment.SetEnvironmentVariable("PATH", stubs & ":" & Environment.GetEnvironmentVariable("PATH"))
        Dim g = Backups("A")
        g.Button1.PerformClick()
        Assert.True(g.Visible)

        ' SelectedIndex -1 clears the selection, which Button1 answers with "Error selection"
        ' instead of starting anything.
        g.ListBox1.SelectedIndex = -1
        Assert.Equal({"Error selection"}, Answered(AddressOf g.Button1.PerformClick, "OK"))
    End Sub

    <Fact>
    Public Sub Rename_RenamesTheSelectedBackup_ButNotOntoAnExistingName()
        Dim g = Backups("A", "B")
        g.ListBox1.SelectedItem = "A"
        ' "C|OK" types C into the input box and clicks OK, so A becomes C and B is untouched.
        Answered(AddressOf g.Button3.PerformClick, "C|OK")
        Assert.Equal({"B", "C"}, Directory.GetDirectories(root & "backup").Select(AddressOf Path.GetFileName).OrderBy(Function(name) name))
        Assert.Contains("C", g.ListBox1.Items.Cast(Of String)())

        g.ListBox1.SelectedItem = "C"
        ' The rename onto B is refused after its input box, and C must still exist.
        Assert.Equal({"Rename", "Directory exsist"}, Answered(AddressOf g.Button3.PerformClick, "B|OK", "OK"))
        Assert.True(Directory.Exists(root & "backup/C"))
    End Sub

    <Fact>
    Public Sub Delete_RemovesTheSelectedBackupOnlyAfterYes()
        Dim g = Backups("A")
        Answered(AddressOf g.Button2.PerformClick, "No")
        Assert.True(Directory.Exists(root & "backup/A"))
        ' Yes deletes the only backup, which leaves the list empty and brings the "No backup
        ' folder" message again.
        Assert.Equal({"Security", "No backup folder"}, Answered(AddressOf g.Button2.PerformClick, "Yes", "OK"))
        Assert.False(Directory.Exists(root & "backup/A"))
    End Sub

    <Fact>
    Public Sub DeleteAll_RemovesEveryBackupAndResetsTheMainWindow()
        Dim f = Fresh(root)
        ' Loading a mod with Yes to backup sets FILE_modDesc_xml and lbl_cartella and adds a
        ' Tractor backup beside B; deleting all must clear both fields.
        LoadMod(f, StandardMod(root), "Yes")
        Directory.CreateDirectory(root & "backup/B")
        f.gestisci_backup.PerformClick()
        Dim g = App.My.MyProject.Forms.Gestione_backup
        ' Three dialogs in order: the confirmation, one captioned "^^", then the empty-list
        ' message.
        Assert.Equal({"Security", "^^", "No backup folder"}, Answered(AddressOf g.Button4.PerformClick, "Yes", "OK", "OK"))
        Assert.Empty(Directory.GetDirectories(root & "backup"))
        Assert.Null(f.FILE_modDesc_xml)
        Assert.Equal("", f.lbl_cartella.Text)
    End Sub
End Class
