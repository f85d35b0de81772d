Option Compare Text

''' <summary>
''' Borderless notice shown while Leer and Escribir block on the serial port.
''' </summary>
Public Class Wait

    Private Sub Wait_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        Select Case My.Settings.Languaje
            Case "es-ES"
                WaitLabel.Text = "Espere, por favor..."
            Case "en-EN"
                WaitLabel.Text = "Please wait..."
        End Select
    End Sub
End Class
