Imports System.IO.Pipes

''' <summary>
''' Asks a running FPIdentify, through the local pipe "fpidentify", to let go of the reader and
''' end. FPIdentify closes the pipe once the reader is closed.
''' </summary>
Public Class Send

    Public Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Using pipe As New NamedPipeClientStream(".", "fpidentify", PipeDirection.InOut)
            Try
                pipe.Connect(2000)
            Catch ex As TimeoutException
                Exit Sub
            End Try
            pipe.ReadByte()
        End Using
    End Sub
End Class
