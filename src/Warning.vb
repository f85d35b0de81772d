' Shows a bilingual warning dialog that returns OK or Cancel to whoever opened it, or ends the
' whole program from one label. The display language lives in the saved user setting, which both
' language labels write and Translate reads, so the setting must be assigned before Translate
' runs. Translate also runs when the form is shown, which applies the last saved choice. Each
' clickable label and button is white at rest and turns black while the pointer is over it. Text
' comparison mode makes the language match in Translate case-insensitive.
Option Compare Text

Public Class Warning

    ''' <summary>
    ''' Hover feedback: the pointer entering turns the label black, and the matching leave handler
    ''' restores white; the same pair is repeated for the other labels and both buttons.
    ''' </summary>
    Private Sub WebLabel_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles WebLabel.MouseEnter
        WebLabel.ForeColor = Color.Black
    End Sub

    Private Sub WebLabel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles WebLabel.MouseLeave
        WebLabel.ForeColor = Color.White
    End Sub

    Private Sub WebLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WebLabel.Click
        ' Hands the fixed web address to the shell, so the system's default handler opens it; the
        ' dialog itself stays open.
        System.Diagnostics.Process.Start("http://www.torrotelectric.com")
    End Sub

    Private Sub Label1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.MouseEnter
        Label1.ForeColor = Color.Black
    End Sub

    Private Sub Label1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.MouseLeave
        Label1.ForeColor = Color.White
    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        ' Ends the entire process at once with exit code 1, not just this dialog, so no
        ' DialogResult ever reaches the caller.
        Environment.Exit(1)
    End Sub

    Private Sub EnglishLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnglishLabel.Click
        ' Assigned first because Translate reads the setting back; saving afterwards keeps the
        ' choice so the Shown handler reapplies it next time.
        My.Settings.Languaje = "en-EN"
        Translate()
        My.Settings.Save()
    End Sub

    Private Sub SpanishLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SpanishLabel.Click
        My.Settings.Languaje = "es-ES"
        Translate()
        My.Settings.Save()
    End Sub

    Private Sub Translate()
        ' Because of text comparison mode, "ES-es" also matches; a value matching neither case
        ' leaves the texts as set in the designer.
        Select Case My.Settings.Languaje
            Case "es-ES"
                WarningLabel.Text = "Asegúrese de que la motocicleta está áctivada y el motor completamente detenido antes de continuar. El envío de parámetros con el motor en movimiento puede dañar el controlador"
                Warning2.Text = "Utilice únicamente el cable de conexión especificado por Galvanix"
                Warning3.Text = "Recuerde recargar completamente su batería después de cada uso"
                OKButton.Text = "ACEPTAR"
                CancelButton.Text = "CANCELAR"
            Case "en-EN"
                WarningLabel.Text = "Make sure the motorcycle is enabled and the motor is stopped before proceeding. Send parameters while the motor is running may cause damage to the controller"
                Warning2.Text = "Use only the connection cable specified by Galvanix"
                Warning3.Text = "Please recharge the battery to full capacity after each use"
                OKButton.Text = "OK"
                CancelButton.Text = "CANCEL"
        End Select
    End Sub

    Private Sub EnglishLabel_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles EnglishLabel.MouseEnter
        EnglishLabel.ForeColor = Color.Black
    End Sub

    Private Sub EnglishLabel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles EnglishLabel.MouseLeave
        EnglishLabel.ForeColor = Color.White
    End Sub

    Private Sub SpanishLabel_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles SpanishLabel.MouseEnter
        SpanishLabel.ForeColor = Color.Black
    End Sub

    Private Sub SpanishLabel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SpanishLabel.MouseLeave
        SpanishLabel.ForeColor = Color.White
    End Sub

    ''' <summary>
    ''' Runs when the form is first displayed, so the stored language is applied before the user
    ''' reads the warning.
    ''' </summary>
    Private Sub Warning_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Translate()
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        ' On a dialog opened with ShowDialog, setting DialogResult closes it and returns this
        ' value to the caller.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub CancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelButton.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub OKButton_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.MouseEnter
        OKButton.ForeColor = Color.Black
    End Sub

    Private Sub OKButton_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.MouseLeave
        OKButton.ForeColor = Color.White
    End Sub

    Private Sub CancelButton_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelButton.MouseEnter
        CancelButton.ForeColor = Color.Black
    End Sub

    Private Sub CancelButton_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelButton.MouseLeave
        CancelButton.ForeColor = Color.White
    End Sub

    Private Sub VersionLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VersionLabel.Click

    End Sub
End Class
