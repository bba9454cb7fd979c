''' <summary>
''' Form whose load handler is empty, with no other behaviour of its own.
''' </summary>
Public Class Scompatta

    Private Sub Scompatta_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

    End Sub

End Class
