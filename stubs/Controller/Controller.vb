' Stand-in for the motor controller and its USB serial cable. It answers the protocol as KIDSV2
' speaks it (shared notes), from its own 130-byte memory, which the write blocks change.
' Plugging the cable in: a socat pty pair whose program end is linked as /dev/ttyUSB<n>, and an
' entity for it in the device list that stubs/System.Management reads. It unplugs when its
' standard input ends (Ctrl+D, or start.sh closing it).
'
' Options: --model-digit C (5 is KIDS10, 7 is KIDS12), --power N, --model-byte N, --regen N,
' --ramp N, --speed N (memory offsets 14, 15, 16, 21 and 34), --vbat VOLTS, --status-length 19|16
' (the two status replies), --vid XXXX (USB vendor id of the cable, FTDI 0403 by default),
' --silent (no answer at all), --bad-checksum (every answer with a wrong checksum),
' --reject-block SS (refuses the write block at offset SS: F3 01 01 with a good checksum, nothing
' stored).
Imports System.IO

Module Controller
    Private Const DeviceList As String = "/run/wmi/Win32_PnPEntity"

    Private Memory(129) As Byte
    Private ModelDigit As Char = "5"c
    Private VBat As Integer = 50
    Private StatusLength As Integer = 19
    Private Vid As String = "0403"
    Private Silent As Boolean
    Private BadChecksum As Boolean
    Private RejectBlock As Integer = -1

    Sub Main(ByVal args As String())
        Memory(14) = 80
        Memory(15) = 100
        Memory(16) = 5
        Memory(21) = 20
        Memory(34) = 90
        For i As Integer = 0 To args.Length - 1
            Select Case args(i)
                Case "--model-digit" : i += 1 : ModelDigit = args(i)(0)
                Case "--power" : i += 1 : Memory(14) = CByte(args(i))
                Case "--model-byte" : i += 1 : Memory(15) = CByte(args(i))
                Case "--regen" : i += 1 : Memory(16) = CByte(args(i))
                Case "--ramp" : i += 1 : Memory(21) = CByte(args(i))
                Case "--speed" : i += 1 : Memory(34) = CByte(args(i))
                Case "--vbat" : i += 1 : VBat = CInt(args(i))
                Case "--status-length" : i += 1 : StatusLength = CInt(args(i))
                Case "--vid" : i += 1 : Vid = args(i)
                Case "--silent" : Silent = True
                Case "--bad-checksum" : BadChecksum = True
                Case "--reject-block" : i += 1 : RejectBlock = CInt(args(i))
                Case Else
                    Console.Error.WriteLine("Unknown option " & args(i))
                    Environment.Exit(2)
            End Select
        Next

        ' The first /dev/ttyUSB<n> that is not taken, counting links whose pty is gone.
        Dim n As Integer = 0
        While Directory.GetFileSystemEntries("/dev", "ttyUSB*").Contains("/dev/ttyUSB" & n)
            n += 1
        End While
        Dim sPort As String = "/dev/ttyUSB" & n
        Dim sEnd As String = Path.Combine(Path.GetTempPath(), "ttyUSB" & n & ".controller")
        Dim pSocat As Process = Process.Start(New ProcessStartInfo("socat", "pty,raw,echo=0,link=" & sPort & " pty,raw,echo=0,link=" & sEnd) With {.UseShellExecute = False})
        While Not (File.Exists(sPort) And File.Exists(sEnd))
            Threading.Thread.Sleep(20)
        End While

        Directory.CreateDirectory(DeviceList)
        Dim sEntity As String = Path.Combine(DeviceList, "ttyUSB" & n)
        File.WriteAllLines(sEntity, {"Name=USB Serial Port (" & sPort & ")", "DeviceID=USB\VID_" & Vid & "&PID_6001\CONTROLLER"})

        Dim tUnplug As New Threading.Thread(Sub()
                                                Console.In.ReadToEnd()
                                                File.Delete(sEntity)
                                                pSocat.Kill()
                                                File.Delete(sPort)
                                                File.Delete(sEnd)
                                                Environment.Exit(0)
                                            End Sub)
        tUnplug.Start()
        Console.WriteLine("Controller on " & sPort)

        Using sIn As New FileStream(sEnd, FileMode.Open, FileAccess.Read, FileShare.ReadWrite), sOut As New FileStream(sEnd, FileMode.Open, FileAccess.Write, FileShare.ReadWrite)
            Do
                Dim bAnswer As Byte() = Answer(ReadFrame(sIn))
                If Not Silent Then
                    bAnswer(bAnswer.Length - 1) = CheckSum(bAnswer) + If(BadChecksum, 1, 0) And &HFF
                    sOut.Write(bAnswer, 0, bAnswer.Length)
                    sOut.Flush()
                End If
            Loop
        End Using
    End Sub

    ' The low byte of the sum of every byte but the last, the checksum slot.
    Private Function CheckSum(ByVal bFrame As Byte()) As Byte
        Dim iSum As Integer = 0
        For i As Integer = 0 To bFrame.Length - 2
            iSum += bFrame(i)
        Next
        Return iSum And &HFF
    End Function

    ' The next command frame with a good checksum; its first byte tells its length, and anything
    ' else is skipped.
    Private Function ReadFrame(ByVal sIn As Stream) As Byte()
        Do
            Dim iLength As Integer
            Dim iFirst As Integer = sIn.ReadByte()
            Select Case iFirst
                Case &H11, &HF1, &HFA, &H33, &HF4 : iLength = 3
                Case &HF2 : iLength = 6
                Case &HF3 : iLength = 19
                Case Else : Continue Do
            End Select
            Dim bFrame(iLength - 1) As Byte
            bFrame(0) = iFirst
            For i As Integer = 1 To iLength - 1
                bFrame(i) = sIn.ReadByte()
            Next
            If CheckSum(bFrame) = bFrame(iLength - 1) Then Return bFrame
        Loop
    End Function

    ' The answer to a frame, its checksum slot left for the caller.
    Private Function Answer(ByVal bFrame As Byte()) As Byte()
        Select Case bFrame(0)
            Case &H11
                Return New Byte() {&H11, 3, 1, 0, 0, 0}
            Case &HF1, &HF4
                Return New Byte() {bFrame(0), 0, 0}
            Case &HFA
                ' Identification: byte 8 of the answer is the model digit.
                Return Block(&HFA, Text.Encoding.ASCII.GetBytes("CTRL-V" & ModelDigit & "         "))
            Case &HF2
                Return Block(&HF2, Memory.Skip(bFrame(2)).Take(bFrame(3)).ToArray())
            Case &HF3
                If bFrame(2) = RejectBlock Then Return New Byte() {&HF3, 1, 1, 0}
                Array.Copy(bFrame, 5, Memory, bFrame(2), 13)
                Return New Byte() {&HF3, 1, 0, 0}
            Case Else
                ' Status: volts - 1 in byte 3 of 19 bytes, or (volts + 1) * 4 in byte 5 of 16.
                Dim bStatus(StatusLength - 4) As Byte
                If StatusLength = 19 Then bStatus(1) = VBat - 1 Else bStatus(3) = (VBat + 1) * 4
                Return Block(&H33, bStatus)
        End Select
    End Function

    ' Command byte, data length, data and the checksum slot.
    Private Function Block(ByVal bCommand As Byte, ByVal bData As Byte()) As Byte()
        Dim bAnswer(bData.Length + 2) As Byte
        bAnswer(0) = bCommand
        bAnswer(1) = bData.Length
        bData.CopyTo(bAnswer, 2)
        Return bAnswer
    End Function
End Module
