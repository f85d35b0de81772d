Imports System.Collections.Concurrent
Imports System.IO
Imports System.Reflection
Imports System.Runtime.ExceptionServices

''' <summary>
''' Plays the user of the real program inside the test process. The program's forms live on one UI
''' thread of their own; clicks and hovers go through each control's own event methods; and the
''' dialogs the program opens (the Warning, message boxes, file dialogs) are answered as they
''' appear, as a person at the screen would.
''' </summary>
Friend Class User
    Private Shared ReadOnly Work As New BlockingCollection(Of Action)

    Shared Sub New()
        Dim tUi As New Threading.Thread(Sub()
                                            For Each aWork As Action In Work.GetConsumingEnumerable()
                                                aWork()
                                            Next
                                        End Sub) With {.IsBackground = True}
        tUi.SetApartmentState(Threading.ApartmentState.STA)
        tUi.Start()
    End Sub

    ''' <summary>
    ''' Runs a test on the UI thread with a new user, and closes the program after it.
    ''' </summary>
    Public Shared Sub Run(ByVal test As Action(Of User))
        Dim oError As ExceptionDispatchInfo = Nothing
        Using evDone As New Threading.ManualResetEventSlim
            Work.Add(Sub()
                         Dim u As New User
                         Try
                             test(u)
                         Catch ex As Exception
                             oError = ExceptionDispatchInfo.Capture(ex)
                         Finally
                             u.Close()
                             evDone.Set()
                         End Try
                     End Sub)
            evDone.Wait()
        End Using
        If oError IsNot Nothing Then oError.Throw()
    End Sub

    ''' <summary>
    ''' The program's stored settings, as the next start reads them.
    ''' </summary>
    Public Shared ReadOnly Property Settings() As Configuration.ApplicationSettingsBase
        Get
            Return GetType(KIDSV2.Main).Assembly.GetType("KIDSV2.My.MySettings").GetProperty("Default").GetValue(Nothing)
        End Get
    End Property

    ''' <summary>Every message box text, in order.</summary>
    Public ReadOnly Messages As New List(Of String)
    ''' <summary>The labels clicked on the Warning dialog, each time it shows.</summary>
    Public WarningClicks As String() = {"OKButton"}
    Public WarningShown As Integer
    Private bWarningAnswered As Boolean
    ''' <summary>What is typed as the file name in the next file dialog.</summary>
    Public FileName As String
    Public Main As KIDSV2.Main

    Private ReadOnly tmDialogs As New Timer With {.Interval = 50}

    Private Sub New()
        AddHandler tmDialogs.Tick, AddressOf AnswerDialogs
        tmDialogs.Start()
    End Sub

    ''' <summary>
    ''' Opens the main window and waits until its start sequence (Warning, read) has finished.
    ''' </summary>
    Public Sub Start()
        Main = New KIDSV2.Main
        Main.Show()
        WaitFor(Function() Find("ParametrosNuevosGroupBox").Visible)
    End Sub

    Public Function Find(ByVal name As String) As Control
        Return Main.Controls.Find(name, True)(0)
    End Function

    Public Function Text(ByVal name As String) As String
        Return Find(name).Text
    End Function

    Public Sub Click(ByVal name As String)
        Raise("OnClick", Find(name))
    End Sub

    Public Sub Hover(ByVal name As String)
        Raise("OnMouseEnter", Find(name))
    End Sub

    Public Sub Leave(ByVal name As String)
        Raise("OnMouseLeave", Find(name))
    End Sub

    Private Shared Sub Raise(ByVal sEvent As String, ByVal c As Control)
        GetType(Control).GetMethod(sEvent, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    Private Sub WaitFor(ByVal condition As Func(Of Boolean))
        Dim dtEnd As Date = Now.AddSeconds(30)
        Do Until condition()
            If Now > dtEnd Then Throw New TimeoutException("The program did not get there")
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    Private Sub AnswerDialogs(ByVal sender As Object, ByVal e As EventArgs)
        Dim fForms As Form() = Application.OpenForms.Cast(Of Form).Where(Function(f) f.Visible).ToArray()
        ' The Warning is shown again by the same form, which keeps its last DialogResult.
        Dim fWarning As Form = fForms.OfType(Of KIDSV2.Warning).FirstOrDefault()
        If fWarning Is Nothing Then
            bWarningAnswered = False
        ElseIf Not bWarningAnswered Then
            bWarningAnswered = True
            WarningShown += 1
            For Each sLabel As String In WarningClicks
                Raise("OnClick", fWarning.Controls(sLabel))
            Next
        End If
        For Each f As Form In fForms
            If f.GetType().Name = "MessageBoxForm" AndAlso f.DialogResult = DialogResult.None Then
                Messages.Add(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
                CType(f.AcceptButton, Button).PerformClick()
            ElseIf f.GetType().Name = "DialogForm" Then
                ' A file dialog shows the same form again, with its last DialogResult and the name
                ' that the program set, so it is answered until its name is the one typed.
                Dim cbName As ComboBox = f.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                If cbName.Text = FileName Then Continue For
                cbName.Text = FileName
                CType(f.AcceptButton, Button).PerformClick()
            End If
        Next
    End Sub

    Private Sub Close()
        tmDialogs.Dispose()
        If Main IsNot Nothing Then Main.Dispose()
        Application.DoEvents()
    End Sub
End Class

''' <summary>
''' The controller stand-in of stubs/, plugged in with its options until disposed.
''' </summary>
Friend Class Controller
    Implements IDisposable

    Private ReadOnly pController As Process
    ''' <summary>The port it plugged in.</summary>
    Public ReadOnly Port As String

    Public Sub New(ParamArray options As String())
        Dim sExe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Controller.exe")
        pController = Process.Start(New ProcessStartInfo("mono", sExe & " " & String.Join(" ", options)) With {
            .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True})
        Port = pController.StandardOutput.ReadLine().Split(" "c).Last()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        pController.StandardInput.Close()
        pController.WaitForExit()
    End Sub
End Class
