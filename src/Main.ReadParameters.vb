' Reads a controller's full parameter set over a serial port as a chain of request and reply
' steps. It also holds the checksum helpers and the handlers that record new trackbar values.
' LeerParametros first picks a USB serial port whose Plug and Play entry carries one of two vendor
' IDs and that answers a 0x11 frame. It then confirms the link, identifies the model, reads eight
' 16-byte parameter blocks into iParametersArray and ends with a battery voltage check. Every
' frame sent or received ends with the low byte of the sum of the bytes before it; CheckSum
' verifies this rule.
Option Compare Text

Imports System.Management
Imports System.IO.Ports
Imports System.Text
Imports System.Timers
Imports System.Threading.Thread

Partial Public Class Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Works as a state machine. iSelector names the current step, and each step sends one frame,
    ''' waits for a reply of an exact length and checks its checksum. It then either returns an
    ''' error code or increments iSelector and jumps back to L0. The steps run 0, 1, 2 and on to 12,
    ''' and only step 12 returns COMPortOk. Any other return value therefore names the step and the
    ''' reason the sequence stopped. iModeloDetectado, iPointerIndex, iParametersArray and the PAR
    ''' and LIVEPAR fields are filled along the way.
    ''' </summary>
    Private Function LeerParametros() As Integer
        Dim iBytesRead As Integer
        Dim iNumBytesOutput As Integer
        Dim bWaitingReply As Boolean
        ' Starting at 0 makes every call begin with port discovery in step 0 before any other
        ' command is sent.
        Dim iSelector As Integer = 0
        ' New Byte(32) gives 33 elements. That holds the longest reply expected here (19 bytes)
        ' and the 6-byte block-read requests, which are built in the same buffer.
        Dim bFrameBuffer As Byte() = New Byte(32) {}
        Dim iCheckSumResult As Integer
        ' Holds bytes 2 to 9 of the identification reply from step 2; only element 6 is tested
        ' afterwards.
        Dim ComArray(7) As Byte
