Imports System.Reflection
Imports System.Windows.Forms
Imports SELLEDOR.GlobalDeclerations

''' <summary>
''' Runs the installed program in this process: loads it as StartUpForm does, waits for the login
''' screen, then runs steps. Each step waits until its condition holds and then runs from the
''' message loop, so the program's own waiting loops keep turning around it. A click goes through
''' the program's click handler, as the mouse handler sends it.
''' </summary>
Public Module Program
    Public ReadOnly Repository As String = IO.Path.GetFullPath(IO.Path.Combine(AppContext.BaseDirectory, "../../../../../"))
    Public App As SELLEDOR.AppForm

    Public Function Field(ByVal Name As String) As Object
        Return GetType(SELLEDOR.AppForm).GetField(Name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(App)
    End Function

    Public Sub Invoke(ByVal Name As String, ParamArray Args() As Object)
        GetType(SELLEDOR.AppForm).GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(App, Args)
    End Sub

    Public Sub Click(ByVal Name As String)
        Click(Guis.SelectMany(Function(G) G.GuiButtons).First(Function(B) (B.Name = Name Or B.StageID = Name) AndAlso B.Visible))
    End Sub

    Public Sub Click(ByVal Button As SELLEDOR.ZsButton)
        Invoke("ClickHandler", Button, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Presses a key on the display, so that it reaches the window that has the keyboard.
    ''' </summary>
    Public Sub PressKey(ByVal Key As String)
        Diagnostics.Process.Start("xdotool", "key " & Key).WaitForExit()
    End Sub

    Public Sub Boot()
        If App IsNot Nothing Then
            If Not GuiLogin.Visible Then Invoke("Login")
            Return
        End If
        SELLEDOR.Setting.MySetting("Install Path") = Repository & "SELLEDOR/"
        ' The background sound is off for this process only: under Mono, with no audio device, its
        ' loop keeps a pool thread busy, which can leave the runner no thread to go on with, and one
        ' still looping when the tests end keeps the runner from unloading them.
        GetType(SELLEDOR.Sound).GetField("AudioOn", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(AppSound, False)
        Dim Start As New SELLEDOR.StartUpForm
        Start.Show()
        GetType(SELLEDOR.StartUpForm).GetMethod("StartInitialisation", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Start, {Nothing, EventArgs.Empty})
        App = SELLEDOR.My.MyProject.Forms.AppForm
        Run((Function() GuiLogin.Visible AndAlso CStr(Field("CurrentScreen")) = "LOGIN", Sub() Return))
    End Sub

    Public Sub LogIn(ByVal Login As String, ByVal Password As String)
        TxtLoginName.Text = Login
        TxtPassword.Text = Password
        App.HandleKeyPress(TxtPassword, New KeyPressEventArgs(ChrW(13)))
    End Sub

    Public Sub Run(ParamArray Steps() As (Ready As Func(Of Boolean), Act As Action))
        Dim Started As Integer = 0, Finished As Integer = 0, Failure As Exception = Nothing
        Dim Ticker As New Timer With {.Interval = 20}
        Dim Deadline As Date = Now.AddSeconds(300)
        AddHandler Ticker.Tick, Sub()
                                    ' A failed or stuck run presses Escape until the program's
                                    ' waiting loops let go.
                                    If Failure IsNot Nothing OrElse Now > Deadline Then
                                        App.ClickedKey = Keys.Escape
                                    ElseIf Started < Steps.Length AndAlso Steps(Started).Ready() Then
                                        Dim Act As Action = Steps(Started).Act
                                        Started += 1
                                        App.BeginInvoke(Sub()
                                                            Try
                                                                Act()
                                                            Catch Problem As Exception
                                                                Console.WriteLine(Problem)
                                                                Failure = Problem
                                                            End Try
                                                            Finished += 1
                                                        End Sub)
                                    End If
                                End Sub
        Ticker.Start()
        Do Until Finished = Steps.Length OrElse Now > Deadline OrElse Failure IsNot Nothing
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop
        Ticker.Dispose()
        If Failure IsNot Nothing Then Throw New Exception("step failed", Failure)
        Assert.True(Finished = Steps.Length, "step " & Started & " of " & Steps.Length & " did not finish")
    End Sub
End Module
