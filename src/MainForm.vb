Option Compare Text
Imports System
Imports System.Timers
Imports System.IO.Ports
Imports System.IO

Partial Public Class Main
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' A value type with a single Integer field, so assigning one Options variable to another
    ''' copies iSelected rather than sharing it.
    ''' </summary>
    Structure Options
        ''' <summary>
        ''' Dim inside a Structure declares a Public field, so iSelected can be read and written
        ''' wherever an Options value is visible.
        ''' </summary>
        Dim iSelected As Integer
    End Structure

#Region "Ayuda"
    ''' <summary>
    ''' Each Help method picks its text from My.Settings.Languaje. Option Compare Text makes the
    ''' Select Case match without regard to case. Any value other than es-ES or en-EN leaves
    ''' HelpTextBox unchanged.
    ''' </summary>
    Private Sub HelpSpeed()
        ' Only the two supported codes have a branch. Main_Load replaces any other stored value
        ' with en-EN, and the language labels only store es-ES or en-EN, so after loading, one
        ' branch runs.
        Select Case My.Settings.Languaje
            Case "es-ES"
                ' Assigning Text replaces the whole help box content rather than appending, so
                ' only the last topic hovered stays visible.
                HelpTextBox.Text = "Velocidad máxima del vehículo. Incrementar el valor permitira al motor alcanzar velocidades mayores"
            Case "en-EN"
                HelpTextBox.Text = "Vehicle maximum speed. Increasing the value will allow the motor to get higher speed"
        End Select
    End Sub
    ''' <summary>
    ''' Same two-branch pattern as HelpSpeed. The text explains the regeneration slider that the
    ''' RegeneracionNueva bar, label and value label all point to on mouse enter.
    ''' </summary>
    Private Sub HelpRegen()
        Select Case My.Settings.Languaje
            Case "es-ES"
                HelpTextBox.Text = "Valor de regeneración, consante. Deslice el selector hacia la derecha para aumentar la regeneración y la fuerza de frenado"
            Case "en-EN"
                HelpTextBox.Text = "Fixed regeneration ratio. Move the slider to the right to increase regeneration ratio and brake force"
        End Select
    End Sub
    ''' <summary>
    ''' The three preset help routines differ only in the group number. Each is shown by the hover
    ''' handler of the label whose click runs the matching MAP routine.
    ''' </summary>
    Private Sub HelpMap1()
        Select Case My.Settings.Languaje
            Case "es-ES"
                HelpTextBox.Text = "Grupo de parámetros por defecto 1"
            Case "en-EN"
                HelpTextBox.Text = "Default settings group 1"
        End Select
    End Sub
    Private Sub HelpMap2()
        Select Case My.Settings.Languaje
            Case "es-ES"
                HelpTextBox.Text = "Grupo de parámetros por defecto 2"
            Case "en-EN"
                HelpTextBox.Text = "Default settings group 2"
        End Select
    End Sub
    Private Sub HelpMap3()
        Select Case My.Settings.Languaje
            Case "es-ES"
                HelpTextBox.Text = "Grupo de parámetros por defecto 3"
            Case "en-EN"
                HelpTextBox.Text = "Default settings group 3"
        End Select
    End Sub
    ''' <summary>
    ''' Shown while hovering DownLoadLabel, whose click runs Escribir. In this form, "download"
    ''' names sending the new set to the controller.
    ''' </summary>
    Private Sub HelpDownload()
        Select Case My.Settings.Languaje
            Case "es-ES"
                HelpTextBox.Text = "Enviar nuevo grupo de parámetros al controlador"
            Case "en-EN"
                HelpTextBox.Text = "Send new parameters set to the motor controller"
        End Select
    End Sub
    ''' <summary>
    ''' Shown while hovering UploadLabel, whose click runs Leer. "Upload" here means reading the set
    ''' back from the controller, the opposite direction to DownLoadLabel.
    ''' </summary>
    Private Sub HelpUpload()
        Select Case My.Settings.Languaje
            Case "es-ES"
                HelpTextBox.Text = "Leer parámetros del controlador"
            Case "en-EN"
                HelpTextBox.Text = "Read parameters set from motor controller"
        End Select
    End Sub
    ''' <summary>
    ''' Help for SaveLabel, whose click runs Guardar. The file side has two actions: this one writes
    ''' the current set out, and HelpOpen covers reading it back.
    ''' </summary>
    Private Sub HelpSave()
        Select Case My.Settings.Languaje
            Case "es-ES"
                HelpTextBox.Text = "Guardar parámetros actuales en archivo"
            Case "en-EN"
                HelpTextBox.Text = "Save current parameters set to file"
        End Select
    End Sub
    ''' <summary>
    ''' Help for OpenLabel, whose click runs Abrir.
    ''' </summary>
    Private Sub HelpOpen()
        Select Case My.Settings.Languaje
            Case "es-ES"
                HelpTextBox.Text = "Leer parámetros desde archivo"
            Case "en-EN"
                HelpTextBox.Text = "Read parameter set from file"
        End Select
    End Sub
    ''' <summary>
    ''' Shown from the Label2 hover handler. Its Spanish and English texts match the immediate
    ''' process exit done by the exit click handlers.
    ''' </summary>
    Private Sub HelpExit()
        Select Case My.Settings.Languaje
            Case "es-ES"
                HelpTextBox.Text = "Salir de la aplicación"
            Case "en-EN"
                HelpTextBox.Text = "Exit application"
        End Select
    End Sub
    ''' <summary>
    ''' Shown while hovering Label3. Its click runs the disable, start, translate, enable and read
    ''' sequence rather than only clearing the form.
    ''' </summary>
    Private Sub HelpBack()
        Select Case My.Settings.Languaje
            Case "es-ES"
                HelpTextBox.Text = "Reiniciar aplicación"
            Case "en-EN"
                HelpTextBox.Text = "Restart app"
        End Select
    End Sub
    ''' <summary>
    ''' The site named in both texts is the same host that WebLabel_Click opens, so a change to that
    ''' address belongs in all three strings.
    ''' </summary>
    Private Sub HelpWebSite()
        Select Case My.Settings.Languaje
            Case "es-ES"
                HelpTextBox.Text = "Visítenos en www.vendor-site.example"
            Case "en-EN"
                HelpTextBox.Text = "Visit us at www.vendor-site.example"
        End Select
    End Sub

    ''' <summary>
    ''' The help text follows the mouse. Entering a setting's label, bar or value shows that topic's
    ''' help, and leaving any of them restores HelpGeneral.
    ''' </summary>
    Private Sub EmbragueNuevoTrackBar_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles EmbragueNuevoTrackBar.MouseEnter
        ' EmbragueNuevo is the throttle response setting. Its bar, its name label and
        ' NewRampValueLabel all call HelpRampa, so the three share one help text.
        HelpRampa()
    End Sub

    Private Sub EmbragueNuevoLabel_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles EmbragueNuevoLabel.MouseEnter
        HelpRampa()
    End Sub

    ''' <summary>
    ''' The speed bar, its label and NewSpeedValueLabel all route to HelpSpeed.
    ''' </summary>
    Private Sub VelocidadNuevaTrackBar_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles VelocidadNuevaTrackBar.MouseEnter
        HelpSpeed()
    End Sub

    Private Sub VelocidadNuevaLabel_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles VelocidadNuevaLabel.MouseEnter
        HelpSpeed()
    End Sub


    ''' <summary>
    ''' The regen bar, its label and NewRegenValueLabel all route to HelpRegen.
    ''' </summary>
    Private Sub RegeneracionNuevaTrackBar_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles RegeneracionNuevaTrackBar.MouseEnter
        HelpRegen()
    End Sub

    Private Sub RegeneracionNuevaLabel_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles RegeneracionNuevaLabel.MouseEnter
        HelpRegen()
    End Sub
    ''' <summary>
    ''' Leaving either power control restores the general help, the same as for the other settings.
    ''' </summary>
    Private Sub PotenciaNuevaTrackBar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PotenciaNuevaTrackBar.MouseLeave
        HelpGeneral()
    End Sub

    Private Sub PotenciaNuevaLabel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PotenciaNuevaLabel.MouseLeave
        HelpGeneral()
    End Sub
    Private Sub EmbragueNuevoTrackBar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles EmbragueNuevoTrackBar.MouseLeave
        HelpGeneral()
    End Sub

    Private Sub EmbragueNuevoLabel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles EmbragueNuevoLabel.MouseLeave
        HelpGeneral()
    End Sub
    Private Sub VelocidadNuevaLabel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles VelocidadNuevaLabel.MouseLeave
        HelpGeneral()
    End Sub

    Private Sub VelocidadNuevaTrackBar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles VelocidadNuevaTrackBar.MouseLeave
        HelpGeneral()
    End Sub
    Private Sub RegeneracionNuevaTrackBar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RegeneracionNuevaTrackBar.MouseLeave
        HelpGeneral()
    End Sub

    Private Sub RegeneracionNuevaLabel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RegeneracionNuevaLabel.MouseLeave
        HelpGeneral()
    End Sub
    ''' <summary>
    ''' Leave is a focus event, raised when the control loses input focus, not when the pointer
    ''' moves off it as with MouseLeave.
    ''' </summary>
    Private Sub PotenciaNuevaUD_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
        HelpGeneral()
    End Sub
#End Region
#Region "MAPAS"
    ''' <summary>
    ''' Low preset: 50% power, 50% speed, throttle value 50, regen 10%. Only the "New" fields and
    ''' controls change; the current-settings fields keep the values read before.
    ''' </summary>
    Private Sub MAP1()
        ' Each value must lie within its TrackBar's Minimum to Maximum range. Setting
        ' TrackBar.Value outside that range throws ArgumentOutOfRangeException and stops the
        ' routine partway, with the fields already changed.
        PARMaxMotorCurrentNew = 50
        PARMaxMotorSpeedNew = 50
        PARMaxThrottleRateNew = 50
        PARRegenNew = 10

        ' Each field is assigned before its TrackBar, so the field and the control hold the same
        ' value afterwards.
        PotenciaNuevaTrackBar.Value = PARMaxMotorCurrentNew
        ' Power is shown as stored, with " %" appended, so a field of 50 reads "50 %".
        NewPowerValueLabel.Text = PARMaxMotorCurrentNew.ToString & " %"
        ' The throttle bar holds the raw stored value, while its label below shows half of it. The
        ' bar position and the displayed percentage therefore use different scales.
        EmbragueNuevoTrackBar.Value = PARMaxThrottleRateNew
        ' The throttle label shows half the stored value. "/" always divides in Double, and
        ' Math.Round rounds halves to even: 50 gives 25 %, 25 gives 12 % (12.5 rounds down), 10
        ' gives 5 %.
        NewRampValueLabel.Text = (Math.Round(PARMaxThrottleRateNew / 2)).ToString & " %"
        ' Speed and regen are shown unscaled, like power. Only the throttle value is halved for
        ' display.
        VelocidadNuevaTrackBar.Value = PARMaxMotorSpeedNew
        NewSpeedValueLabel.Text = PARMaxMotorSpeedNew.ToString & " %"
        RegeneracionNuevaTrackBar.Value = PARRegenNew
        NewRegenValueLabel.Text = PARRegenNew.ToString & " %"

    End Sub
    ''' <summary>
    ''' Medium preset: 75% power and speed, throttle value 25 (shown as 12 %), regen 10%.
    ''' </summary>
    Private Sub MAP2()

        ' The values are set in the same order as in MAP1: power, speed, throttle, regen. Each
        ' must fit its bar's range for the same reason.
        PARMaxMotorCurrentNew = 75
        PARMaxMotorSpeedNew = 75
        PARMaxThrottleRateNew = 25
        PARRegenNew = 10

        ' The control updates repeat MAP1 line for line. A change to a label's format has to be
        ' made in all three presets and in CopyParameters to keep them matching.
        PotenciaNuevaTrackBar.Value = PARMaxMotorCurrentNew
        NewPowerValueLabel.Text = PARMaxMotorCurrentNew.ToString & " %"
        EmbragueNuevoTrackBar.Value = PARMaxThrottleRateNew
        ' Math.Round on a Double returns a Double, and ToString on a whole Double prints no
        ' decimals, so 12.5 gives "12" rather than "12.0".
        NewRampValueLabel.Text = (Math.Round(PARMaxThrottleRateNew / 2)).ToString & " %"
        VelocidadNuevaTrackBar.Value = PARMaxMotorSpeedNew
        NewSpeedValueLabel.Text = PARMaxMotorSpeedNew.ToString & " %"
        RegeneracionNuevaTrackBar.Value = PARRegenNew
        NewRegenValueLabel.Text = PARRegenNew.ToString & " %"

    End Sub
    ''' <summary>
    ''' Full preset: 100% power and speed, throttle value 10 (shown as 5 %), regen 10%. All three
    ''' presets use the same regen value.
    ''' </summary>
    Private Sub MAP3()
        ' 100 is the largest value any preset writes to the power and speed bars, so those bars
        ' need a Maximum of at least 100.
        PARMaxMotorCurrentNew = 100
        PARMaxMotorSpeedNew = 100
        PARMaxThrottleRateNew = 10
        PARRegenNew = 10

        PotenciaNuevaTrackBar.Value = PARMaxMotorCurrentNew
        NewPowerValueLabel.Text = PARMaxMotorCurrentNew.ToString & " %"
        EmbragueNuevoTrackBar.Value = PARMaxThrottleRateNew
        ' 10 / 2 is exactly 5.0, so no rounding happens, and the label shows "5 %".
        NewRampValueLabel.Text = (Math.Round(PARMaxThrottleRateNew / 2)).ToString & " %"
        VelocidadNuevaTrackBar.Value = PARMaxMotorSpeedNew
        NewSpeedValueLabel.Text = PARMaxMotorSpeedNew.ToString & " %"
        RegeneracionNuevaTrackBar.Value = PARRegenNew
        NewRegenValueLabel.Text = PARRegenNew.ToString & " %"

    End Sub
