<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Answers the modal dialogs (MsgBox, InputBox, file and folder dialogs) that open on any thread,
''' in order: an answer is the text of the button to click, or "text|button" to type the text into
''' the dialog's box first. A dialog past the last answer gets its first button, so a test fails on
''' Titles, the captions of the dialogs met, and never waits.
''' </summary>
Public NotInheritable Class DialogAnswers
    Implements IDisposable

    Public ReadOnly Titles As New List(Of String)
    Private ReadOnly answers As Queue(Of String)
    Private ReadOnly answered As New List(Of Form)
    Private ReadOnly poll As System.Threading.Timer

    Public Sub New(answers() As String)
        Me.answers = New Queue(Of String)(answers)
        poll = New System.Threading.Timer(AddressOf Look, Nothing, 200, 200)
    End Sub

    Private Sub Look(state As Object)
        SyncLock answered
            Try
                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                    If f.Modal AndAlso f.Visible AndAlso Not answered.Contains(f) Then
                        answered.Add(f)
                        Titles.Add(f.Text)
                        Console.WriteLine("Dialog: " & f.Text)
                        Dim reply As String = If(answers.Count > 0, answers.Dequeue(), Nothing)
                        f.BeginInvoke(New MethodInvoker(Sub() Answer(f, reply)))
                    End If
                Next
            Catch ex As InvalidOperationException
            End Try
        End SyncLock
    End Sub

    Private Shared Sub Answer(f As Form, reply As String)
        Dim parts() As String = If(reply, "").Split("|"c)
        If parts.Length = 2 Then Find(Of TextBox)(f).Text = parts(0)
        Dim buttons As New List(Of Button)
        Find(f, buttons)
        Dim chosen As Button = buttons.FirstOrDefault(Function(b) b.Text.Replace("&", "") = parts.Last())
        Call If(chosen, buttons(0)).PerformClick()
    End Sub

    Private Shared Function Find(Of T As Control)(parent As Control) As T
        Dim found As New List(Of T)
        Find(parent, found)
        Return found(0)
    End Function

    Private Shared Sub Find(Of T As Control)(parent As Control, found As List(Of T))
        For Each c As Control In parent.Controls
            If TypeOf c Is T Then found.Add(CType(c, T))
            Find(c, found)
        Next
    End Sub

    Public Sub Wait()
        Pump(Function() answers.Count = 0 AndAlso answered.All(Function(f) Not f.Visible))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        poll.Dispose()
    End Sub
End Class

Public Module Helpers
    Public ReadOnly ModDesc As String = String.Join(vbLf, "<?xml version=""1.0"" encoding=""utf-8""?>", "<modDesc descVersion=""4"">",
        vbTab & "<price>1000</price>", vbTab & "<image active=""store.png"" />", "</modDesc>")
    Public ReadOnly Vehicle As String = String.Join(vbLf, "<?xml version=""1.0"" encoding=""utf-8""?>", "<vehicle type=""tractor"">",
        vbTab & "<fuelCapacity>100</fuelCapacity>", vbTab & "<grainTankCapacity>5000</grainTankCapacity>", vbTab & "<capacity>3000</capacity>", "</vehicle>")

    ''' <summary>Runs the action, answers its dialogs and returns their captions.</summary>
    Public Function Answered(action As Action, ParamArray answers() As String) As List(Of String)
        Using d As New DialogAnswers(answers)
            action()
            d.Wait()
            Return d.Titles
        End Using
    End Function

    ''' <summary>Pumps messages until the condition holds; fails after 20 seconds.</summary>
    Public Sub Pump(condition As Func(Of Boolean))
        Dim limit As Date = Now.AddSeconds(20)
        While Not condition()
            If Now > limit Then Throw New TimeoutException()
            Application.DoEvents()
            System.Threading.Thread.Sleep(20)
        End While
    End Sub

    ''' <summary>Raises a control's event as a click, a key or a dialog would, through its On method.</summary>
    Public Sub Raise(target As Object, method As String, Optional args As EventArgs = Nothing)
        target.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, {If(args, EventArgs.Empty)})
    End Sub

    ''' <summary>A fresh temporary folder's path, ending in a slash; nothing is made there yet.</summary>
    Public Function NewRoot() As String
        Return Path.Combine(Path.GetTempPath(), Path.GetRandomFileName()) & "/"
    End Function

    ''' <summary>
    ''' Points the two folder settings into root and disposes this thread's forms, so that the
    ''' main form returned is a new one.
    ''' </summary>
    Public Function Fresh(root As String) As App.Form1
        App.My.MySettings.Default("cartella_temporanea") = root & "work/"
        App.My.MySettings.Default("cartella_backup") = root & "backup/"
        App.My.MyProject.Forms.Form1 = Nothing
        App.My.MyProject.Forms.Gestione_backup = Nothing
        Return App.My.MyProject.Forms.Form1
    End Function

    ''' <summary>Writes a zip of name and content (text or bytes) pairs, each entry read-only.</summary>
    Public Function MakeZip(file As String, ParamArray entries() As Object) As String
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        Using zip As New Ionic.Zip.ZipFile()
            For i As Integer = 0 To entries.Length - 1 Step 2
                Dim entry As Ionic.Zip.ZipEntry = If(TypeOf entries(i + 1) Is Byte(), zip.AddEntry(entries(i), CType(entries(i + 1), Byte())), zip.AddEntry(entries(i), CStr(entries(i + 1))))
                entry.Attributes = FileAttributes.ReadOnly
            Next
            zip.Save(file)
        End Using
        Return file
    End Function

    ''' <summary>A mod zip with modDesc, a vehicle XML and a store image.</summary>
    Public Function StandardMod(root As String, ParamArray more() As Object) As String
        Using png As New MemoryStream(), image As New Drawing.Bitmap(4, 4)
            image.Save(png, Drawing.Imaging.ImageFormat.Png)
            Return MakeZip(root & "Tractor.zip", {"modDesc.xml", ModDesc, "xml/tractor.xml", Vehicle, "store.png", png.ToArray()}.Concat(more).ToArray())
        End Using
    End Function

    ''' <summary>Loads a zip as the file dialog does (FileOk) and answers the dialogs that follow.</summary>
    Public Function LoadMod(f As App.Form1, zip As String, ParamArray answers() As String) As List(Of String)
        f.Show()
        f.zip_fldr.FileName = zip
        Return Answered(Sub() Raise(f.zip_fldr, "OnFileOk", New CancelEventArgs()), answers)
    End Function

    ''' <summary>Chooses a mod type and a field, as the two lists do.</summary>
    Public Function Choose(f As App.Form1, type As Integer, field As String, ParamArray answers() As String) As List(Of String)
        Return Answered(Sub()
                            f.mod_selettore.SelectedIndex = type
                            f.patching.SelectedItem = field
                        End Sub, answers)
    End Function

    ''' <summary>Chooses a field, edits it to the value and saves through PictureBox1, answering the result.</summary>
    Public Function SaveValue(f As App.Form1, type As Integer, field As String, value As String) As List(Of String)
        Choose(f, type, field)
        f.modified.PerformClick()
        f.inserito.Text = value
        Return Answered(Sub() Raise(f.PictureBox1, "OnClick"), "OK")
    End Function
End Module
