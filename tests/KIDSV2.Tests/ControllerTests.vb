''' <summary>
''' Read, Send, battery status and restart, with the controller stand-in on the cable.
''' </summary>
Public Class ControllerTests

    <Fact>
    Public Sub TheReadAtStartShowsTheControllerSettingsAndModel()
        User.Run(Sub(u)
                     ' The stub's ramp of 30 is expected back as "15 %", half the raw byte, while
                     ' power, speed and regen show their raw values. Model digit 7 is expected to
                     ' read as KIDS12.
                     Using New Controller("--model-digit", "7", "--power", "70", "--ramp", "30", "--speed", "80", "--regen", "8")
                         u.Start()
                     End Using
                     Assert.Equal("Parameters successfully uploaded", u.Messages.Single())
                     Assert.Equal({"70 %", "15 %", "80 %", "8 %"}, {u.Text("PowerValueLabel"), u.Text("RampValueLabel"), u.Text("SpeedValueLabel"), u.Text("RegenValueLabel")})
                     ' The read also copies the controller's values into the new settings, so a
                     ' Send right after it would write back what was read.
                     Assert.Equal({"70 %", "15 %", "80 %", "8 %"}, MainWindowTests.NewSettings(u))
                     Assert.Equal("KIDS12", u.Text("ModelLabel"))
                 End Sub)
    End Sub

    <Fact>
    Public Sub SentSettingsAreReadBack()
        User.Run(Sub(u)
                     Using New Controller()
                         u.Start()
                         u.Click("MAP1Label")
                         ' Send writes preset MAP1 into the stub's memory through its write
                         ' blocks. The read after it gets those bytes back, so the expected values
                         ' are MAP1's and not the stub defaults.
                         u.Click("DownLoadLabel")
                         u.Click("UploadLabel")
                     End Using
                     ' Messages(0) comes from the read at start, and index 1 from the Send.
                     Assert.Equal("Parameters successfully downloaded. Please switch power off and on to apply changes", u.Messages(1))
                     Assert.Equal({"50 %", "25 %", "50 %", "10 %"}, {u.Text("PowerValueLabel"), u.Text("RampValueLabel"), u.Text("SpeedValueLabel"), u.Text("RegenValueLabel")})
                     ' The stub defaults to model digit 5, which reads as KIDS10.
                     Assert.Equal("KIDS10", u.Text("ModelLabel"))
                 End Sub)
    End Sub

    <Theory>
    <InlineData("", "Communication ports not found")>
    <InlineData("--vid 1A86", "Communication cable USB Serial Port ({port}) not supported|Communication ports not found")>
    <InlineData("--silent", "No controller response. Please check wiring and power and com. port")>
    <InlineData("--bad-checksum", "CRC error")>
    <InlineData("--model-digit 9 --model-byte 50", "Motor controller model not supported")>
    Public Sub AFailedReadShowsItsMessageAndErr(ByVal options As String, ByVal messages As String)
        User.Run(Sub(u)
                     ' With no stub at all, no serial port is listed, so only the ports message is
                     ' expected.
                     If options = "" Then
                         u.Start()
                     Else
                         ' InlineData holds constants, so the options arrive as one string with
                         ' spaces. Splitting it gives the stub its argument list.
                         Using c As New Controller(options.Split(" "c))
                             u.Start()
                             ' The port name is known only while the stub is in use, so the
                             ' placeholder is filled inside the Using block.
                             messages = messages.Replace("{port}", c.Port)
                         End Using
                     End If
                     ' A "|" separates messages that are expected in this order. With a cable of
                     ' vendor 1A86, the cable is reported first and then the lack of a usable
                     ' port.
                     Assert.Equal(messages.Split("|"c), u.Messages)
                     ' A failed read leaves both the current power and the new power showing
                     ' "Err", and the model label empty.
                     Assert.Equal({"Err", "Err"}, {u.Text("PowerValueLabel"), u.Text("NewPowerValueLabel")})
                     Assert.Equal("", u.Text("ModelLabel"))
                 End Sub)
    End Sub

    <Fact>
    Public Sub SendRefusesAControllerModelThatChangedSinceTheRead()
        User.Run(Sub(u)
                     Using New Controller("--model-digit", "5")
                         u.Start()
                     End Using
                     ' The read at start saw a KIDS10, but the stub used for Send answers as
                     ' KIDS12. Send must notice this before it writes anything.
                     Using New Controller("--model-digit", "7", "--power", "70")
                         u.Click("MAP1Label")
                         u.Click("DownLoadLabel")
                         u.Click("UploadLabel")
                     End Using
                     Assert.Equal("Unexpected controller model", u.Messages(1))
                     ' Send reads the controller again first, so the current power shows the
                     ' second stub's 70 even though the write was refused.
                     Assert.Equal("70 %", u.Text("PowerValueLabel"))
                 End Sub)
    End Sub

    <Theory>
    <InlineData("--vid 1A86", "Communication cable USB Serial Port ({port}) not supported|Communication ports not found")>
    <InlineData("--model-digit 9 --model-byte 50", "Motor controller model not supported")>
    <InlineData("--reject-block 0", "Serial port error")>
    Public Sub SendStopsAtAFailedPreReadOrARefusedBlockWithItsMessage(ByVal options As String, ByVal messages As String)
        User.Run(Sub(u)
                     Using New Controller()
                         u.Start()
                     End Using
                     Using c As New Controller(options.Split(" "c))
                         u.Click("MAP1Label")
                         u.Click("DownLoadLabel")
                         messages = messages.Replace("{port}", c.Port)
                     End Using
                     ' Skip(1) drops the success message of the read at start. A block refused at
                     ' offset 0 gets F3 01 01 and must end Send with "Serial port error".
                     Assert.Equal(messages.Split("|"c), u.Messages.Skip(1))
                 End Sub)
    End Sub

    <Theory>
    <InlineData(40, 19, True)>
    <InlineData(50, 16, False)>
    Public Sub TheReadTellsTheBatteryVoltageAndWarnsWhenLow(ByVal volts As Integer, ByVal length As Integer, ByVal low As Boolean)
        User.Run(Sub(u)
                     ' The stub puts 40 V as 39 in byte 3 of a 19-byte status, and 50 V as (50 +
                     ' 1) * 4 = 204 in byte 5 of a 16-byte status. Both layouts must decode back
                     ' to the same whole volts.
                     Using New Controller("--vbat", volts.ToString(), "--status-length", length.ToString())
                         u.Start()
                     End Using
                     ' Only 40 V is expected to raise the low-battery warning.
                     Assert.Equal(low, u.Messages.Contains("Battery voltage is low, it must be completely recharged as soon as possible"))
                     Assert.Equal("Battery voltage = " & volts & " V", u.Text("VbatLabel"))
                 End Sub)
    End Sub

    <Fact>
    Public Sub RestartShowsTheWarningAgainAndReadsAgain()
        User.Run(Sub(u)
                     Using New Controller()
                         u.Start()
                         ' After Label3 the warning and the read each run a second time, and the
                         ' new settings group is shown again.
                         u.Click("Label3")
                     End Using
                     Assert.Equal(2, u.WarningShown)
                     Assert.Equal({"Parameters successfully uploaded", "Parameters successfully uploaded"}, u.Messages)
                     Assert.True(u.Find("ParametrosNuevosGroupBox").Visible)
                 End Sub)
    End Sub
End Class
