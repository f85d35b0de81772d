' Writes a block of parameters to a device over a USB serial cable, and sets the visibility and
' help text of the form's controls. EscribirParametros is a numbered series of steps that share
' one buffer. Step 0 picks a COM port whose Plug and Play device has USB in its Name and either
' vendor ID in its DeviceID, and opens the first candidate that echoes an opening frame. Steps 1
' to 10 each send 13 parameter bytes from KBSWriteStruct and wait for a four-byte acknowledgement,
' and step 11 sends a closing frame. Each step sleeps DelayTime before sending and then polls the
' port until the reply arrives or _bTimeOut is set. Any failure returns a COMPort status code at
' once, and Option Compare Text makes every Select Case on My.Settings.Languaje case-insensitive.
Option Compare Text

Imports VB = Microsoft.VisualBasic
Imports System.IO.Ports
Imports System.Management


Partial Public Class Main
    Inherits System.Windows.Forms.Form

    ' Constantes para cadenas de texto que definen puertos serie USB

    Private Function EscribirParametros() As Integer
        ' One 33-byte array carries every outgoing frame and every reply. A reply overwrites at
        ' most bytes 0 to 3, and each later step rewrites bytes 0 to 18 before it sends, so no
        ' reply byte is ever sent back to the device.
        Dim Buffer(32) As Byte
        Dim Esperando As Boolean
        Dim Longitud As Integer
        Dim NumBytes As Integer
        ' Holds the CheckSum result for the last reply; the code treats 1 as a valid checksum and
        ' any other value as a checksum error.
        Dim Resultado As Integer
        Dim NumPuertos As Integer
        Dim i As Integer
        ' Selects the step that the Do loop runs. It rises by one only after a correct reply, so
        ' the steps always run in order from 0 to 11, and the loop is left only by returning.
        Dim Paso As Integer = 0
        ' Offset in KBSWriteStruct of the next 13 parameter bytes. It starts at 0 and grows by 13
        ' per step, reaching 130 after step 10, so steps 1 to 10 send parameters 0 to 129.
        Dim Indice As Integer = 0
        Dim Buscador As ManagementObjectSearcher
        Dim Dispositivos As ManagementObjectCollection
        Dim Dispositivo As ManagementObject
        Dim Nombre As String
        Dim Puertos() As String
        ' Collects only the port names matched to a supported USB device, in GetPortNames order;
        ' NumPuertos counts how many are filled.
        Dim PuertosUSB() As String

        ' Each pass runs the step for the current Paso. A successful step raises Paso and falls
        ' back here, so step N+1 is never sent before the reply to step N has been checked.
        Do
            Select Case Paso
                Case 0
                    Threading.Thread.Sleep(DelayTime)
                    ' The opening frame 241, 0, 241 is also the exact reply the port search
                    ' expects, so a port is accepted only when the device echoes these three bytes
                    ' back.
                    Buffer(0) = 241
                    Buffer(1) = 0
                    Buffer(2) = 241
                    Longitud = 3

                    ' Every Plug and Play device is listed so that each COM port name can be
                    ' matched to the device whose Name holds it in parentheses, and to that
                    ' device's DeviceID.
                    Buscador = New ManagementObjectSearcher("Select * from Win32_PnPEntity")
                    ' The device list is fetched once and then walked again for every port name in
                    ' the loop below.
                    Dispositivos = Buscador.Get()
                    Puertos = SerialPort.GetPortNames()
                    ' New String(n) {} creates n+1 elements, so there is room for every port name
                    ' even if each one matches.
                    PuertosUSB = New String(Puertos.Length) {}
                    NumPuertos = 0

                    ' With no COM ports at all, COMPortSerialNotFound is returned before any
                    ' device is checked.
                    If Puertos.Count() = 0 Then
                        Return COMPortSerialNotFound
                    End If

                    ' A device belongs to a port when its Name contains the port name in
                    ' parentheses. Because the closing parenthesis is part of the search text,
                    ' port COM1 looks for "(COM1)" and does not match a Name ending in "(COM10)".
                    For i = 0 To SerialPort.GetPortNames().Length - 1
                        For Each Dispositivo In Dispositivos
                            ' CStr of a missing Name gives Nothing, and calling IndexOf on it
                            ' throws. The empty Catch below then skips that device, along with any
                            ' other error in these tests, and moves on to the next device.
                            Nombre = CStr(Dispositivo.Properties("Name").Value)
                            Try
                                If Nombre.IndexOf("(" & Puertos(i) & ")") <> -1 Then
                                    ' A device with USB in its Name but neither VENDORIDPROLIFIC
                                    ' nor VENDORIDFTDI in its DeviceID gets a warning, and its
                                    ' port is not added. The search still goes on through the
                                    ' remaining devices and ports. String.IndexOf is
                                    ' case-sensitive, so a Name containing only "usb" in lower
                                    ' case passes neither test.
                                    If Not Nombre.IndexOf("USB") = -1 And Not (Dispositivo.Properties("DeviceID").Value.IndexOf(VENDORIDPROLIFIC) <> -1 Or Dispositivo.Properties("DeviceID").Value.IndexOf(VENDORIDFTDI) <> -1) Then
                                        ' Under Option Compare Text these cases also match
                                        ' different capitalisation. Any other language value shows
                                        ' no message at all.
                                        Select Case My.Settings.Languaje
                                            Case "es-ES" : MessageBox.Show("Cable de comunicaciones " & Nombre & " no soportado")
                                            Case "en-EN" : MessageBox.Show("Communication cable " & Nombre & " not supported")
                                        End Select
                                    End If
                                    ' This is the same test with the vendor condition reversed:
                                    ' USB in the Name plus either vendor ID in the DeviceID makes
                                    ' the port a candidate.
                                    If Not Nombre.IndexOf("USB") = -1 And (Dispositivo.Properties("DeviceID").Value.IndexOf(VENDORIDPROLIFIC) <> -1 Or Dispositivo.Properties("DeviceID").Value.IndexOf(VENDORIDFTDI) <> -1) Then
                                        PuertosUSB(NumPuertos) = Puertos(i)
                                        NumPuertos += 1
                                    End If
                                End If
                            Catch
                            End Try
                        Next
                    Next

                    ' Ports exist but none of them is on a supported cable, which is reported with
                    ' the same code as having no ports.
                    If NumPuertos = 0 Then
                        Return COMPortSerialNotFound
                    End If

                    ' Candidates are tried in order. An open failure, a timeout, or a reply with a
                    ' valid checksum that is not the echo moves the search on to the next port. On
                    ' the last candidate these cases return COMPortTimeOut. A write error, a read
                    ' error or a bad checksum stops the search at once with its own code.
                    For i = 0 To NumPuertos - 1
                        Try
                            ' The port is closed first because SerialPort does not allow PortName
                            ' to change while the port is open.
                            If spSerialPort.IsOpen Then
                                spSerialPort.Close()
                            End If
                            spSerialPort.PortName = PuertosUSB(i)
                            spSerialPort.Open()
                        Catch ex As Exception
                            If i <> NumPuertos - 1 Then
                                Continue For
                            End If
                            ' Assigning the function name and then using Exit Function returns
                            ' that value, the same as Return.
                            EscribirParametros = COMPortTimeOut
                            Exit Function
                        End Try

                        Try
                            ' Clearing the input first means BytesToRead below counts only the
                            ' reply to this frame. Only step 0 does this.
                            spSerialPort.DiscardInBuffer()
                            spSerialPort.Write(Buffer, 0, Longitud)
                        Catch ex As Exception
                            EscribirParametros = COMPortWriteError
                            Exit Function
                        End Try

                        Esperando = True
                        ' The loop below ends only when a reply has been read or _bTimeOut has
                        ' become True. The flag is reset when it is seen, so the next wait does
                        ' not start out already timed out.
                        TimeOutTimer.Start()
                        TimeOutTimer.Enabled = True
                        While Esperando
                            If _bTimeOut Then
                                _bTimeOut = False
                                TimeOutTimer.Enabled = False
                                ' Continue For leaves the While loop and goes straight to the next
                                ' candidate port, with the flag cleared and the timer stopped.
                                If i <> NumPuertos - 1 Then
                                    Continue For
                                End If
                                Return COMPortTimeOut
                            End If
                            NumBytes = spSerialPort.BytesToRead
                            ' The reply is read only when exactly 3 bytes are waiting. With fewer,
                            ' polling continues; if more than 3 arrive before a poll, the count
                            ' never equals 3 and the wait ends only by timeout.
                            If NumBytes = 3 Then
                                Try
                                    spSerialPort.Read(Buffer, 0, NumBytes)
                                    Esperando = False
                                    TimeOutTimer.Enabled = False
                                Catch ex As Exception
                                    EscribirParametros = COMPortReadError
                                    Exit Function
                                End Try
                            End If
                        End While

                        ' The checksum is checked over the NumBytes bytes just read, which is 3
                        ' here.
                        Resultado = CheckSum(Buffer, NumBytes)
                        If Resultado = 1 Then
                            If Buffer(0) = 241 And Buffer(1) = 0 And Buffer(2) = 241 Then
                                ' Continue Do leaves the For loop with spSerialPort still open on
                                ' the accepted port. Steps 1 to 11 write to this port without
                                ' reopening it, and nothing in this function closes it.
                                Paso += 1
                                Continue Do
                            End If
                            ' A valid checksum that is not the echo ends the search only on the
                            ' last candidate; otherwise Next tries the following port.
                            If i = NumPuertos - 1 Then
                                Return COMPortTimeOut
                            End If
                        Else
                            Return COMPortCheckSumError
                        End If
                    Next
                    Exit Function

                Case 1
                    Threading.Thread.Sleep(DelayTime)
                    ' Frames in steps 1 to 10 are 19 bytes long: header bytes 0 to 4, thirteen
                    ' parameter bytes at 5 to 17, and the checksum at 18.
                    Buffer(0) = 243
                    Buffer(1) = 16
                    ' Buffer(2) always equals Indice at the time of sending: 0 here, then 13, 26
                    ' and so on up to 117 in step 10.
                    Buffer(2) = 0
                    ' This byte is 13 in steps 1 to 9 and 11 in step 10, while the loop below
                    ' copies 13 parameter bytes in every step.
                    Buffer(3) = 13
                    Buffer(4) = 0
                    ' For example, step 1 copies parameters 0 to 12 into bytes 5 to 17, and step 2
                    ' copies parameters 13 to 25.
                    For t As Integer = 0 To 12
                        Buffer(5 + t) = KBSWriteStruct.GetParameter(Indice + t)
                    Next
                    ' Advancing here gives the next step its starting parameter; the steps must
                    ' run in order or the blocks would be misplaced.
                    Indice += 13
                    ' CheckSumCalc is given the buffer and a length of 18, and its result goes
                    ' into byte 18, the last byte sent.
                    Buffer(18) = CheckSumCalc(Buffer, 18)
                    Longitud = 19

                    Try
                        ' Steps 1 to 11 write on the port chosen in step 0 and do not clear its
                        ' input buffer beforehand.
                        spSerialPort.Write(Buffer, 0, Longitud)
                    Catch ex As Exception
                        EscribirParametros = COMPortWriteError
                        Exit Function
                    End Try

                    ' From step 1 onward, a timeout returns COMPortTimeOut at once; there is no
                    ' retry and no other port is tried.
                    Esperando = True
                    TimeOutTimer.Start()
                    TimeOutTimer.Enabled = True
                    While Esperando
                        If _bTimeOut Then
                            _bTimeOut = False
                            TimeOutTimer.Enabled = False
                            Return COMPortTimeOut
                        End If
                        NumBytes = spSerialPort.BytesToRead
                        ' An acknowledgement is exactly four bytes; as in step 0, if more bytes
                        ' than that are waiting, the wait ends only by timeout.
                        If NumBytes = 4 Then
                            Try
                                spSerialPort.Read(Buffer, 0, NumBytes)
                                Esperando = False
                                TimeOutTimer.Enabled = False
                            Catch ex As Exception
                                EscribirParametros = COMPortReadError
                                Exit Function
                            End Try
                        End If
                    End While

                    Resultado = CheckSum(Buffer, NumBytes)
                    ' As in steps 2 to 10, only the bytes 243, 1, 0, 244 acknowledge the block, and
                    ' any other reply with a valid checksum returns 8.
                    If Resultado = 1 Then
                        If Buffer(0) = 243 And Buffer(1) = 1 And Buffer(2) = 0 And Buffer(3) = 244 Then
                            Paso += 1
                        Else
                            Return COMPortError
                        End If
                    Else
                        Return COMPortCheckSumError
                    End If

                ' Same as step 1 except for the offset: this sends parameters 13 to 25.
                Case 2
                    Threading.Thread.Sleep(DelayTime)
                    Buffer(0) = 243
                    Buffer(1) = 16
                    Buffer(2) = 13
                    Buffer(3) = 13
                    Buffer(4) = 0
                    For t As Integer = 0 To 12
                        Buffer(5 + t) = KBSWriteStruct.GetParameter(Indice + t)
                    Next
                    Indice += 13
                    Buffer(18) = CheckSumCalc(Buffer, 18)
                    Longitud = 19

                    Try
                        spSerialPort.Write(Buffer, 0, Longitud)
                    Catch ex As Exception
                        EscribirParametros = COMPortWriteError
                        Exit Function
                    End Try

                    Esperando = True
                    TimeOutTimer.Start()
                    TimeOutTimer.Enabled = True
                    While Esperando
                        If _bTimeOut Then
                            _bTimeOut = False
                            TimeOutTimer.Enabled = False
                            Return COMPortTimeOut
                        End If
                        NumBytes = spSerialPort.BytesToRead
                        If NumBytes = 4 Then
                            Try
                                spSerialPort.Read(Buffer, 0, NumBytes)
                                Esperando = False
                                TimeOutTimer.Enabled = False
                            Catch ex As Exception
                                EscribirParametros = COMPortReadError
                                Exit Function
                            End Try
                        End If
                    End While

                    Resultado = CheckSum(Buffer, NumBytes)
                    If Resultado = 1 Then
                        If Buffer(0) = 243 And Buffer(1) = 1 And Buffer(2) = 0 And Buffer(3) = 244 Then
                            Paso += 1
                        Else
                            Return COMPortError
                        End If
                    Else
                        Return COMPortCheckSumError
                    End If

                ' Sends parameters 26 to 38, with offset byte 26.
                Case 3
                    Threading.Thread.Sleep(DelayTime)
                    Buffer(0) = 243
                    Buffer(1) = 16
                    Buffer(2) = 26
                    Buffer(3) = 13
                    Buffer(4) = 0
                    For t As Integer = 0 To 12
                        Buffer(5 + t) = KBSWriteStruct.GetParameter(Indice + t)
                    Next
                    Indice += 13
                    Buffer(18) = CheckSumCalc(Buffer, 18)
                    Longitud = 19

                    Try
                        spSerialPort.Write(Buffer, 0, Longitud)
                    Catch ex As Exception
                        EscribirParametros = COMPortWriteError
                        Exit Function
                    End Try

                    Esperando = True
                    TimeOutTimer.Start()
                    TimeOutTimer.Enabled = True
                    While Esperando
                        If _bTimeOut Then
                            _bTimeOut = False
                            TimeOutTimer.Enabled = False
                            Return COMPortTimeOut
                        End If
                        NumBytes = spSerialPort.BytesToRead
                        If NumBytes = 4 Then
                            Try
                                spSerialPort.Read(Buffer, 0, NumBytes)
                                Esperando = False
                                TimeOutTimer.Enabled = False
                            Catch ex As Exception
                                EscribirParametros = COMPortReadError
                                Exit Function
                            End Try
                        End If
                    End While

                    Resultado = CheckSum(Buffer, NumBytes)
                    If Resultado = 1 Then
                        If Buffer(0) = 243 And Buffer(1) = 1 And Buffer(2) = 0 And Buffer(3) = 244 Then
                            Paso += 1
                        Else
                            Return COMPortError
                        End If
                    Else
                        Return COMPortCheckSumError
                    End If

                ' Sends parameters 39 to 51, with offset byte 39.
                Case 4
                    Threading.Thread.Sleep(DelayTime)
                    Buffer(0) = 243
                    Buffer(1) = 16
                    Buffer(2) = 39
                    Buffer(3) = 13
                    Buffer(4) = 0
                    For t As Integer = 0 To 12
                        Buffer(5 + t) = KBSWriteStruct.GetParameter(Indice + t)
                    Next
                    Indice += 13
                    Buffer(18) = CheckSumCalc(Buffer, 18)
                    Longitud = 19

                    Try
                        spSerialPort.Write(Buffer, 0, Longitud)
                    Catch ex As Exception
                        EscribirParametros = COMPortWriteError
                        Exit Function
                    End Try

                    Esperando = True
                    TimeOutTimer.Start()
                    TimeOutTimer.Enabled = True
                    While Esperando
                        If _bTimeOut Then
                            _bTimeOut = False
                            TimeOutTimer.Enabled = False
                            Return COMPortTimeOut
                        End If
                        NumBytes = spSerialPort.BytesToRead
                        If NumBytes = 4 Then
                            Try
                                spSerialPort.Read(Buffer, 0, NumBytes)
                                Esperando = False
                                TimeOutTimer.Enabled = False
                            Catch ex As Exception
                                EscribirParametros = COMPortReadError
                                Exit Function
                            End Try
                        End If
                    End While

                    Resultado = CheckSum(Buffer, NumBytes)
                    If Resultado = 1 Then
                        If Buffer(0) = 243 And Buffer(1) = 1 And Buffer(2) = 0 And Buffer(3) = 244 Then
                            Paso += 1
                        Else
                            Return COMPortError
                        End If
                    Else
                        Return COMPortCheckSumError
                    End If

                ' Sends parameters 52 to 64, with offset byte 52.
                Case 5
                    Threading.Thread.Sleep(DelayTime)
                    Buffer(0) = 243
                    Buffer(1) = 16
                    Buffer(2) = 52
                    Buffer(3) = 13
                    Buffer(4) = 0
                    For t As Integer = 0 To 12
                        Buffer(5 + t) = KBSWriteStruct.GetParameter(Indice + t)
                    Next
                    Indice += 13
                    Buffer(18) = CheckSumCalc(Buffer, 18)
                    Longitud = 19

                    Try
                        spSerialPort.Write(Buffer, 0, Longitud)
                    Catch ex As Exception
                        EscribirParametros = COMPortWriteError
                        Exit Function
                    End Try

                    Esperando = True
                    TimeOutTimer.Start()
                    TimeOutTimer.Enabled = True
                    While Esperando
                        If _bTimeOut Then
                            _bTimeOut = False
                            TimeOutTimer.Enabled = False
                            Return COMPortTimeOut
                        End If
                        NumBytes = spSerialPort.BytesToRead
                        If NumBytes = 4 Then
                            Try
                                spSerialPort.Read(Buffer, 0, NumBytes)
                                Esperando = False
                                TimeOutTimer.Enabled = False
                            Catch ex As Exception
                                EscribirParametros = COMPortReadError
                                Exit Function
                            End Try
                        End If
                    End While

                    Resultado = CheckSum(Buffer, NumBytes)
                    If Resultado = 1 Then
                        If Buffer(0) = 243 And Buffer(1) = 1 And Buffer(2) = 0 And Buffer(3) = 244 Then
                            Paso += 1
                        Else
                            Return COMPortError
                        End If
                    Else
                        Return COMPortCheckSumError
                    End If

                ' Sends parameters 65 to 77, with offset byte 65.
                Case 6
                    Threading.Thread.Sleep(DelayTime)
                    Buffer(0) = 243
                    Buffer(1) = 16
                    Buffer(2) = 65
                    Buffer(3) = 13
                    Buffer(4) = 0
                    For t As Integer = 0 To 12
                        Buffer(5 + t) = KBSWriteStruct.GetParameter(Indice + t)
                    Next
                    Indice += 13
                    Buffer(18) = CheckSumCalc(Buffer, 18)
                    Longitud = 19

                    Try
                        spSerialPort.Write(Buffer, 0, Longitud)
                    Catch ex As Exception
                        EscribirParametros = COMPortWriteError
                        Exit Function
                    End Try

                    Esperando = True
                    TimeOutTimer.Start()
                    TimeOutTimer.Enabled = True
                    While Esperando
                        If _bTimeOut Then
                            _bTimeOut = False
                            TimeOutTimer.Enabled = False
                            Return COMPortTimeOut
                        End If
                        NumBytes = spSerialPort.BytesToRead
                        If NumBytes = 4 Then
                            Try
                                spSerialPort.Read(Buffer, 0, NumBytes)
                                Esperando = False
                                TimeOutTimer.Enabled = False
                            Catch ex As Exception
                                EscribirParametros = COMPortReadError
                                Exit Function
                            End Try
                        End If
                    End While

                    Resultado = CheckSum(Buffer, NumBytes)
                    If Resultado = 1 Then
                        If Buffer(0) = 243 And Buffer(1) = 1 And Buffer(2) = 0 And Buffer(3) = 244 Then
                            Paso += 1
                        Else
                            Return COMPortError
                        End If
                    Else
                        Return COMPortCheckSumError
                    End If

                ' Sends parameters 78 to 90, with offset byte 78.
                Case 7
                    Threading.Thread.Sleep(DelayTime)
                    Buffer(0) = 243
                    Buffer(1) = 16
                    Buffer(2) = 78
                    Buffer(3) = 13
                    Buffer(4) = 0
                    For t As Integer = 0 To 12
                        Buffer(5 + t) = KBSWriteStruct.GetParameter(Indice + t)
                    Next
                    Indice += 13
                    Buffer(18) = CheckSumCalc(Buffer, 18)
                    Longitud = 19

                    Try
                        spSerialPort.Write(Buffer, 0, Longitud)
                    Catch ex As Exception
                        EscribirParametros = COMPortWriteError
                        Exit Function
                    End Try

                    Esperando = True
                    TimeOutTimer.Start()
                    TimeOutTimer.Enabled = True
                    While Esperando
                        If _bTimeOut Then
                            _bTimeOut = False
                            TimeOutTimer.Enabled = False
                            Return COMPortTimeOut
                        End If
                        NumBytes = spSerialPort.BytesToRead
                        If NumBytes = 4 Then
                            Try
                                spSerialPort.Read(Buffer, 0, NumBytes)
                                Esperando = False
                                TimeOutTimer.Enabled = False
                            Catch ex As Exception
                                EscribirParametros = COMPortReadError
                                Exit Function
                            End Try
                        End If
                    End While

                    Resultado = CheckSum(Buffer, NumBytes)
                    If Resultado = 1 Then
                        If Buffer(0) = 243 And Buffer(1) = 1 And Buffer(2) = 0 And Buffer(3) = 244 Then
                            Paso += 1
                        Else
                            Return COMPortError
                        End If
                    Else
                        Return COMPortCheckSumError
                    End If

                ' Sends parameters 91 to 103, with offset byte 91.
                Case 8
                    Threading.Thread.Sleep(DelayTime)
                    Buffer(0) = 243
                    Buffer(1) = 16
                    Buffer(2) = 91
                    Buffer(3) = 13
                    Buffer(4) = 0
                    For t As Integer = 0 To 12
                        Buffer(5 + t) = KBSWriteStruct.GetParameter(Indice + t)
                    Next
                    Indice += 13
                    Buffer(18) = CheckSumCalc(Buffer, 18)
                    Longitud = 19

                    Try
                        spSerialPort.Write(Buffer, 0, Longitud)
                    Catch ex As Exception
                        EscribirParametros = COMPortWriteError
                        Exit Function
                    End Try

                    Esperando = True
                    TimeOutTimer.Start()
                    TimeOutTimer.Enabled = True
                    While Esperando
                        If _bTimeOut Then
                            _bTimeOut = False
                            TimeOutTimer.Enabled = False
                            Return COMPortTimeOut
                        End If
                        NumBytes = spSerialPort.BytesToRead
                        If NumBytes = 4 Then
                            Try
                                spSerialPort.Read(Buffer, 0, NumBytes)
                                Esperando = False
                                TimeOutTimer.Enabled = False
                            Catch ex As Exception
                                EscribirParametros = COMPortReadError
                                Exit Function
                            End Try
                        End If
                    End While

                    Resultado = CheckSum(Buffer, NumBytes)
                    If Resultado = 1 Then
                        If Buffer(0) = 243 And Buffer(1) = 1 And Buffer(2) = 0 And Buffer(3) = 244 Then
                            Paso += 1
                        Else
                            Return COMPortError
                        End If
                    Else
                        Return COMPortCheckSumError
                    End If

                ' Sends parameters 104 to 116, with offset byte 104.
                Case 9
                    Threading.Thread.Sleep(DelayTime)
                    Buffer(0) = 243
                    Buffer(1) = 16
                    Buffer(2) = 104
                    Buffer(3) = 13
                    Buffer(4) = 0
                    For t As Integer = 0 To 12
                        Buffer(5 + t) = KBSWriteStruct.GetParameter(Indice + t)
                    Next
                    Indice += 13
                    Buffer(18) = CheckSumCalc(Buffer, 18)
                    Longitud = 19

                    Try
                        spSerialPort.Write(Buffer, 0, Longitud)
                    Catch ex As Exception
                        EscribirParametros = COMPortWriteError
                        Exit Function
                    End Try

                    Esperando = True
                    TimeOutTimer.Start()
                    TimeOutTimer.Enabled = True
                    While Esperando
                        If _bTimeOut Then
                            _bTimeOut = False
                            TimeOutTimer.Enabled = False
                            Return COMPortTimeOut
                        End If
                        NumBytes = spSerialPort.BytesToRead
                        If NumBytes = 4 Then
                            Try
                                spSerialPort.Read(Buffer, 0, NumBytes)
                                Esperando = False
                                TimeOutTimer.Enabled = False
                            Catch ex As Exception
                                EscribirParametros = COMPortReadError
                                Exit Function
                            End Try
                        End If
                    End While

                    Resultado = CheckSum(Buffer, NumBytes)
                    If Resultado = 1 Then
                        If Buffer(0) = 243 And Buffer(1) = 1 And Buffer(2) = 0 And Buffer(3) = 244 Then
                            Paso += 1
                        Else
                            Return COMPortError
                        End If
                    Else
                        Return COMPortCheckSumError
                    End If

                ' The last data block sends parameters 117 to 129, which leaves Indice at 130.
                Case 10
                    Threading.Thread.Sleep(DelayTime)
                    Buffer(0) = 243
                    Buffer(1) = 16
                    Buffer(2) = 117
                    ' Only this step puts 11 in byte 3, yet the loop below still copies 13 bytes,
                    ' so the frame stays 19 bytes long.
                    Buffer(3) = 11
                    Buffer(4) = 0
                    For t As Integer = 0 To 12
                        Buffer(5 + t) = KBSWriteStruct.GetParameter(Indice + t)
                    Next
                    Indice += 13
                    Buffer(18) = CheckSumCalc(Buffer, 18)
                    Longitud = 19

                    Try
                        spSerialPort.Write(Buffer, 0, Longitud)
                    Catch ex As Exception
                        EscribirParametros = COMPortWriteError
                        Exit Function
                    End Try

                    Esperando = True
                    TimeOutTimer.Start()
                    TimeOutTimer.Enabled = True
                    While Esperando
                        If _bTimeOut Then
                            _bTimeOut = False
                            TimeOutTimer.Enabled = False
                            Return COMPortTimeOut
                        End If
                        NumBytes = spSerialPort.BytesToRead
                        If NumBytes = 4 Then
                            Try
                                spSerialPort.Read(Buffer, 0, NumBytes)
                                Esperando = False
                                TimeOutTimer.Enabled = False
                            Catch ex As Exception
                                EscribirParametros = COMPortReadError
                                Exit Function
                            End Try
                        End If
                    End While

                    Resultado = CheckSum(Buffer, NumBytes)
                    If Resultado = 1 Then
                        If Buffer(0) = 243 And Buffer(1) = 1 And Buffer(2) = 0 And Buffer(3) = 244 Then
                            Paso += 1
                        Else
                            Return COMPortError
                        End If
                    Else
                        Return COMPortCheckSumError
                    End If

                ' The closing frame 244, 0, 244 must come back unchanged. This is the only step
                ' that can return COMPortOk.
                Case 11
                    Threading.Thread.Sleep(DelayTime)
                    Buffer(0) = 244
                    Buffer(1) = 0
                    Buffer(2) = 244
                    Longitud = 3

                    Try
                        spSerialPort.Write(Buffer, 0, Longitud)
                    Catch ex As Exception
                        EscribirParametros = COMPortWriteError
                        Exit Function
                    End Try

                    Esperando = True
                    TimeOutTimer.Start()
                    TimeOutTimer.Enabled = True
                    While Esperando
                        If _bTimeOut Then
                            _bTimeOut = False
                            TimeOutTimer.Enabled = False
                            Return COMPortTimeOut
                        End If
                        NumBytes = spSerialPort.BytesToRead
                        ' A three-byte reply is expected here, unlike the four-byte
                        ' acknowledgements in steps 1 to 10.
                        If NumBytes = 3 Then
                            Try
                                spSerialPort.Read(Buffer, 0, NumBytes)
                                Esperando = False
                                TimeOutTimer.Enabled = False
                            Catch ex As Exception
                                EscribirParametros = COMPortReadError
                                Exit Function
                            End Try
                        End If
                    End While

                    Resultado = CheckSum(Buffer, NumBytes)
                    If Resultado = 1 Then
                        ' Any reply with a valid checksum that is not the exact echo returns
                        ' COMPortError, even though all ten blocks have already been acknowledged.
                        If Buffer(0) = 244 And Buffer(1) = 0 And Buffer(2) = 244 Then
                            Return COMPortOk
                        Else
                            Return COMPortError
                        End If
                    Else
                        Return COMPortCheckSumError
                    End If

                ' Paso reaches only 0 to 11 through the steps above, because each step either
                ' returns or adds one.
                Case Else
                    Return COMPortCaseElse
            End Select
        Loop
    End Function

    ''' <summary>
    ''' Shows the same twelve controls that DisableUI hides. The two lists must be kept identical so
    ''' that a hide followed by a show restores every control.
    ''' </summary>
    Private Sub EnableUI()

        Me.MemoriaInternaGroupBox.Visible = True
        Me.ParametrosNuevosGroupBox.Visible = True
        Me.HelpTextBox.Visible = True
        Me.MAP1Label.Visible = True
        Me.MAP2Label.Visible = True
        Me.MAP3Label.Visible = True
        Me.UploadLabel.Visible = True
        Me.DownLoadLabel.Visible = True
        Me.OpenLabel.Visible = True
        Me.SaveLabel.Visible = True
        Me.Label1.Visible = True
        Me.Label2.Visible = True

    End Sub

    ''' <summary>
    ''' Hides the parameter group boxes, the help box and the labels. The help box is among them, so
    ''' no help text is visible while the UI is hidden.
    ''' </summary>
    Private Sub DisableUI()

        Me.MemoriaInternaGroupBox.Visible = False
        Me.ParametrosNuevosGroupBox.Visible = False
        Me.HelpTextBox.Visible = False
        Me.MAP1Label.Visible = False
        Me.MAP2Label.Visible = False
        Me.MAP3Label.Visible = False
        Me.UploadLabel.Visible = False
        Me.DownLoadLabel.Visible = False
        Me.OpenLabel.Visible = False
        Me.SaveLabel.Visible = False
        Me.Label1.Visible = False
        Me.Label2.Visible = False
    End Sub

    ''' <summary>
    ''' The track bar and its label both show the power help, so hovering over either one gives the
    ''' same text.
    ''' </summary>
    Private Sub PotenciaNuevaTrackBar_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PotenciaNuevaTrackBar.MouseEnter
        HelpPotencia()
    End Sub

    Private Sub PotenciaNuevaLabel_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PotenciaNuevaLabel.MouseEnter
        HelpPotencia()
    End Sub

    Private Sub HelpGeneral()
        ' Only es-ES and en-EN set a text; any other value leaves the previous help text showing.
        Select Case My.Settings.Languaje
            Case "es-ES" : Me.HelpTextBox.Text = "Mueva el ratón sobre los controles para obtener ayuda"
            Case "en-EN" : Me.HelpTextBox.Text = "Move mouse over controls to get help"
        End Select
    End Sub

    ''' <summary>
    ''' Writes the power help text in the configured language. Under Option Compare Text a value
    ''' that differs only in capitalisation still matches; any other value leaves the help text
    ''' unchanged.
    ''' </summary>
    Private Sub HelpPotencia()
        Select Case My.Settings.Languaje
            Case "es-ES" : Me.HelpTextBox.Text = "Potencia desarrollad por el motor. Incremente el valor para obtener más potencia"
            Case "en-EN" : Me.HelpTextBox.Text = "Power developed by the motor. Increase the value to get more power."
        End Select
    End Sub

    ''' <summary>
    ''' Writes the throttle rate help text, using the same language cases and the same rule for
    ''' unknown language values as the other help methods.
    ''' </summary>
    Private Sub HelpRampa()
        Select Case My.Settings.Languaje
            Case "es-ES" : Me.HelpTextBox.Text = "Velocidad de respuesta del acelerador. Mueva el selector hacia la derecha para una respuesta más lenta"
            Case "en-EN" : Me.HelpTextBox.Text = "Throttle Up/Down rate. Move the slider to the right to get a slower response"
        End Select
    End Sub

End Class
