Imports System.IO

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The main window's own jobs: presets, sliders, language, parameter files and help.
''' </summary>
Public Class MainWindowTests

    <Fact>
    Public Sub QuickSettingsFillTheNewSettings()
        User.Run(Sub(u)
                     u.Start()
                     ' Presets need no controller: u.Start finds no port here, yet each label
                     ' fills all four new settings.
                     u.Click("MAP1Label")
                     Assert.Equal({"50 %", "25 %", "50 %", "10 %"}, NewSettings(u))
                     u.Click("MAP2Label")
                     Assert.Equal({"75 %", "12 %", "75 %", "10 %"}, NewSettings(u))
                     u.Click("MAP3Label")
                     Assert.Equal({"100 %", "5 %", "100 %", "10 %"}, NewSettings(u))
                 End Sub)
    End Sub

    <Fact>
    Public Sub NewSettingsSlidersShowTheirValue()
        User.Run(Sub(u)
                     u.Start()
                     CType(u.Find("PotenciaNuevaTrackBar"), TrackBar).Value = 60
                     ' The ramp slider at 30 is expected to show "15 %", half its value, while the
                     ' power slider shows 60 as it is.
                     CType(u.Find("EmbragueNuevoTrackBar"), TrackBar).Value = 30
                     Assert.Equal({"60 %", "15 %"}, NewSettings(u).Take(2))
                 End Sub)
    End Sub

    <Fact>
    Public Sub LanguageSwitchesEveryTextAndIsKept()
        User.Run(Sub(u)
                     Try
                         ' Spanish is picked on the start warning, before the main window opens,
                         ' so even the first read's message comes in Spanish.
                         u.WarningClicks = {"SpanishLabel", "OKButton"}
                         u.Start()
                         Assert.Equal("No se han encontrado puertos de comunicaciones disponibles", u.Messages.Last())
                         Assert.Equal({"MIN", "LEER", "Parámetros nuevos"}, {u.Text("MAP1Label"), u.Text("UploadLabel"), u.Text("ParametrosNuevosGroupBox")})
                         ' Reload rereads the stored settings, which shows the language was saved
                         ' and not only shown.
                         User.Settings.Reload()
                         Assert.Equal("es-ES", User.Settings("Languaje"))
                     Finally
                         ' This sits in Finally so that English is stored again even when an
                         ' assertion fails, because the stored language outlasts this test.
                         u.Click("EnglishLabel")
                     End Try
                     ' "READ  " keeps the two trailing spaces of the English label text.
                     Assert.Equal({"LOW", "READ  ", "New settings"}, {u.Text("MAP1Label"), u.Text("UploadLabel"), u.Text("ParametrosNuevosGroupBox")})
                     User.Settings.Reload()
                     Assert.Equal("en-EN", User.Settings("Languaje"))
                 End Sub)
    End Sub

    <Fact>
    Public Sub AnUnknownStoredLanguageBecomesEnglish()
        User.Run(Sub(u)
                     ' The language is stored before Start, so the program meets an unsupported
                     ' language on its own start. It is expected to fall back to English and save
                     ' that.
                     User.Settings("Languaje") = "fr-FR"
                     User.Settings.Save()
                     u.Start()
                     User.Settings.Reload()
                     Assert.Equal("en-EN", User.Settings("Languaje"))
                     Assert.Equal("Communication ports not found", u.Messages.Last())
                 End Sub)
    End Sub

    <Fact>
    Public Sub SavedSettingsOpenAsNewSettings()
        User.Run(Sub(u)
                     Using New Controller("--power", "70", "--ramp", "30", "--speed", "80", "--regen", "8")
                         u.Start()
                     End Using
                     ' A fresh temp name on each run means no earlier file can be read back.
                     u.FileName = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".KIDS")
                     u.Click("SaveLabel")
                     ' MAP1 is clicked between save and open so that the opened values differ from
                     ' what was already shown.
                     u.Click("MAP1Label")
                     u.Click("OpenLabel")
                     File.Delete(u.FileName)
                     Assert.Equal({"Parameters saved successsfully", "Parameters loaded successsfully"}, u.Messages.Skip(1))
                     Assert.Equal({"70 %", "15 %", "80 %", "8 %"}, NewSettings(u))
                 End Sub)
    End Sub

    <Fact>
    Public Sub AParameterFileWithAWrongHeaderIsRefused()
        User.Run(Sub(u)
                     u.Start()
                     ' This header differs from the accepted files below only in its sixth value,
                     ' 25 instead of 26. No read has run, so the new power stays "Err".
                     OpenFile(u, 17, 3, 1, 4, 1, 25, 50, 50, 50, 10)
                     Assert.Equal("Wrong parámeter file", u.Messages.Last())
                     Assert.Equal("Err", u.Text("NewPowerValueLabel"))
                 End Sub)
    End Sub

    <Fact>
    Public Sub AnOutOfRangeValueGivesItsWarningAndTheSliderMinimum()
        User.Run(Sub(u)
                     Using New Controller()
                         u.Start()
                     End Using
                     ' Power 10 is below range, so its warning comes first and the power slider
                     ' goes to its minimum of 20 %. The other three values still load, with a raw
                     ' ramp of 50 showing as 25 %.
                     OpenFile(u, 17, 3, 1, 4, 1, 26, 10, 50, 50, 10)
                     Assert.Equal({"Power parameter out of range", "Parameters loaded successsfully"}, u.Messages.Skip(1))
                     Assert.Equal({"20 %", "25 %", "50 %", "10 %"}, NewSettings(u))
                     ' Here the raw ramp of 60 is out of range and falls to the minimum of 5 %,
                     ' while power 60, speed 70 and regen 5 load as given.
                     OpenFile(u, 17, 3, 1, 4, 1, 26, 60, 60, 70, 5)
                     ' Skip(3) drops the read at start and the two messages of the first open.
                     Assert.Equal({"Ramp parameter out of range", "Parameters loaded successsfully"}, u.Messages.Skip(3))
                     Assert.Equal({"60 %", "5 %", "70 %", "5 %"}, NewSettings(u))
                 End Sub)
    End Sub

    <Fact>
    Public Sub HoveringASettingShowsItsHelp()
        User.Run(Sub(u)
                     u.Start()
                     u.Hover("PotenciaNuevaTrackBar")
                     Assert.Equal("Power developed by the motor. Increase the value to get more power.", u.Text("HelpTextBox"))
                     u.Leave("PotenciaNuevaTrackBar")
                     u.Hover("MAP3Label")
                     Assert.Equal("Default settings group 3", u.Text("HelpTextBox"))
                     u.Leave("MAP3Label")
                     ' Leaving a control puts back the general hint.
                     Assert.Equal("Move mouse over controls to get help", u.Text("HelpTextBox"))
                 End Sub)
    End Sub

    ''' <summary>
    ''' The order is power, ramp, speed, regen, and ControllerTests compares against it too.
    ''' </summary>
    Friend Shared Function NewSettings(ByVal u As User) As String()
        Return {u.Text("NewPowerValueLabel"), u.Text("NewRampValueLabel"), u.Text("NewSpeedValueLabel"), u.Text("NewRegenValueLabel")}
    End Function

    ''' <summary>
    ''' Opens a parameter file of these ten values and their check value, as Guardar writes one.
    ''' </summary>
    Private Shared Sub OpenFile(ByVal u As User, ParamArray values As Integer())
        u.FileName = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".KIDS")
        ' One value goes on each line, then the low byte of their sum as the check value. For the
        ' wrong-header file, 17+3+1+4+1+25+50+50+50+10 = 211, which is below 256, so it is written
        ' unchanged.
        File.WriteAllLines(u.FileName, values.Concat({values.Sum() And &HFF}).Select(Function(v) v.ToString()))
        u.Click("OpenLabel")
        ' The file is gone after the click, so Open must have read it while handling that click.
        File.Delete(u.FileName)
    End Sub
End Class
