Imports System.Threading
Imports System.Timers

Partial Public Class Main
    Inherits System.Windows.Forms.Form

#Region "Form Events"
    ''' <summary>
    ''' Shown fires only the first time the form is displayed, so this sequence runs once. The order
    ''' matters: the warning and port setup come before the read, and the UI is enabled only after
    ''' reading and translating have finished.
    ''' </summary>
    Private Sub Main_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Iniciar la app
        StartApp()

        ' Leer los valores del puerto serie
        Leer()

        ' Llamar a todos los textos y traducirlos
        Translate()

        ' Activar la UI
        EnableUI()
    End Sub
#End Region

#Region "Init"
    Private Sub StartApp()
        ' Iniciar variables
        VarInit()

        ' Mostrar warning de sobre la aplicación puede programar registros importantes del STG
        If Warning.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
            ' Cancelling the warning ends the process with exit code 1 before the serial port is
            ' configured, so nothing is read from the controller.
            Environment.Exit(1)
        End If

        ' Un pre-init para tener el puerto iniciado
        ConfigSerialPort()

    End Sub

    ''' <summary>
    ''' The timer is created with a 2000 ms (2 second) interval and its handler attached, but it is
    ''' not started here.
    ''' </summary>
    Private Sub VarInit()
        ' Iniciar el timer
        TimeOutTimer = New Timers.Timer(2000)
        ' Elapsed is raised on a thread-pool thread because no SynchronizingObject is set, so
        ' OnTimedEvent must not touch controls directly.
        AddHandler TimeOutTimer.Elapsed, AddressOf OnTimedEvent

    End Sub
#End Region

#Region "Exit App"
    Private Sub SalirToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Environment.Exit ends the process at once, so the normal form closing events do not run.
        Environment.Exit(0)
    End Sub
#End Region

End Class
