' Moves four drive parameters (max motor current, throttle rate, max motor speed, regeneration)
' between the form and either a text file or the controller. Guardar writes eleven lines: a fixed
' header, the four current values and a CheckSumCalc result. Abrir reads those lines back and
' accepts them only if CheckSum returns 1 and the header matches, then loads in-range values into
' the New variables and trackbars. Leer fetches values through LeerParametros, replaces
' out-of-range ones with their minimum and fills the current-value controls. Option Compare Text
' makes the language Select Case tests case-insensitive; any Languaje other than es-ES or en-EN
' shows no localized message.
Option Compare Text

Imports KIDSV2.My
Imports System.Management
Imports System.IO.Ports

Partial Public Class Main
    Inherits System.Windows.Forms.Form

    Private Sub Abrir()
        ' Holds the eleven bytes of a saved file, one per line: six header bytes in indices 0 to
        ' 5, the four parameters in indices 6 to 9 and the checksum in index 10.
        Dim dato(10) As Byte
        Dim iCheckSum As Integer

        'Inicializar nombre de archivo
        OpenFileDialog1.FileName = ""
        'Muestra el cuadro de diálogo Abrir archivo 
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim sFileName As String
            'Abre el archivo
            Try
                'Obtiene el nombre del archivo
                sFileName = OpenFileDialog1.FileName
                ' File number 1 is also used by Guardar, and both methods close it on success and
                ' in the Catch. A line that is not a whole number from 0 to 255, or a file with
                ' fewer than eleven lines, makes Convert.ToByte or LineInput throw and ends in the
                ' Catch.
                FileOpen(1, sFileName, OpenMode.Input)
                dato(0) = Convert.ToByte(LineInput(1))
                dato(1) = Convert.ToByte(LineInput(1))
                dato(2) = Convert.ToByte(LineInput(1))
                dato(3) = Convert.ToByte(LineInput(1))
                dato(4) = Convert.ToByte(LineInput(1))
                dato(5) = Convert.ToByte(LineInput(1))
                dato(6) = Convert.ToByte(LineInput(1))
                dato(7) = Convert.ToByte(LineInput(1))
                dato(8) = Convert.ToByte(LineInput(1))
                dato(9) = Convert.ToByte(LineInput(1))
                dato(10) = Convert.ToByte(LineInput(1))
                FileClose(1)
            Catch ex As Exception
                FileClose(1)
                'Informa que la operación ha fallado.
                MessageBox.Show("Error")
                'Sale del procedimiento sin mostrar ningún cuadro de 
                'diálogo de mensaje que informe sobre el resultado de 
                'la operación.
                Exit Sub
            End Try

            'Decodifico la trama y la guardo en las 4 variable Max Current, Regeneracion, Actel Rate y Velocidad
            iCheckSum = CheckSum(dato, 11)
            ' Both tests must pass: the checksum over all eleven bytes must give 1, and bytes 0 to
            ' 5 must equal the header Guardar writes (&H11 is 17, &H1A is 26). For example, a file
            ' whose first line is 18 is rejected even if its checksum matches.
            If (iCheckSum = 1 And dato(0) = 17 And dato(1) = 3 And dato(2) = 1 And dato(3) = 4 And dato(4) = 1 And dato(5) = 26) Then


                ' The accepted ranges for a loaded file are power 20 to 100, ramp 10 to 50, speed
                ' 30 to 100 and regen 0 to 20.
                If (dato(6) >= PARMaxMotorCurrentMin And dato(6) <= PARMaxMotorCurrentMax) Then
                    ' Only an in-range value is stored in the New variable; the out-of-range
                    ' branch moves the trackbar to the minimum but does not assign
                    ' PARMaxMotorCurrentNew here. All four parameters follow this pattern with
                    ' their own warning, so one file can raise up to four warnings before the
                    ' success message.
                    PARMaxMotorCurrentNew = dato(6)
                    PotenciaNuevaTrackBar.Value = PARMaxMotorCurrentNew
                Else
                    PotenciaNuevaTrackBar.Value = PARMaxMotorCurrentMin
                    Select Case My.Settings.Languaje
                        Case "es-ES"
                            MessageBox.Show("Parámetro de potencia fuera de rango")
                        Case "en-EN"
                            MessageBox.Show("Power parameter out of range")
                    End Select
                End If

                If (dato(7) >= PARMaxThrottleRateMin And dato(7) <= PARMaxThrottleRateMax) Then
                    PARMaxThrottleRateNew = dato(7)
                    EmbragueNuevoTrackBar.Value = PARMaxThrottleRateNew
                Else
                    EmbragueNuevoTrackBar.Value = PARMaxThrottleRateMin
                    Select Case My.Settings.Languaje
                        Case "es-ES"
                            MessageBox.Show("Parámetro de rampa fuera de rango")
                        Case "en-EN"
                            MessageBox.Show("Ramp parameter out of range")
                    End Select

                End If

                If (dato(8) >= PARMaxMotorSpeedMin And dato(8) <= PARMaxMotorSpeedMax) Then
                    PARMaxMotorSpeedNew = dato(8)
                    VelocidadNuevaTrackBar.Value = PARMaxMotorSpeedNew
                Else
                    VelocidadNuevaTrackBar.Value = PARMaxMotorSpeedMin
                    Select Case My.Settings.Languaje
                        Case "es-ES"
                            MessageBox.Show("Parámetro de velocidad fuera de rango")
                        Case "en-EN"
                            MessageBox.Show("Speed parameter out of range")
                    End Select
                End If

                If (dato(9) >= PARRegenMin And dato(9) <= PARRegenMax) Then
                    PARRegenNew = dato(9)
                    RegeneracionNuevaTrackBar.Value = PARRegenNew
                Else
                    RegeneracionNuevaTrackBar.Value = PARRegenMin
                    Select Case My.Settings.Languaje
                        Case "es-ES"
                            MessageBox.Show("Parámetro de regeneración fuera de rango")
                        Case "en-EN"
                            MessageBox.Show("Regeneration parameter out of range")
                    End Select

                End If
                ' Reached after any mix of in-range and out-of-range values, so the success
                ' message also appears when some parameters fell back to their minimum.
                Select Case My.Settings.Languaje
                    Case "es-ES"
                        MessageBox.Show("Parámetros leidos con éxito")
                    Case "en-EN"
                        MessageBox.Show("Parameters loaded successsfully")
                End Select

            Else
                Select Case My.Settings.Languaje
                    Case "es-ES"
                        MessageBox.Show("Archivo de parametros incorrecto")
                    Case "en-EN"
                        MessageBox.Show("Wrong parámeter file")
                End Select
            End If
        End If
    End Sub

    Private Sub Guardar()
        Dim sFileName As String

        'Inicializar nombre de archivo
        SaveFileDialog1.FileName = ""
        'Muestra el cuadro de diálogo Guardar
        Try
            If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                'Obtiene el nombre del archivo
                sFileName = SaveFileDialog1.FileName
                'Abre el archivo
                FileOpen(1, sFileName, OpenMode.Output)
                ' The six header values written here must match the bytes Abrir compares against.
                ' The four parameters after them must stay in this order to land in dato(6) to
                ' dato(9).
                WriteLine(1, 17)
                WriteLine(1, 3)
                WriteLine(1, 1)
                WriteLine(1, 4)
                WriteLine(1, 1)
                WriteLine(1, 26)

                ' Saves the current values last taken from the controller, not the New values that
                ' Abrir and the New trackbars hold.
                WriteLine(1, PARMaxMotorCurrent)
                WriteLine(1, PARMaxThrottleRate)
                WriteLine(1, PARMaxMotorSpeed)
                WriteLine(1, PARRegen)

                Dim trama(9) As Byte
                trama(0) = &H11
                trama(1) = &H3
                trama(2) = &H1
                trama(3) = &H4
                trama(4) = &H1
                trama(5) = &H1A
                trama(6) = PARMaxMotorCurrent
                trama(7) = PARMaxThrottleRate
                trama(8) = PARMaxMotorSpeed
                trama(9) = PARRegen

                ' The checksum is computed over the same ten bytes just written, header included,
                ' and becomes the eleventh line that Abrir reads into dato(10).
                WriteLine(1, CheckSumCalc(trama, 10))


                FileClose(1)
                Select Case My.Settings.Languaje
                    Case "es-ES"
                        MessageBox.Show("Parámetros guardados con éxito")
                    Case "en-EN"
                        MessageBox.Show("Parameters saved successsfully")
                End Select
            End If
        Catch ex As Exception
            FileClose(1)
            'Informa que la operación ha fallado.
            MessageBox.Show("Error")
            'Sale del procedimiento sin mostrar ningún cuadro de 
            'diálogo de mensaje que informe sobre el resultado de 
            'la operación.
            Exit Sub
        End Try
    End Sub

    Private Sub Leer()
        Dim iError As Integer
        Dim bParamWarning As Boolean

        'Lee los parametros
        Wait.Show()

        ' Update and Refresh make the wait form paint now, because LeerParametros runs
        ' synchronously on this same thread and would otherwise hold up the repaint until it
        ' returns.
        Wait.Update()
        Wait.Refresh()

        iError = LeerParametros()
        iModeloDetectadoLectura = iModeloDetectado

        Wait.Hide()

        'Nos aseguramos de cerrar el puerto COM
        If spSerialPort.IsOpen Then spSerialPort.Close()

        ' If on an Integer treats any nonzero code as an error, which COMPortErrorDecode turns
        ' into text. By this point the serial port has already been closed, whether or not the
        ' read succeeded.
        If iError Then
            MessageBox.Show(COMPortErrorDecode(iError))
            ' After a failed read, the download control is disabled and every value label shows
            ' Err until a later successful read.
            DownLoadLabel.Enabled = False

            PowerValueLabel.Text = "Err"
            NewPowerValueLabel.Text = "Err"
            SpeedValueLabel.Text = "Err"
            NewSpeedValueLabel.Text = "Err"
            RampValueLabel.Text = "Err"
            NewRampValueLabel.Text = "Err"
            RegenValueLabel.Text = "Err"
            NewRegenValueLabel.Text = "Err"
            VbatLabel.Text = "Err"
            ModelLabel.Text = ""
        Else
            DownLoadLabel.Enabled = True


            Select Case My.Settings.Languaje
                Case "es-ES"
                    MessageBox.Show("Parámetros leídos con éxito")
                Case "en-EN"
                    MessageBox.Show("Parameters successfully uploaded")
            End Select

            'Verificar que los parametros en el controlador tienen valores posibles
            bParamWarning = False

            ' Each out-of-range parameter is replaced by its minimum before it is assigned to its
            ' trackbar. As a result, each trackbar only receives values between the matching Min
            ' and Max.
            If (PARMaxMotorCurrent < PARMaxMotorCurrentMin Or PARMaxMotorCurrent > PARMaxMotorCurrentMax) Then
                PARMaxMotorCurrent = PARMaxMotorCurrentMin
                bParamWarning = True
            End If

            PowerTrackBar.Value = PARMaxMotorCurrent
            PowerValueLabel.Text = Convert.ToString(PARMaxMotorCurrent) + " %"


            If (PARMaxThrottleRate < PARMaxThrottleRateMin Or PARMaxThrottleRate > PARMaxThrottleRateMax) Then
                PARMaxThrottleRate = PARMaxThrottleRateMin
                bParamWarning = True
            End If

            EmbragueTrackBar.Value = PARMaxThrottleRate
            ' The ramp label shows half the rate, and Math.Round sends ties to the nearest even
            ' integer. For example, a rate of 35 gives 17.5 and shows 18 %, while a rate of 25
            ' gives 12.5 and shows 12 %.
            RampValueLabel.Text = Convert.ToString(Math.Round(PARMaxThrottleRate / 2)) + " %"

            If (PARMaxMotorSpeed < PARMaxMotorSpeedMin Or PARMaxMotorSpeed > PARMaxMotorSpeedMax) Then
                PARMaxMotorSpeed = PARMaxMotorSpeedMin
                bParamWarning = True
            End If

            VelocidadTrackBar.Value = PARMaxMotorSpeed
            SpeedValueLabel.Text = Convert.ToString(PARMaxMotorSpeed) + " %"


            If (PARRegen < PARRegenMin Or PARRegen > PARRegenMax) Then
                PARRegen = PARRegenMin
                bParamWarning = True
            End If

            RegeneracionTrackBar.Value = PARRegen
            RegenValueLabel.Text = Convert.ToString(PARRegen) + " %"

            Select Case My.Settings.Languaje
                Case "es-ES"
                    VbatLabel.Text = "Voltaje Batería = " & LIVEPAR_VBAT & " V"
                Case "en-EN"
                    VbatLabel.Text = "Battery voltage = " & LIVEPAR_VBAT & " V"
            End Select


            ' iModeloDetectadoLectura is copied again after CopyParameters. Only model codes 2 and
            ' 3 get a name; any other code leaves the label empty.
            CopyParameters()
            iModeloDetectadoLectura = iModeloDetectado

            If iModeloDetectadoLectura = 2 Then
                ModelLabel.Text = "KIDS10"
            ElseIf iModeloDetectadoLectura = 3 Then
                ModelLabel.Text = "KIDS12"
            Else
                ModelLabel.Text = ""
            End If

        End If

    End Sub

End Class