#End Region
    ' Specify what you want to happen when the Elapsed event is 
    ' raised.
    Private Sub OnTimedEvent(ByVal source As Object, ByVal e As ElapsedEventArgs)
        ' The handler only sets the flag. After one Elapsed period the flag stays True until other
        ' code resets it. With System.Timers.Timer, Elapsed runs on a thread-pool thread unless
        ' SynchronizingObject is set, so the flag may be written off the UI thread.
        _bTimeOut = True
    End Sub
    ''' <summary>
    ''' Turns a numeric communication error code into a message in the chosen language. Codes with
    ''' no case of their own, such as 1 or 10, get the generic "Communication error" text.
    ''' </summary>
    Private Function COMPortErrorDecode(ByVal ErrorCode As Integer) As String
        ' Cases are tested top to bottom and the first match wins. If two of these constants ever
        ' held the same number, the later message could never be returned.
        Select Case ErrorCode
            Case COMPortInvalid '"Please select valid port"
                Select Case My.Settings.Languaje
                    Case "es-ES"
                        Return "Seleccione un puerto válido"
                    Case "en-EN"
                        Return "Please select valid port"
                End Select
            Case COMPortOpenError 'Can not open selected port. Please check serial port configuration and hardware
                Select Case My.Settings.Languaje
                    Case "es-ES"
                        Return "No se puede abrir el puerto seleccionado. Compruebe la configuración de puerto y el hardware"
                    Case "en-EN"
                        Return "Can not open selected port. Please check serial port configuration and hardware"
                End Select
            ' Timeout means the port opened but no answer arrived. The text steers the user to
            ' wiring, power and port choice rather than to the port settings named for open
            ' errors.
            Case COMPortTimeOut
                Select Case My.Settings.Languaje
                    Case "es-ES"
                        Return "La controladora no respondió. Compruebe el cableado, la alimentación, y que el puerto seleccionado es el correcto"
                    Case "en-EN"
                        Return "No controller response. Please check wiring and power and com. port"
                End Select

            ' Two model cases exist: this one reports a model that is not supported at all, while
            ' COMPortModelMismatch reports a model other than the one expected.
            Case COMPortInvalidController
                Select Case My.Settings.Languaje
                    Case "es-ES"
                        Return "Modelo de controladora de motor no compatible"
                    Case "en-EN"
                        Return "Motor controller model not supported"
                End Select

            Case COMPortWriteError
                Select Case My.Settings.Languaje
                    Case "es-ES"
                        Return "Error en la escritura de parámetros"
                    Case "en-EN"
                        Return "Write error"
                End Select

            Case COMPortReadError
                Select Case My.Settings.Languaje
                    Case "es-ES"
                        Return "Error en la lectura de parámetros"
                    Case "en-EN"
                        Return "Read error"
                End Select

            ' A checksum mismatch on received data gets its own message, apart from the general
            ' read error above.
            Case COMPortCheckSumError
                Select Case My.Settings.Languaje
                    Case "es-ES"
                        Return "Error de CRC"
                    Case "en-EN"
                        Return "CRC error"
                End Select

            ' A named serial port failure with its own text. Unknown codes fall through to the
            ' Case Else text instead, which reads differently.
            Case COMPortError
                Select Case My.Settings.Languaje
                    Case "es-ES"
                        Return "Error en el puerto de comunicaciones"
                    Case "en-EN"
                        Return "Serial port error"
                End Select

            ' Reported when no communication ports are available, before any particular port can
            ' be chosen.
            Case COMPortSerialNotFound
                Select Case My.Settings.Languaje
                    Case "es-ES"
                        Return "No se han encontrado puertos de comunicaciones disponibles"
                    Case "en-EN"
                        Return "Communication ports not found"
                End Select

            Case COMPortModelMismatch
                Select Case My.Settings.Languaje
                    Case "es-ES"
                        Return "Modelo de controladora inesperado"
                    Case "en-EN"
                        Return "Unexpected controller model"
                End Select

            Case Else
                Select Case My.Settings.Languaje
                    Case "es-ES"
                        Return "Error de comunicaciones"
                    Case "en-EN"
                        Return "Communication error"
                End Select
        End Select
        ' Reached only when the language setting is neither es-ES nor en-EN, so callers can
        ' receive Nothing instead of a message.
        Return Nothing
    End Function
    ''' <summary>
    ''' A preset click fills only the new-settings panel. Nothing is sent to the controller here.
    ''' </summary>
    Private Sub MAP1Label_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MAP1Label.Click
        MAP1()
    End Sub

    Private Sub MAP2Label_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MAP2Label.Click
        ' Like MAP1 and MAP3, this only fills the new-settings panel. The current-settings panel
        ' stays as last read.
        MAP2()
    End Sub

    Private Sub MAP3Label_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MAP3Label.Click
        MAP3()
    End Sub

    ''' <summary>
    ''' Clickable labels turn black while the mouse is over them and white again when it leaves,
    ''' along with their help text.
    ''' </summary>
    Private Sub MAP1Label_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MAP1Label.MouseEnter
        ' Black marks the label under the pointer. The matching MouseLeave handler sets it back to
        ' White, so the two must change together if the color scheme changes.
        MAP1Label.ForeColor = Color.Black
        HelpMap1()
    End Sub

    Private Sub MAP3Label_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MAP3Label.MouseEnter
        MAP3Label.ForeColor = Color.Black
        HelpMap3()
    End Sub

    Private Sub MAP3Label_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MAP3Label.MouseLeave
        MAP3Label.ForeColor = Color.White
        HelpGeneral()
    End Sub

    Private Sub MAP2Label_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MAP2Label.MouseEnter
        MAP2Label.ForeColor = Color.Black
        HelpMap2()
    End Sub

    Private Sub MAP2Label_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MAP2Label.MouseLeave
        MAP2Label.ForeColor = Color.White
        HelpGeneral()
    End Sub

    Private Sub MAP1Label_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MAP1Label.MouseLeave
        MAP1Label.ForeColor = Color.White
        HelpGeneral()
    End Sub

    ''' <summary>
    ''' Save, Open, Send and Read each hand off to one routine, so the labels only decide which
    ''' action runs.
    ''' </summary>
    Private Sub SaveLabel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveLabel.Click
        Guardar()
    End Sub

    Private Sub OpenLabel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpenLabel.Click
        Abrir()

    End Sub

    Private Sub DownLoadLabel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DownLoadLabel.Click
        ' Each label click calls its routine directly with no confirmation. Clicking Send runs
        ' Escribir at once with whatever the new-settings fields hold, including values from a
        ' preset or a copied set.
        Escribir()
    End Sub

    Private Sub UploadLabel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UploadLabel.Click
        ' Leer is also the last step of the Label3 restart sequence, so Read and Restart both end
        ' in the same read.
        Leer()

    End Sub

    Private Sub UploadLabel_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles UploadLabel.MouseEnter
        UploadLabel.ForeColor = Color.Black
        HelpUpload()
    End Sub

    Private Sub UploadLabel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles UploadLabel.MouseLeave
        UploadLabel.ForeColor = Color.White
        HelpGeneral()
    End Sub

    Private Sub DownLoadLabel_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DownLoadLabel.MouseEnter
        DownLoadLabel.ForeColor = Color.Black
        HelpDownload()
    End Sub

    Private Sub DownLoadLabel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DownLoadLabel.MouseLeave
        DownLoadLabel.ForeColor = Color.White
        HelpGeneral()
    End Sub

    Private Sub OpenLabel_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpenLabel.MouseEnter
        OpenLabel.ForeColor = Color.Black
        HelpOpen()
    End Sub

    Private Sub OpenLabel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpenLabel.MouseLeave
        OpenLabel.ForeColor = Color.White
        HelpGeneral()
    End Sub

    Private Sub SaveLabel_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveLabel.MouseEnter
        SaveLabel.ForeColor = Color.Black
        HelpSave()
    End Sub

    Private Sub SaveLabel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveLabel.MouseLeave
        SaveLabel.ForeColor = Color.White
        HelpGeneral()
    End Sub

    Private Sub Label2_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Environment.Exit ends the process at once with exit code 1, without FormClosing events.
        ' The language setting survives because its click handlers call My.Settings.Save
        ' themselves.
        Environment.Exit(1)

    End Sub

    ''' <summary>
    ''' Hovering follows the same black-on-enter, white-on-leave pattern, here paired with the exit
    ''' help text.
    ''' </summary>
    Private Sub Label2_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        Label2.ForeColor = Color.Black
        HelpExit()
    End Sub

    Private Sub Label2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        Label2.ForeColor = Color.White
        HelpGeneral()
    End Sub


    Private Sub WebLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WebLabel.Click
        ' On .NET Framework, Process.Start with a URL goes through the shell, so the default
        ' browser opens the page.
        Process.Start("http://www.vendor-site.example")
    End Sub

    Private Sub WebLabel_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles WebLabel.MouseEnter
        WebLabel.ForeColor = Color.Black
        HelpWebSite()
    End Sub

    Private Sub WebLabel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles WebLabel.MouseLeave
        WebLabel.ForeColor = Color.White
        HelpGeneral()
    End Sub

    ''' <summary>
    ''' Restart sequence. The UI is disabled while StartApp runs. Translate then reapplies the
    ''' language texts and rebuilds the battery label from LIVEPAR_VBAT. The UI is enabled again
    ''' before the parameters are read.
    ''' </summary>
    Private Sub Label3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label3.Click
        ' DisableUI comes first so that no other label can start a port action while StartApp is
        ' still running.
        DisableUI()
        StartApp()
        Translate()
        EnableUI()
        Leer()
    End Sub

    Private Sub Label3_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label3.MouseEnter
        Label3.ForeColor = Color.Black
        HelpBack()

    End Sub

    Private Sub Label3_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label3.MouseLeave
        Label3.ForeColor = Color.White
        HelpGeneral()
    End Sub

    ''' <summary>
    ''' The Text handlers mirror the label handlers: entering shows the setting's help and leaving
    ''' restores the general help.
    ''' </summary>
    Private Sub PotenciaNuevaText_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        HelpPotencia()
    End Sub

    Private Sub PotenciaNuevaText_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        HelpGeneral()
    End Sub

    Private Sub EmbragueNuevoText_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        HelpRampa()
    End Sub

    Private Sub EmbragueNuevoText_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        HelpGeneral()
    End Sub

    Private Sub VelocidadNuevaText_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        HelpSpeed()
    End Sub

    Private Sub VelocidadNuevaText_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        HelpGeneral()

    End Sub

    Private Sub RegeneracionNuevaText_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        HelpRegen()
    End Sub

    Private Sub RegeneracionNuevaText_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        HelpGeneral()

    End Sub


    ''' <summary>
    ''' Makes the new settings equal to the current ones, so a following send starts from the values
    ''' last read.
    ''' </summary>
    Private Sub CopyParameters()

        ' Values flow from the current fields, filled when parameters are read, into the New
        ' fields. A following send then writes back exactly what was read unless the user changes
        ' it.
        PARMaxMotorCurrentNew = PARMaxMotorCurrent
        PARMaxMotorSpeedNew = PARMaxMotorSpeed
        PARMaxThrottleRateNew = PARMaxThrottleRate
        PARRegenNew = PARRegen


        ' A value read from the controller that lies outside a bar's Minimum to Maximum range
        ' makes this assignment throw ArgumentOutOfRangeException. The New fields have already
        ' been overwritten by then.
        PotenciaNuevaTrackBar.Value = PARMaxMotorCurrentNew
        NewPowerValueLabel.Text = PARMaxMotorCurrentNew.ToString & " %"
        EmbragueNuevoTrackBar.Value = PARMaxThrottleRateNew
        ' Same halving as the presets: a stored throttle value of 30 shows as "15 %".
        NewRampValueLabel.Text = (Math.Round(PARMaxThrottleRateNew / 2)).ToString & " %"
        VelocidadNuevaTrackBar.Value = PARMaxMotorSpeedNew
        NewSpeedValueLabel.Text = PARMaxMotorSpeedNew.ToString & " %"
        RegeneracionNuevaTrackBar.Value = PARRegenNew
        NewRegenValueLabel.Text = PARRegenNew.ToString & " %"

    End Sub

    ''' <summary>
    ''' The power value label shows the same help as the power Text handlers, HelpPotencia.
    ''' </summary>
    Private Sub NewPowerValueLabel_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles NewPowerValueLabel.MouseEnter
        HelpPotencia()
    End Sub

    Private Sub NewPowerValueLabel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles NewPowerValueLabel.MouseLeave
        HelpGeneral()
    End Sub

    Private Sub NewRampValueLabel_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles NewRampValueLabel.MouseEnter
        HelpRampa()
    End Sub

    Private Sub NewRampValueLabel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles NewRampValueLabel.MouseLeave
        HelpGeneral()
    End Sub

    Private Sub NewSpeedValueLabel_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles NewSpeedValueLabel.MouseEnter
        HelpSpeed()
    End Sub

    Private Sub NewSpeedValueLabel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles NewSpeedValueLabel.MouseLeave
        HelpGeneral()
    End Sub

    Private Sub NewRegenValueLabel_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles NewRegenValueLabel.MouseEnter
        HelpRegen()
    End Sub

    Private Sub NewRegenValueLabel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles NewRegenValueLabel.MouseLeave
        HelpGeneral()
    End Sub

    ''' <summary>
    ''' Label1 only changes color on hover and shows no help text, unlike the other action labels.
    ''' </summary>
    Private Sub Label1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.MouseEnter
        Label1.ForeColor = Color.Black
    End Sub

    Private Sub Label1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.MouseLeave
        Label1.ForeColor = Color.White
    End Sub

    Private Sub Label1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.Click
        ' Same immediate exit with code 1 as the other exit label. No unsaved state is written.
        Environment.Exit(1)
    End Sub

    Private Sub EnglishLabel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EnglishLabel.Click
        ' Translate runs before Save, so the labels change at once. Save makes the choice persist
        ' to the next start.
        My.Settings.Languaje = "en-EN"
        Translate()
        My.Settings.Save()
    End Sub

    Private Sub SpanishLabel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SpanishLabel.Click
        ' Same order as the English handler: store the setting, relabel at once, then persist the
        ' choice.
        My.Settings.Languaje = "es-ES"
        Translate()
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' Sets every fixed label text for the chosen language, then shows the general help. With an
    ''' unrecognized language the labels keep their current text, but HelpGeneral still runs.
    ''' </summary>
    Private Sub Translate()
        ' Both the current-settings and new-settings name labels get the same text, so the two
        ' group boxes read alike in either language.
        Select Case My.Settings.Languaje
            Case "es-ES"
                PowerLabel.Text = "Potencia"
                PotenciaNuevaLabel.Text = "Potencia"
                EmbragueLabel.Text = "Respuesta acelerador"
                EmbragueNuevoLabel.Text = "Respuesta acelerador"
                VelocidadLabel.Text = "Velocidad"
                VelocidadNuevaLabel.Text = "Velocidad"
                Label2.Text = "CONFIGURACIONES:"
                MAP1Label.Text = "MIN"
                MAP2Label.Text = "MED"
                ' The leading space in " MAX" is displayed text. The English branch pads several
                ' labels with spaces in the same way.
                MAP3Label.Text = " MAX"
                UploadLabel.Text = "LEER"
                DownLoadLabel.Text = "ENVIAR"
                OpenLabel.Text = "ABRIR"
                SaveLabel.Text = "GUARDAR"
                MemoriaInternaGroupBox.Text = "Parámetros actuales"
                ParametrosNuevosGroupBox.Text = "Parámetros nuevos"
                ' The battery voltage is an Integer, so it always shows as a whole number, for
                ' example "Voltaje batería = 24 V".
                VbatLabel.Text = "Voltaje batería = " & LIVEPAR_VBAT & " V"
            Case "en-EN"
                PowerLabel.Text = "Power"
                PotenciaNuevaLabel.Text = "Power"
                EmbragueLabel.Text = "Throttle response"
                EmbragueNuevoLabel.Text = "Throttle response"
                VelocidadLabel.Text = "Speed"
                VelocidadNuevaLabel.Text = "Speed"
                Label2.Text = "QUICK SETTINGS:"
                MAP1Label.Text = "LOW"
                MAP2Label.Text = "MED"
                MAP3Label.Text = "FULL"
                ' The padding spaces in these texts, such as "READ  " and " SEND  ", are shown as
                ' written, and trimming them changes what the labels display.
                UploadLabel.Text = "READ  "
                DownLoadLabel.Text = " SEND  "
                OpenLabel.Text = "OPEN  "
                SaveLabel.Text = "  SAVE  "
                MemoriaInternaGroupBox.Text = "Current settings"
                ParametrosNuevosGroupBox.Text = "New settings"
                VbatLabel.Text = "Battery voltage = " & LIVEPAR_VBAT & " V"
        End Select

        ' This runs after either branch and also when neither matches, so each Translate call ends
        ' by refreshing the help box.
        HelpGeneral()


    End Sub


    ''' <summary>
    ''' The language labels only change color on hover and show no help text.
    ''' </summary>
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

    Private Sub VelocidadNuevaLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VelocidadNuevaLabel.Click

    End Sub

    Private Sub Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any stored value other than the two supported languages, including an empty one, is
        ' replaced by en-EN and saved. With Option Compare Text, a value that differs only in
        ' case, such as EN-en, is kept and still matches the Select Case elsewhere.
        If My.Settings.Languaje <> "es-ES" And My.Settings.Languaje <> "en-EN" Then
            ' The fix is stored first so that Translate picks the English branch, and saved last
            ' so the corrected value is used on later starts. With a valid stored language,
            ' Main_Load itself calls neither Translate nor Save.
            My.Settings.Languaje = "en-EN"
            Translate()
            My.Settings.Save()
        End If
    End Sub

    Private Sub VersionLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VersionLabel.Click

    End Sub

    Private Sub EmbragueLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EmbragueLabel.Click

    End Sub

    Private Sub VbatLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VbatLabel.Click

    End Sub
End Class
