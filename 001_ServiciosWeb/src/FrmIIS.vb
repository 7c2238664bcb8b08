''' <summary>
''' Restarts IIS by running iisreset and shows what it printed.
''' </summary>
Public Class FrmIIS

    Private Sub BtnReset_Click(sender As Object, e As EventArgs) Handles BtnReset.Click
        TxbOutput.Clear()
        Try
            ' Redirecting output needs UseShellExecute False; CreateNoWindow keeps the console of
            ' iisreset hidden.
            Dim psi As New ProcessStartInfo("iisreset") With {
                .UseShellExecute = False,
                .RedirectStandardOutput = True,
                .RedirectStandardError = True,
                .CreateNoWindow = True
            }
            Using p As Process = Process.Start(psi)
                ' Both streams are read to the end before WaitForExit, and the error text comes
                ' after all of the standard output, not interleaved with it.
                Dim strOut As String = p.StandardOutput.ReadToEnd() & p.StandardError.ReadToEnd()
                p.WaitForExit()
                TxbOutput.Text = strOut & Environment.NewLine & "Codigo de salida: " & p.ExitCode
            End Using
        Catch ex As Exception
            TxbOutput.Text = ex.Message
        End Try
    End Sub

End Class
