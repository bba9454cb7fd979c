''' <summary>
''' Holds a zip file name and a folder path as two public fields.
''' </summary>
Public Class WorkerOptions
    Public ZipName As String
    Public Folder As String
End Class
