Option Compare Text

Imports System.IO.StringReader
Imports System.Management
Imports System.IO.Ports
Imports System.Resources
Imports System.Linq
Imports System.Xml.XPath

Partial Public Class Main
    Inherits System.Windows.Forms.Form

#Region "Declarations"
    'private Constants

    'Constant for detected model number
    ' Constant for detected model on the read operation
    ' Constant for detected model on the write operation
    'Array to store parameters before sending them to the controller
    'Min speed in movfwd()

    'private Declarations
    'Actual parameter values (old values)
    'New parameter values

#End Region

#Region "Methods"

    ''' <summary>
    ''' Do write operation to the controller
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Escribir()
        'Define local variables
        Dim intWriteResult As Integer
        ' Integers start at 0, so a skipped write or read counts as success when results are
        ' checked.
        Dim intPostReadResult As Integer
        Dim intPreReadResult As Integer
        Dim i As Integer

        ' The wait form is updated and refreshed here because the serial calls below block the UI
        ' thread, and it would not repaint otherwise.
        Wait.Show()
        'Display "wait" form
        Wait.Update()
        Wait.Refresh()
        'Do a PRE-write read operation. 
        'This will determine which is the connected model, check if data acquisition is ongoing and save current parameter values
        intPreReadResult = LeerParametros()
        'Copy detected model for read process on a temporary constant. We will compare it after the write process with the detected model
        iModeloDetectadoEscritura = iModeloDetectado
        'Compare the model detected on the read operation with the model detected before writing. If they are different, indicate that currently adjusted parameters are from a different model
        If intPreReadResult <> 0 Or (iModeloDetectadoLectura <> iModeloDetectadoEscritura) Then
            ' A failed pre-write read or a model change since the last read stops the write. No
            ' parameter is sent, and the read's error, or else error 12, is reported.
            If intPreReadResult = 0 Then intPreReadResult = COMPortModelMismatch
        Else
            'Do write operations
            'Set write structure to device
            For i = 0 To iParameters - 1
                'Set the write structure: masked values are taken from the read structure,
                'the others from the iParametersArray value
                If KBSWriteStruct.GetMask(i) Then
                    ' Masked indices take their value from KBSReadStruct, which no read fills, so
                    ' the write sets them to its default table.
                    KBSWriteStruct.SetParameter(i, KBSReadStruct.GetParameter(i))
                Else
                    ' Unmasked indices take their value from iParametersArray, so it must hold at
                    ' least 130 entries (0 to 129).
                    KBSWriteStruct.SetParameter(i, iParametersArray(i))
                End If
            Next
            'Set parameters to new calculated parameters
            'Potencia máxima
            KBSWriteStruct.SetParameter(14, PARMaxMotorCurrentNew)
            'Regeneración
            KBSWriteStruct.SetParameter(16, PARRegenNew)
            'Aceleración
            KBSWriteStruct.SetParameter(21, PARMaxThrottleRateNew)
            'Velocidad maxima
            KBSWriteStruct.SetParameter(34, PARMaxMotorSpeedNew)
            'Set parameter 100 for the different models 
            'XDD3 R2
            If iModeloDetectadoEscritura = 2 Then
                ' Parameter 100 is set only for models 2 and 3. Any other model keeps the value
                ' copied in the loop above.
                KBSWriteStruct.SetParameter(100, KIDS10_16_MaxBatteryCurrent)
                'PMC
            ElseIf iModeloDetectadoEscritura = 3 Then
                'Force PAR100 to 30 on PMC models
                KBSWriteStruct.SetParameter(100, KIDS12_16V1_MaxBatteryCurrent)
            End If

            ' write calculated model's array data to the device
            intWriteResult = EscribirParametros()
            'Perform a POST-write read, in order to verify that the data has been actually stored.
            intPostReadResult = LeerParametros()
        End If
        'Hide "wait" form
        Wait.Hide()
        'Close serial port
        If spSerialPort.IsOpen Then spSerialPort.Close()
        'If serial port actions have failed, show the operation which cause the failure
        '12 indicates a mismatch on the reading of the pc parameters and the write operation
        If intWriteResult <> 0 Or intPostReadResult <> 0 Or intPreReadResult <> 0 Then
            ' Error precedence is the write result first, then the post-write read, then the
            ' pre-write read or the model mismatch. When the write is stopped the first two stay
            ' at their default of 0, so the pre-write read's code or 12 is the one shown.
            Dim intErrorCode As Integer = intWriteResult
            If intErrorCode = 0 Then intErrorCode = intPostReadResult
            If intErrorCode = 0 Then intErrorCode = intPreReadResult
            MessageBox.Show(COMPortErrorDecode(intErrorCode))
            ' The model label is cleared on any failure, so no model is shown for unverified
            ' parameters.
            ModelLabel.Text = ""
        ElseIf intWriteResult = 0 And intPostReadResult = 0 And intPreReadResult = 0 Then
            'All operations - read and write - have completed successfully
            'Set TrackBar values
            Dim ValueOutOfBounds As Boolean = False
            '
            If PARMaxMotorCurrent < PARMaxMotorCurrentMin Or PARMaxMotorCurrent > PARMaxMotorCurrentMax Then
                'Limit power to values between 20 and 100
                PARMaxMotorCurrent = PARMaxMotorCurrentMin
                ' An out-of-range value is replaced by its lower bound before it is given to the
                ' TrackBar. A TrackBar rejects a Value outside its Minimum and Maximum.
                ValueOutOfBounds = True
            End If
            PowerTrackBar.Value = PARMaxMotorCurrent
            PowerValueLabel.Text = Convert.ToString(PARMaxMotorCurrent) & " %"
            '
            If PARMaxThrottleRate < PARMaxThrottleRateMin Or PARMaxThrottleRate > PARMaxThrottleRateMax Then
                'Limit max rate of throttle to values between 10 and 50
                PARMaxThrottleRate = PARMaxThrottleRateMin
                ValueOutOfBounds = True
            End If
            EmbragueTrackBar.Value = PARMaxThrottleRate
            ' The ramp is shown as half the raw value. Math.Round rounds halves to even, so 25
            ' shows "12 %" and 15 shows "8 %".
            RampValueLabel.Text = Convert.ToString(Math.Round(PARMaxThrottleRate / 2)) & " %"
            '
            If PARMaxMotorSpeed < PARMaxMotorSpeedMin Or PARMaxMotorSpeed > PARMaxMotorSpeedMax Then
                'Limit max speed to values between 30 and 100
                PARMaxMotorSpeed = PARMaxMotorSpeedMin
                ValueOutOfBounds = True
            End If
            VelocidadTrackBar.Value = PARMaxMotorSpeed
            SpeedValueLabel.Text = Convert.ToString(PARMaxMotorSpeed) & " %"
            '
            If PARRegen < PARRegenMin Or PARRegen > PARRegenMax Then
                'Limit regeneration to values between 0 and 20
                PARRegen = PARRegenMin
                ' PARRegen is a Byte and cannot be negative, so only the upper limit of 20
                ' applies.
                ValueOutOfBounds = True
            End If
            RegeneracionTrackBar.Value = PARRegen
            RegenValueLabel.Text = Convert.ToString(PARRegen) & " %"
            'Message user
            Select Case My.Settings.Languaje
                ' Only these two language settings show a confirmation. Any other value shows no
                ' message.
                Case "es-ES"
                    MessageBox.Show("Parámetros enviados con éxito. Reinicie el controlador para aplicar los cambios")
                Case "en-EN"
                    MessageBox.Show("Parameters successfully downloaded. Please switch power off and on to apply changes")
            End Select
        End If

    End Sub
#End Region

End Class
