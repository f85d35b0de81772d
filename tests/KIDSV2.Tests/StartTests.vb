Imports System.IO

''' <summary>
''' The program as its users start it: the built exe under Mono, clicked on the X display. Each
''' Mono control is an X window named by its text.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub CancelOnTheWarningEndsTheProgram()
        Using pProgram As Process = StartProgram()
            ClickWindow("CANCEL")
            Assert.True(pProgram.WaitForExit(30000))
            Assert.Equal(1, pProgram.ExitCode)
        End Using
    End Sub

    <Fact>
    Public Sub OkGoesOnToTheMainWindowWhoseXEndsTheProgram()
        Using pProgram As Process = StartProgram()
            ClickWindow("OK")
            ClickWindow("OK")
            ClickWindow("X")
            Assert.True(pProgram.WaitForExit(30000))
            Assert.Equal(1, pProgram.ExitCode)
        End Using
    End Sub

    ''' <summary>
    ''' Each web address label opens its address in the browser stand-in of stubs/, which the test
    ''' command puts on the program's PATH, and the program goes on.
    ''' </summary>
    <Fact>
    Public Sub WebAddressesOpenInTheBrowser()
        Using pProgram As Process = StartProgram()
            ' The Warning's label lies over the main window's one.
            XDoTool("search --sync --onlyvisible --name ^CANCEL$")
            ClickWindow("www.torrotelectric.com", True)
            Assert.Equal("Browser stand-in: http://www.torrotelectric.com", pProgram.StandardOutput.ReadLine())
            ClickWindow("OK")
            ClickWindow("OK")
            ClickWindow("www.torrotelectric.com", True)
            Assert.Equal("Browser stand-in: http://www.vendor-site.example", pProgram.StandardOutput.ReadLine())
            ClickWindow("X")
            Assert.True(pProgram.WaitForExit(30000))
            Assert.Equal(1, pProgram.ExitCode)
        End Using
    End Sub

    Private Shared Function StartProgram() As Process
        Return Process.Start(New ProcessStartInfo("mono", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "KIDSV2.exe")) With {.UseShellExecute = False, .RedirectStandardOutput = True})
    End Function

    ''' <summary>
    ''' Clicks the shown window of that name once it is there, and waits until it is gone, unless it
    ''' stays.
    ''' </summary>
    Private Shared Sub ClickWindow(ByVal name As String, Optional ByVal stays As Boolean = False)
        Dim sWindow As String = Nothing
        Dim dtEnd As Date = Now.AddSeconds(30)
        Do While sWindow Is Nothing
            If Now > dtEnd Then Throw New TimeoutException("No window " & name)
            Threading.Thread.Sleep(200)
            sWindow = ShownWindows(name).FirstOrDefault()
        Loop
        XDoTool("mousemove --window " & sWindow & " 5 5 click 1")
        If stays Then
            ' Mono takes a click on another window within the double-click time as a double click.
            Threading.Thread.Sleep(SystemInformation.DoubleClickTime)
            Return
        End If
        Do While ShownWindows(name).Contains(sWindow)
            If Now > dtEnd Then Throw New TimeoutException("Window " & name & " stays")
            Threading.Thread.Sleep(200)
        Loop
    End Sub

    Private Shared Function ShownWindows(ByVal name As String) As String()
        Return XDoTool("search --onlyvisible --name ^" & name & "$").Split({ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    Private Shared Function XDoTool(ByVal arguments As String) As String
        Using pTool As Process = Process.Start(New ProcessStartInfo("xdotool", arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim sOutput As String = pTool.StandardOutput.ReadToEnd()
            pTool.WaitForExit()
            Return sOutput
        End Using
    End Function
End Class