' Every successful step jumps back here with iSelector one higher, so the Select Case below runs
' once per step.
L0:
        Select Case iSelector
            Case 11

                ' Step 11 repeats the 0x11 exchange from step 0 on the port that was found, after
                ' all parameter blocks have been read.
                Sleep(DelayTime)

                ' Three-byte command frame: command, 0, then the checksum, which here equals the
                ' command because 0x11 + 0 = 0x11.
                bFrameBuffer(0) = &H11
                bFrameBuffer(1) = 0
                bFrameBuffer(2) = &H11

                iNumBytesOutput = 3

                Try
                    spSerialPort.Write(bFrameBuffer, 0, iNumBytesOutput)
                Catch ex As Exception
                    Return COMPortWriteError
                End Try

                ' The loop ends only when exactly the expected number of bytes is buffered or
                ' _bTimeOut is seen. A reply of any other length keeps it polling until the
                ' timeout, and TimeOutTimer is disabled on both exits.
                bWaitingReply = True
                TimeOutTimer.Enabled = True

                While bWaitingReply

                    If _bTimeOut Then
                        _bTimeOut = False
                        TimeOutTimer.Enabled = False
                        Return COMPortTimeOut 'time out error
                    End If
                    iBytesRead = spSerialPort.BytesToRead
                    If iBytesRead = 6 Then
                        Try
                            spSerialPort.Read(bFrameBuffer, 0, iBytesRead)
                            bWaitingReply = False
                            TimeOutTimer.Enabled = False
                        Catch ex As Exception
                            Return COMPortReadError
                        End Try
                    End If
                End While
                ' iBytesRead still holds the count that ended the loop (6 here), so the checksum
                ' covers exactly the reply that was read.
                iCheckSumResult = CheckSum(bFrameBuffer, iBytesRead)

                If iCheckSumResult = 1 Then
                    iSelector = iSelector + 1
                    GoTo L0
                Else
                    Return COMPortCheckSumError
                End If

            ' Step 12 is the last one. It reads the live battery value and returns COMPortOk even
            ' when the low-battery message is shown.
            Case 12

                Sleep(DelayTime)


                bFrameBuffer(0) = &H33
                bFrameBuffer(1) = 0
                bFrameBuffer(2) = &H33

                iNumBytesOutput = 3

                Try
                    spSerialPort.Write(bFrameBuffer, 0, iNumBytesOutput)
                Catch ex As Exception
                    Return COMPortWriteError
                End Try


                Sleep(DelayTime)

                bWaitingReply = True
                TimeOutTimer.Enabled = True

                While bWaitingReply

                    If _bTimeOut Then
                        _bTimeOut = False
                        TimeOutTimer.Enabled = False
                        Return COMPortTimeOut 'time out error
                    End If
                    iBytesRead = spSerialPort.BytesToRead
                    ' Two reply lengths are accepted, and the length decides below which byte
                    ' holds the battery value.
                    If iBytesRead = 19 Or iBytesRead = 16 Then
                        Try

                            spSerialPort.Read(bFrameBuffer, 0, iBytesRead)
                            bWaitingReply = False
                            TimeOutTimer.Enabled = False
                        Catch ex As Exception
                            Return COMPortReadError
                        End Try
                    End If
                End While
                iCheckSumResult = CheckSum(bFrameBuffer, iBytesRead)
                If iCheckSumResult = 1 Then
                    ' A 16-byte reply takes byte 5 divided by LIVEPAR_SCALE, minus 1. A 19-byte
                    ' reply takes byte 3 plus 1, so a byte 3 of 41 gives 42 and triggers the
                    ' warning below.
                    If iBytesRead = 16 Then
                        LIVEPAR_VBAT = (bFrameBuffer(5) / LIVEPAR_SCALE) - 1
                    Else
                        LIVEPAR_VBAT = bFrameBuffer(3) + 1
                    End If
                    ' The warning appears only for the two language settings listed; any other
                    ' value of My.Settings.Languaje shows nothing.
                    If LIVEPAR_VBAT <= 42 Then
                        'battery flat
                        Select Case My.Settings.Languaje
                            Case "es-ES"
                                MessageBox.Show("Voltaje de la batería bajo, debe ser recargada completamente lo antes posible")
                            Case "en-EN"
                                MessageBox.Show("Battery voltage is low, it must be completely recharged as soon as possible")
                        End Select
                    End If
                    Return COMPortOk
                Else
                    Return COMPortCheckSumError
                End If

            ' Step 0 finds the device. It lists serial ports, keeps the USB ones whose Plug and
            ' Play DeviceID carries VENDORIDPROLIFIC or VENDORIDFTDI, and sends the 0x11 frame to
            ' each kept port in turn until one replies.
            Case 0
                bFrameBuffer(0) = &H11
                bFrameBuffer(1) = 0
                bFrameBuffer(2) = &H11


                iNumBytesOutput = 3

                Dim moWmi As System.Management.ManagementObjectSearcher
                Dim moReturn As System.Management.ManagementObjectCollection
                ' Win32_PnPEntity is queried because the display name of a serial port's Plug and
                ' Play entry carries the port name in parentheses together with its USB
                ' description and DeviceID.
                moWmi = New ManagementObjectSearcher("Select * from Win32_PnPEntity") 'Win32_PnPEntity Win32_SerialPort
                moReturn = moWmi.Get
                ' With no serial ports at all, step 0 stops here before any WMI entries are
                ' examined.
                Dim sCOMList() As String = SerialPort.GetPortNames()
                ' New String(n) has n + 1 elements, so each port name can be stored even if every
                ' port is accepted.
                Dim sCOMAcceptedList() As String = New String(sCOMList.Length) {}
                Dim iAcceptedPorts As Integer
                iAcceptedPorts = 0
                If sCOMList.Count = 0 Then
                    Return COMPortSerialNotFound 'Serial port not found
                End If
                ' Each port name is compared against every Plug and Play entry, so one port can
                ' trigger the unsupported-cable message once for each entry that matches it.
                For i As Integer = 0 To SerialPort.GetPortNames.Length - 1
                    Dim moPnPEntity As Management.ManagementObject
                    Dim sPnPName As String

                    For Each moPnPEntity In moReturn
                        sPnPName = moPnPEntity.Properties("Name").Value
                        Try
                            ' The COM name (for example "COM3") is matched in parentheses in the
                            ' Plug and Play display name, so COM1 does not match "(COM10)".
                            If sPnPName.IndexOf("(" & sCOMList(i) & ")") <> -1 Then
                                ' A USB entry whose DeviceID carries neither vendor ID is reported
                                ' to the user but not kept. Entries without "USB" in the name,
                                ' such as built-in ports, are neither reported nor kept.
                                If sPnPName.IndexOf("USB") <> -1 And Not (moPnPEntity.Properties("DeviceID").Value.IndexOf(VENDORIDPROLIFIC) <> -1 Or moPnPEntity.Properties("DeviceID").Value.IndexOf(VENDORIDFTDI) <> -1) Then
                                    Select Case My.Settings.Languaje
                                        Case "es-ES"
                                            MessageBox.Show("Cable de comunicaciones " & sPnPName & " no soportado")
                                        Case "en-EN"
                                            MessageBox.Show("Communication cable " & sPnPName & " not supported")
                                    End Select
                                End If
                                ' Only USB entries with one of the two vendor IDs reach the
                                ' accepted list, in the order GetPortNames returned them.
                                If sPnPName.IndexOf("USB") <> -1 And (moPnPEntity.Properties("DeviceID").Value.IndexOf(VENDORIDPROLIFIC) <> -1 Or moPnPEntity.Properties("DeviceID").Value.IndexOf(VENDORIDFTDI) <> -1) Then
                                    sCOMAcceptedList(iAcceptedPorts) = sCOMList(i)
                                    iAcceptedPorts = iAcceptedPorts + 1

                                End If
                            End If
                        Catch ex As exception 'skipping when cannot 
                        End Try
                    Next

                Next
                ' Ports existed but none passed the vendor filter, so the same not-found code as
                ' for zero ports is returned.
                If iAcceptedPorts = 0 Then
                    Return COMPortSerialNotFound 'serial port not found or USB to Serial port converter not found
                End If
                Dim iPortb As Integer = 0
                ' Each accepted port is tried in turn. Open, write and timeout failures move on to
                ' the next port, but on the last port they return COMPortTimeOut.
                For iPortb = 0 To iAcceptedPorts - 1
                    ' spSerialPort is reused for every candidate, so the previous one is closed
                    ' before PortName is changed.
                    If spSerialPort.IsOpen Then
                        spSerialPort.Close()
                    End If
                    Try
                        spSerialPort.PortName = sCOMAcceptedList(iPortb)
                        spSerialPort.Open()
                    Catch ex As Exception
                        If iPortb = iAcceptedPorts - 1 Then      'Check is the las COM port to flag the error
                            Return COMPortTimeOut 'time out error
                        Else
                            Continue For
                        End If
                    End Try

                    Try
                        ' Stale bytes are dropped first because the wait below matches an exact
                        ' count of 6; leftover input would make that count never match.
                        spSerialPort.DiscardInBuffer()
                        spSerialPort.Write(bFrameBuffer, 0, iNumBytesOutput)
                    Catch ex As Exception
                        If iPortb = iAcceptedPorts - 1 Then      'Check is the las COM port to flag the error
                            Return COMPortTimeOut 'time out error
                        Else
                            Continue For
                        End If
                    End Try

                    bWaitingReply = True
                    TimeOutTimer.Start()
                    TimeOutTimer.Enabled = True

                    While bWaitingReply

                        If _bTimeOut Then
                            _bTimeOut = False
                            TimeOutTimer.Enabled = False
                            ' Continue For also leaves the enclosing While, so a silent port moves
                            ' the search to the next accepted port.
                            If iPortb = iAcceptedPorts - 1 Then      'Check is the las COM port to flag the error
                                Return COMPortTimeOut 'timeOut ja no tenim comunicació -- ERROR hi hagut TimeOut
                            Else
                                Continue For
                            End If

                        End If
                        iBytesRead = spSerialPort.BytesToRead
                        If iBytesRead = 6 Then
                            Try

                                spSerialPort.Read(bFrameBuffer, 0, iBytesRead)
                                bWaitingReply = False
                                TimeOutTimer.Enabled = False
                            Catch ex As Exception
                                Return COMPortReadError  'errror reading -- Error llegint del port serie
                            End Try
                        End If
                    End While
                    ' A checksum mismatch returns at once instead of trying further ports. On
                    ' success the port stays open and is used by every later step.
                    iCheckSumResult = CheckSum(bFrameBuffer, iBytesRead)
                    If iCheckSumResult = 1 Then
                        iSelector = iSelector + 1
                        Goto L0
                    Else
                        Return COMPortCheckSumError
                    End If
                Next iPortb
            ' Step 1 sends 0xF1 and requires the controller to echo the same three bytes back.
            Case 1
                Sleep(DelayTime)
                bFrameBuffer(0) = &HF1
                bFrameBuffer(1) = 0
                bFrameBuffer(2) = &HF1


                iNumBytesOutput = 3

                Try
                    spSerialPort.Write(bFrameBuffer, 0, iNumBytesOutput)

                Catch ex As Exception
                    Return COMPortWriteError 'error al enviar per port sèrie
                End Try

                bWaitingReply = True
                TimeOutTimer.Enabled = True

                While bWaitingReply

                    If _bTimeOut Then
                        _bTimeOut = False
                        TimeOutTimer.Enabled = False
                        Return COMPortTimeOut 'timeOut ja no tenim comunicació -- ERROR hi hagut TimeOut
                    End If
                    iBytesRead = spSerialPort.BytesToRead
                    If iBytesRead = 3 Then
                        Try

                            spSerialPort.Read(bFrameBuffer, 0, iBytesRead)
                            bWaitingReply = False
                            TimeOutTimer.Enabled = False
                        Catch ex As Exception
                            Return COMPortReadError  'errror reading -- Error llegint del port serie
                        End Try
                    End If
                End While
                iCheckSumResult = CheckSum(bFrameBuffer, iBytesRead)
                If iCheckSumResult = 1 Then
                    ' A correct checksum is not enough here: the reply must be exactly F1 00 F1,
                    ' otherwise COMPortError stops the read.
                    If (bFrameBuffer(0) = &HF1) And (bFrameBuffer(1) = 0) And (bFrameBuffer(2) = &HF1) Then
                        iSelector = iSelector + 1
                        Goto L0
                    Else
                        Return COMPortError 'Resposta a F1H erroni
                    End If

                Else : Return COMPortCheckSumError 'check sum error
                End If
            ' Step 2 sends 0xFA (250) and decides the model from the identification reply.
            Case 2
                Sleep(DelayTime)
                bFrameBuffer(0) = 250
                bFrameBuffer(1) = 0
                bFrameBuffer(2) = 250

                iNumBytesOutput = 3

                Try
                    spSerialPort.Write(bFrameBuffer, 0, iNumBytesOutput)
                Catch ex As Exception
                    Return COMPortWriteError
                End Try

                Sleep(DelayTime)

                bWaitingReply = True
                TimeOutTimer.Enabled = True

                While bWaitingReply

                    If _bTimeOut Then
                        _bTimeOut = False
                        TimeOutTimer.Enabled = False
                        Return COMPortTimeOut 'time out error
                    End If
                    iBytesRead = spSerialPort.BytesToRead
                    ' The identification reply may be 18 or 19 bytes; only bytes 2 to 9 are kept.
                    ' A count of 18 may be a 19-byte reply whose last byte is still on the way, so
                    ' the count is taken again after a short wait.
                    If iBytesRead = 18 Or iBytesRead = 19 Then
                        Sleep(10)
                        iBytesRead = spSerialPort.BytesToRead
                        Try

                            spSerialPort.Read(bFrameBuffer, 0, iBytesRead)
                            bWaitingReply = False
                            TimeOutTimer.Enabled = False
                        Catch ex As Exception
                            Return COMPortReadError
                        End Try
                    End If
                End While
                iCheckSumResult = CheckSum(bFrameBuffer, iBytesRead)

                If iCheckSumResult = 1 Then
                    ' Buffer bytes 2 to 9 are copied; index 6 of the copy is buffer byte 8.
                    ComArray(0) = bFrameBuffer(2)
                    ComArray(1) = bFrameBuffer(3)
                    ComArray(2) = bFrameBuffer(4)
                    ComArray(3) = bFrameBuffer(5)
                    ComArray(4) = bFrameBuffer(6)
                    ComArray(5) = bFrameBuffer(7)
                    ComArray(6) = bFrameBuffer(8)
                    ComArray(7) = bFrameBuffer(9)
                    iModeloDetectado = 0
                    ' Byte 8 equal to KIDS10ID gives model 2 and KIDS12ID gives model 3. Any other
                    ' value gives model 1, which step 3 must resolve or reject.
                    If ComArray(6) = Convert.ToByte(KIDS10ID) Then
                        iModeloDetectado = 2
                        iSelector = iSelector + 1
                        Goto L0
                    ElseIf ComArray(6) = Convert.ToByte(KIDS12ID) Then
                        iModeloDetectado = 3
                        iSelector = iSelector + 1
                        Goto L0
                    Else
                        iModeloDetectado = 1
                        iSelector = iSelector + 1
                        Goto L0
                    End If
                Else
                    Return COMPortCheckSumError
                End If



            ' Steps 3 to 10 each request one 16-byte parameter block with the frame F2 03 address
            ' 10 00 checksum. The address rises by 0x10 per step from 0x00 to 0x70.
            Case 3
                Sleep(DelayTime)

                bFrameBuffer(0) = &HF2
                bFrameBuffer(1) = 3
                bFrameBuffer(2) = 0
                bFrameBuffer(3) = &H10
                bFrameBuffer(4) = 0
                ' The checksum is the low byte of F2 + 03 + 00 + 10 + 00 = 0x105, which is 0x05.
                ' In step 4 the address 0x10 gives 0x115, which is 0x15.
                bFrameBuffer(5) = &H5

                iNumBytesOutput = 6

                Try
                    spSerialPort.Write(bFrameBuffer, 0, iNumBytesOutput)
                Catch ex As Exception
                    Return COMPortWriteError
                End Try

                bWaitingReply = True
                TimeOutTimer.Enabled = True

                While bWaitingReply

                    If _bTimeOut Then
                        _bTimeOut = False
                        TimeOutTimer.Enabled = False
                        Return COMPortTimeOut 'time out error
                    End If

                    iBytesRead = spSerialPort.BytesToRead

                    ' A block reply is 19 bytes: two leading bytes, 16 data bytes at buffer
                    ' indices 2 to 17, and the checksum.
                    If iBytesRead = 19 Then
                        Try
                            spSerialPort.Read(bFrameBuffer, 0, iBytesRead)
                            bWaitingReply = False
                            TimeOutTimer.Enabled = False
                        Catch ex As Exception
                            Return COMPortReadError
                        End Try
                    End If
                End While

                iCheckSumResult = CheckSum(bFrameBuffer, iBytesRead)

                If iCheckSumResult = 1 Then

                    ' This is the only place iPointerIndex is reset. Steps 4 to 10 keep appending,
                    ' so iParametersArray must hold at least 128 entries (blocks 0x00 to 0x70, 16
                    ' each).
                    iPointerIndex = 0
                    For iCounter = 0 To 15


                        ' Parameter offset = block address + buffer index - 2, so after this loop
                        ' iParametersArray(k) holds offset k for this first block.
                        iParametersArray(iPointerIndex) = bFrameBuffer(2 + iCounter)
                        iPointerIndex = iPointerIndex + 1
                    Next iCounter
                    ' Buffer index 16 of the block at 0x00 is parameter offset 0x0E.
                    PARMaxMotorCurrent = bFrameBuffer(16)

                    ' Model 1 is resolved by parameter offset 0x0F: a KIDS10 maximum battery
                    ' current (100) gives model 2 and the KIDS12 one (30) gives model 3. Any other
                    ' value stops the read with 7. Models 2 and 3 found in step 2 skip this check.
                    If iModeloDetectado = 1 Then
                        If ((bFrameBuffer(17) = KIDS10_15_MaxBatteryCurrent) Or (bFrameBuffer(17) = KIDS10_16_MaxBatteryCurrent)) Then
                            iModeloDetectado = 2
                        ElseIf ((bFrameBuffer(17) = KIDS12_16V1_MaxBatteryCurrent)) Then
                            iModeloDetectado = 3
                        Else
                            Return COMPortInvalidController
                        End If
                    End If

                    iSelector = iSelector + 1
                    GoTo L0
                Else
                    Return COMPortCheckSumError
                End If

            ' Second block, address 0x10; the frame's last byte 0x15 is its checksum.
            Case 4
                Sleep(DelayTime)


                bFrameBuffer(0) = &HF2
                bFrameBuffer(1) = 3
                bFrameBuffer(2) = &H10
                bFrameBuffer(3) = &H10
                bFrameBuffer(4) = 0
                bFrameBuffer(5) = &H15

                iNumBytesOutput = 6

                Try
                    spSerialPort.Write(bFrameBuffer, 0, iNumBytesOutput)
                Catch ex As Exception
                    Return COMPortWriteError
                End Try

                bWaitingReply = True
                TimeOutTimer.Enabled = True

                While bWaitingReply

                    If _bTimeOut Then
                        _bTimeOut = False
                        TimeOutTimer.Enabled = False
                        Return COMPortTimeOut 'TimeOut
                    End If

                    iBytesRead = spSerialPort.BytesToRead

                    If iBytesRead = 19 Then
                        Try
                            spSerialPort.Read(bFrameBuffer, 0, iBytesRead)
                            bWaitingReply = False
                            TimeOutTimer.Enabled = False

                        Catch ex As Exception
                            Return COMPortReadError
                        End Try
                    End If
                End While

                iCheckSumResult = CheckSum(bFrameBuffer, iBytesRead)

                If iCheckSumResult = 1 Then

                    ' iPointerIndex continues from 16, so this block fills entries 16 to 31.
                    For iCounter = 0 To 15
                        iParametersArray(iPointerIndex) = bFrameBuffer(2 + iCounter)
                        iPointerIndex = iPointerIndex + 1
                    Next iCounter


                    ' Buffer index 2 is offset 0x10 and index 7 is offset 0x15.
                    PARRegen = bFrameBuffer(2)
                    PARMaxThrottleRate = bFrameBuffer(7)


                    iSelector = iSelector + 1
                    Goto L0
                Else
                    Return COMPortCheckSumError
                End If

            ' Third block, address 0x20, checksum 0x25; it fills entries 32 to 47.
            Case 5
                Sleep(DelayTime)

                bFrameBuffer(0) = &HF2
                bFrameBuffer(1) = 3
                bFrameBuffer(2) = &H20
                bFrameBuffer(3) = &H10
                bFrameBuffer(4) = 0
                bFrameBuffer(5) = &H25

                iNumBytesOutput = 6

                Try
                    spSerialPort.Write(bFrameBuffer, 0, iNumBytesOutput)
                Catch ex As Exception
                    Return COMPortWriteError
                End Try

                bWaitingReply = True
                TimeOutTimer.Enabled = True

                While bWaitingReply

                    If _bTimeOut Then
                        _bTimeOut = False
                        TimeOutTimer.Enabled = False
                        Return COMPortTimeOut
                    End If

                    iBytesRead = spSerialPort.BytesToRead

                    If iBytesRead = 19 Then
                        Try
                            spSerialPort.Read(bFrameBuffer, 0, iBytesRead)
                            bWaitingReply = False
                            TimeOutTimer.Enabled = False
                        Catch ex As Exception
                            Return COMPortReadError
                        End Try
                    End If
                End While

                iCheckSumResult = CheckSum(bFrameBuffer, iBytesRead)

                If iCheckSumResult = 1 Then

                    For iCounter = 0 To 15
                        iParametersArray(iPointerIndex) = bFrameBuffer(2 + iCounter)
                        iPointerIndex = iPointerIndex + 1
                    Next iCounter

                    ' Buffer index 4 of the block at 0x20 is parameter offset 0x22.
                    PARMaxMotorSpeed = bFrameBuffer(4)

                    iSelector = iSelector + 1
                    Goto L0
                Else
                    Return COMPortCheckSumError
                End If

            ' Fourth block, address 0x30, checksum 0x35, filling entries 48 to 63 with no named
            ' field taken out.
            Case 6
                Sleep(DelayTime)

                bFrameBuffer(0) = &HF2
                bFrameBuffer(1) = 3
                bFrameBuffer(2) = &H30
                bFrameBuffer(3) = &H10
                bFrameBuffer(4) = 0
                bFrameBuffer(5) = &H35

                iNumBytesOutput = 6

                Try
                    spSerialPort.Write(bFrameBuffer, 0, iNumBytesOutput)
                Catch ex As Exception
                    Return COMPortWriteError
                End Try

                bWaitingReply = True
                TimeOutTimer.Enabled = True

                While bWaitingReply

                    If _bTimeOut Then
                        _bTimeOut = False
                        TimeOutTimer.Enabled = False
                        Return COMPortTimeOut
                    End If

                    iBytesRead = spSerialPort.BytesToRead

                    If iBytesRead = 19 Then
                        Try
                            spSerialPort.Read(bFrameBuffer, 0, iBytesRead)
                            bWaitingReply = False
                            TimeOutTimer.Enabled = False
                        Catch ex As Exception
                            Return COMPortReadError
                        End Try
                    End If
                End While

                iCheckSumResult = CheckSum(bFrameBuffer, iBytesRead)

                If iCheckSumResult = 1 Then

                    For iCounter = 0 To 15
                        iParametersArray(iPointerIndex) = bFrameBuffer(2 + iCounter)
                        iPointerIndex = iPointerIndex + 1
                    Next iCounter

                    iSelector = iSelector + 1
                    Goto L0
                Else
                    Return COMPortCheckSumError
                End If


            ' Fifth block, address 0x40, checksum 0x45, filling entries 64 to 79.
            Case 7
                Sleep(DelayTime)

                bFrameBuffer(0) = &HF2
                bFrameBuffer(1) = 3
                bFrameBuffer(2) = &H40
                bFrameBuffer(3) = &H10
                bFrameBuffer(4) = 0
                bFrameBuffer(5) = &H45

                iNumBytesOutput = 6

                Try
                    spSerialPort.Write(bFrameBuffer, 0, iNumBytesOutput)
                Catch ex As Exception
                    Return COMPortWriteError
                End Try

                bWaitingReply = True
                TimeOutTimer.Enabled = True

                While bWaitingReply

                    If _bTimeOut Then
                        _bTimeOut = False
                        TimeOutTimer.Enabled = False
                        Return COMPortTimeOut
                    End If

                    iBytesRead = spSerialPort.BytesToRead

                    If iBytesRead = 19 Then
                        Try
                            spSerialPort.Read(bFrameBuffer, 0, iBytesRead)
                            bWaitingReply = False
                            TimeOutTimer.Enabled = False
                        Catch ex As Exception
                            Return COMPortReadError
                        End Try
                    End If
                End While

                iCheckSumResult = CheckSum(bFrameBuffer, iBytesRead)

                If iCheckSumResult = 1 Then

                    For iCounter = 0 To 15
                        iParametersArray(iPointerIndex) = bFrameBuffer(2 + iCounter)
                        iPointerIndex = iPointerIndex + 1
                    Next iCounter

                    iSelector = iSelector + 1
                    Goto L0
                Else
                    Return COMPortCheckSumError
                End If


            ' Sixth block, address 0x50, checksum 0x55, filling entries 80 to 95.
            Case 8
                Sleep(DelayTime)

                bFrameBuffer(0) = &HF2
                bFrameBuffer(1) = 3
                bFrameBuffer(2) = &H50
                bFrameBuffer(3) = &H10
                bFrameBuffer(4) = 0
                bFrameBuffer(5) = &H55

                iNumBytesOutput = 6

                Try
                    spSerialPort.Write(bFrameBuffer, 0, iNumBytesOutput)
                Catch ex As Exception
                    Return COMPortWriteError
                End Try

                bWaitingReply = True
                TimeOutTimer.Enabled = True

                While bWaitingReply

                    If _bTimeOut Then
                        _bTimeOut = False
                        TimeOutTimer.Enabled = False
                        Return COMPortTimeOut
                    End If

                    iBytesRead = spSerialPort.BytesToRead

                    If iBytesRead = 19 Then
                        Try
                            spSerialPort.Read(bFrameBuffer, 0, iBytesRead)
                            bWaitingReply = False
                            TimeOutTimer.Enabled = False
                        Catch ex As Exception
                            Return COMPortReadError
                        End Try
                    End If
                End While

                iCheckSumResult = CheckSum(bFrameBuffer, iBytesRead)

                If iCheckSumResult = 1 Then

                    For iCounter = 0 To 15
                        iParametersArray(iPointerIndex) = bFrameBuffer(2 + iCounter)
                        iPointerIndex = iPointerIndex + 1
                    Next iCounter


                    iSelector = iSelector + 1
                    Goto L0
                Else
                    Return COMPortCheckSumError
                End If



            ' Seventh block, address 0x60, checksum 0x65, filling entries 96 to 111.
            Case 9
                Sleep(DelayTime)

                bFrameBuffer(0) = &HF2
                bFrameBuffer(1) = 3
                bFrameBuffer(2) = &H60
                bFrameBuffer(3) = &H10
                bFrameBuffer(4) = 0
                bFrameBuffer(5) = &H65

                iNumBytesOutput = 6

                Try
                    spSerialPort.Write(bFrameBuffer, 0, iNumBytesOutput)
                Catch ex As Exception
                    Return COMPortWriteError
                End Try

                bWaitingReply = True
                TimeOutTimer.Enabled = True

                While bWaitingReply

                    If _bTimeOut Then
                        _bTimeOut = False
                        TimeOutTimer.Enabled = False
                        Return COMPortTimeOut
                    End If

                    iBytesRead = spSerialPort.BytesToRead

                    If iBytesRead = 19 Then
                        Try
                            spSerialPort.Read(bFrameBuffer, 0, iBytesRead)
                            bWaitingReply = False
                            TimeOutTimer.Enabled = False
                        Catch ex As Exception
                            Return COMPortReadError
                        End Try
                    End If
                End While

                iCheckSumResult = CheckSum(bFrameBuffer, iBytesRead)

                If iCheckSumResult = 1 Then

                    ' PARMaxBatteryCurrent is offset 0x64 (0x60 + 6 - 2).
                    PARMaxBatteryCurrent = bFrameBuffer(6)

                    For iCounter = 0 To 15
                        iParametersArray(iPointerIndex) = bFrameBuffer(2 + iCounter)
                        iPointerIndex = iPointerIndex + 1
                    Next iCounter


                    iSelector = iSelector + 1
                    Goto L0
                Else
                    Return COMPortCheckSumError
                End If

            ' Eighth and last block, address 0x70, checksum 0x75, filling entries 112 to 127.
            Case 10

                Sleep(DelayTime)


                bFrameBuffer(0) = &HF2
                bFrameBuffer(1) = 3
                bFrameBuffer(2) = &H70
                bFrameBuffer(3) = &H10
                bFrameBuffer(4) = 0
                bFrameBuffer(5) = &H75

                iNumBytesOutput = 6

                Try
                    spSerialPort.Write(bFrameBuffer, 0, iNumBytesOutput)
                Catch ex As Exception
                    Return COMPortWriteError
                End Try


                bWaitingReply = True
                TimeOutTimer.Enabled = True

                While bWaitingReply

                    If _bTimeOut Then
                        _bTimeOut = False
                        TimeOutTimer.Enabled = False
                        Return COMPortTimeOut 'TimeOut
                    End If

                    iBytesRead = spSerialPort.BytesToRead

                    If iBytesRead = 19 Then
                        Try
                            spSerialPort.Read(bFrameBuffer, 0, iBytesRead)
                            bWaitingReply = False
                            TimeOutTimer.Enabled = False

                        Catch ex As Exception
                            Return COMPortReadError
                        End Try
                    End If
                End While

                iCheckSumResult = CheckSum(bFrameBuffer, iBytesRead)

                If iCheckSumResult = 1 Then


                    For iCounter = 0 To 15
                        iParametersArray(iPointerIndex) = bFrameBuffer(2 + iCounter)
                        iPointerIndex = iPointerIndex + 1
                    Next iCounter


                    iSelector = iSelector + 1
                    ' Leads to step 11, which repeats the 0x11 exchange before the battery read in
                    ' step 12.
                    Goto L0
                Else
                    Return COMPortCheckSumError
                End If

            ' Reached only if iSelector leaves the range 0 to 12, which the increments above never
            ' cause.
            Case Else
                Return COMPortCaseElse

        End Select

    End Function

    ''' <summary>
    ''' Sets 19200 baud with 1024-byte buffers and one-second timeouts; data bits, parity and stop
    ''' bits keep the SerialPort defaults. A Write that cannot finish within WriteTimeout throws,
    ''' which LeerParametros reports as COMPortWriteError.
    ''' </summary>
    Private Sub ConfigSerialPort()

        spSerialPort.BaudRate = 19200
        spSerialPort.ReadBufferSize = 1024
        spSerialPort.WriteBufferSize = 1024
        spSerialPort.ReadTimeout = 1000
        spSerialPort.WriteTimeout = 1000
    End Sub

    ''' <summary>
    ''' Returns 1 when the last of iByteCount bytes equals the low byte of the sum of the bytes
    ''' before it, and 2 otherwise. For example, F1 00 F1 sums to F1, which matches the last byte,
    ''' so the result is 1. Callers pass the length of a reply already read, at least 3 here.
    ''' </summary>
    Private Function CheckSum(ByVal data As Byte(), ByVal iByteCount As Integer) As Integer

        Dim iCounter As Integer
        Dim iCheckSumResult As Integer
        iCheckSumResult = 0
        ' Stops at iByteCount - 2 so the checksum byte itself is left out of the sum.
        For iCounter = 0 To iByteCount - 2
            iCheckSumResult = iCheckSumResult + data(iCounter)
        Next iCounter
        ' Only the low 8 bits count: 0x105 becomes 0x05.
        iCheckSumResult = iCheckSumResult And &HFF
        If iCheckSumResult = data(iByteCount - 1) Then
            Return 1
        Else
            Return 2
        End If
    End Function

    ''' <summary>
    ''' Sums all iByteCount bytes and returns the low byte. Called with the length of a frame
    ''' without its checksum, it gives the value CheckSum expects in the final byte; for F2 03 00 10
    ''' 00 it gives 0x05.
    ''' </summary>
    Private Function CheckSumCalc(ByVal data As Byte(), ByVal iByteCount As Integer) As Byte

        Dim iCounter As Integer
        Dim iCheckSumResult As Integer
        iCheckSumResult = 0
        For iCounter = 0 To iByteCount - 1
            iCheckSumResult = iCheckSumResult + data(iCounter)
        Next iCounter
        iCheckSumResult = iCheckSumResult And &HFF

        Return Convert.ToByte(iCheckSumResult)

    End Function
    ''' <summary>
    ''' Stores the new power value separately from PARMaxMotorCurrent read from the controller, and
    ''' shows it on the label as a percentage.
    ''' </summary>
    Private Sub PotenciaNuevaTrackBar_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PotenciaNuevaTrackBar.ValueChanged
        PARMaxMotorCurrentNew = PotenciaNuevaTrackBar.Value
        NewPowerValueLabel.Text = PotenciaNuevaTrackBar.Value.ToString & " %"
    End Sub

    ''' <summary>
    ''' The stored value is the raw trackbar value, while the label shows half of it.
    ''' </summary>
    Private Sub EmbragueNuevoTrackBar_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles EmbragueNuevoTrackBar.ValueChanged
        PARMaxThrottleRateNew = EmbragueNuevoTrackBar.Value
        ' The division gives a Double and Math.Round rounds halves to even: a value of 5 shows "2
        ' %" and 7 shows "4 %".
        NewRampValueLabel.Text = Math.Round(EmbragueNuevoTrackBar.Value / 2).ToString & " %"
    End Sub

    ''' <summary>
    ''' Keeps the new speed value apart from PARMaxMotorSpeed read from block 0x20.
    ''' </summary>
    Private Sub VelocidadNuevaTrackBar_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles VelocidadNuevaTrackBar.ValueChanged

        PARMaxMotorSpeedNew = VelocidadNuevaTrackBar.Value
        NewSpeedValueLabel.Text = VelocidadNuevaTrackBar.Value.ToString & " %"
    End Sub

    ''' <summary>
    ''' Keeps the new regeneration value apart from PARRegen read from block 0x10.
    ''' </summary>
    Private Sub RegeneracionNuevaTrackBar_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RegeneracionNuevaTrackBar.ValueChanged
        PARRegenNew = RegeneracionNuevaTrackBar.Value
        NewRegenValueLabel.Text = RegeneracionNuevaTrackBar.Value.ToString & " %"
    End Sub

End Class
