''' <summary>
''' The program for the test of a zip with no modDesc, run as a child process, since Visual Basic's
''' End stops the whole process: it loads the zip given and prints each dialog it answers, and
''' "went on" if it is still running after the load.
''' </summary>
Public Module Child
    Public Sub Main(args() As String)
        LoadMod(Fresh(args(0)), args(1), "OK", "OK")
        Console.WriteLine("went on")
    End Sub
End Module
