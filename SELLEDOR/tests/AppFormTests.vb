Imports System.Windows.Forms
Imports SELLEDOR.GlobalDeclerations

''' <summary>
''' The main form's screens, run in this process against the query server replacement.
''' </summary>
Public Class AppFormTests
    Inherits OnTestThread

    Friend Shared Sub NewAccount(ByVal Login As String)
        SELLEDOR.Database.Retrieve("dbo.CreateNewUser N'a@b.c',N'" & Login & "',N'parola',N'Deniz Ak',N'deniz',N'1','2011-01-01',601,N'MERKEZ',1,3,N'B'")
    End Sub

    ''' <summary>
    ''' The stars the reading review stacks in its comprehension column, at x 900.
    ''' </summary>
    Private Shared Function ComprehensionStarsShown() As Integer
        ' The review screen's extra images live in a non-public instance field of the Gui class,
        ' so the list is read by reflection from the GuiReadReview instance rather than through
        ' any member the form exposes.
        Dim Bitmaps = CType(GetType(SELLEDOR.Gui).GetField("AdditionalBitmaps", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(GuiReadReview), IEnumerable(Of SELLEDOR.AdditionalBitmapStructure))
        ' Stars are found by their left edge alone: the column sits at 900 in design units, scaled
        ' by AppScale.Width and rounded by CInt, so with a width scale of 1.5 only bitmaps at x
        ' 1350 are counted.
        Return Bitmaps.Count(Function(B) B.Bounds.X = CInt(900 * AppScale.Width))
    End Function

    Friend Shared Function StageStates(ByVal Login As String) As Dictionary(Of String, String)
        ' Turns the progress query into stage ID (first column) to state text (second column),
        ' such as "ENABLED" or a "COMPLETED" state; a stage ID repeated in the result would make
        ' ToDictionary throw.
        Return SELLEDOR.Database.Retrieve("dbo.GetUserProgress N'" & Login & "',N'parola'").Rows.Cast(Of Data.DataRow)().ToDictionary(Function(R) CStr(R(0)), Function(R) CStr(R(1)))
    End Function

    <Fact>
    Public Sub LoginRefusesAWrongPasswordThenOpensTheMenu()
        Boot()
        NewAccount("giris1")
        ' Each step pairs a condition with the action taken once the screen reaches it; the wrong
        ' password brings up a message box, and after it closes no user may be recorded before the
        ' right password is tried.
        Run((Function() GuiLogin.Visible, Sub() LogIn("giris1", "yanlis")),
            (Function() GuiMsgBox.Visible, Sub() Click("MsgOk")),
            (Function() Not GuiMsgBox.Visible, Sub() Assert.Equal("", SelledorUsr)),
            (Function() GuiLogin.Visible, Sub() LogIn("giris1", "parola")))
        Assert.True(GuiMenu.Visible)
        Assert.Equal("giris1", SelledorUsr)
        ' A freshly created account is expected to log in as a demo session, which is also why
        ' only some menu entries below are enabled.
        Assert.True(CBool(Field("DemoSession")))
        Dim Menu = GuiMenu.GuiButtons.ToDictionary(Function(B) B.Name)
        Assert.True(Menu("Menu 1").Enabled)
        Assert.False(Menu("Menu 3").Enabled)
        ' A condition of True lets the action run at once; menu entry 13 logs out, which the next
        ' assertion checks by the login screen being back.
        Run((Function() True, Sub() Click("Menu 13")))
        Assert.True(GuiLogin.Visible)
    End Sub

    <Fact>
    Public Sub WebPagesGoToTheBrowserAndTheFormGoesOn()
        Boot()
        NewAccount("web1")
        ' The desktop's opener hands a web address to the program named in BROWSER; this one writes it down.
        Dim Opened As String = IO.Path.GetTempFileName()
        Dim Browser As String = IO.Path.GetTempFileName()
        ' The script appends its first argument, quoted, as one line to the Opened file, so each
        ' address the program hands over becomes one line that Pages reads back; the temp file
        ' starts empty, so the count starts at zero.
        IO.File.WriteAllText(Browser, "echo ""$1"" >> '" & Opened & "'")
        Environment.SetEnvironmentVariable("BROWSER", "sh " & Browser)
        Dim Pages = Function() IO.File.ReadAllLines(Opened)
        ' "Forgot password" must open the password page (one line) while the login form stays
        ' usable; menu entry 17 then opens the home page (two lines), and the order of both is
        ' checked against PasswordServer and HomePage at the end.
        Run((Function() GuiLogin.Visible, Sub() Click("Forgot password")),
            (Function() Pages().Length = 1, Sub()
                                                TxtLoginName.Text = "web1"
                                                TxtPassword.Text = "parola"
                                                Click("Login request")
                                            End Sub),
            (Function() GuiMenu.Visible, Sub() Click("Menu 17")),
            (Function() Pages().Length = 2, Sub() Click("Menu 13")))
        Assert.Equal({PasswordServer, HomePage}, Pages())
        Assert.True(GuiLogin.Visible)
    End Sub

    <Fact>
    Public Sub NewUserWizardChecksEachStepAndCreatesTheAccount()
        Boot()
        Run((Function() GuiLogin.Visible, Sub() Click("New user request")),
            (Function() TxtUserPasswordC.Enabled, Sub()
                                                 TxtMailAddress.Text = "deniz@okul.example"
                                                 TxtUserName.Text = "sihirbaz1"
                                                 ' The name is checked with the server when the box is left.
                                                 App.UserExists(TxtUserName, EventArgs.Empty)
                                                 TxtUserPassword.Text = "parola"
                                                 ' The confirmation is first given one letter short,
                                                 ' so the next step can check that the Next button
                                                 ' stays disabled while the two passwords differ.
                                                 TxtUserPasswordC.Text = "parol"
                                             End Sub),
            (Function() TxtUserPasswordC.Text = "parol", Sub()
                                                             Assert.False(BtnNext1.Enabled)
                                                             TxtUserPasswordC.Text = "parola"
                                                         End Sub),
            (Function() BtnNext1.Enabled, Sub() Click(BtnNext1)),
            (Function() TxtNickName.Enabled, Sub()
                                                 TxtFullName.Text = "Deniz Ak"
                                                 TxtNickName.Text = "deniz"
                                                 CmbGender.SelectedIndex = 0
                                                 DtpBirthDay.Value = New Date(2011, 1, 1)
                                             End Sub),
            (Function() BtnNext2.Enabled AndAlso TxtNickName.Text = "deniz", Sub() Click(BtnNext2)),
            (Function() TxtVillage.Enabled, Sub()
                                                 ' Each choice fills the next list, as a choice made with the mouse does.
                                                 CmbCountry.SelectedIndex = 0 : App.FillCities(CmbCountry, EventArgs.Empty)
                                                 CmbCity.SelectedIndex = 0 : App.FillDistricts(CmbCity, EventArgs.Empty)
                                                 CmbDistrict.SelectedIndex = 0
                                                 TxtVillage.Text = "MERKEZ"
                                             End Sub),
            (Function() BtnNext3.Enabled AndAlso TxtVillage.Text = "MERKEZ", Sub() Click(BtnNext3)),
            (Function() CmbIsStudent.Enabled, Sub() CmbIsStudent.SelectedIndex = CType(CmbIsStudent.DataSource, Data.DataTable).Rows.IndexOf(CType(CmbIsStudent.DataSource, Data.DataTable).Select("IsStudent = 'NO'")(0))),
            (Function() BtnSave4.Enabled AndAlso CmbIsStudent.SelectedIndex > 0, Sub() Click(BtnSave4)),
            (Function() GuiMsgBox.Visible, Sub() Click("MsgOk")))
        Assert.True(GuiLogin.Visible)
        ' The wizard's account must be usable afterwards: logging in with its name and password
        ' directly against the database has to return "SUCCESS" in the first cell.
        Assert.Equal("SUCCESS", SELLEDOR.Database.Retrieve("dbo.DoLogin N'sihirbaz1',N'parola'").Rows(0)(0))
    End Sub

    <Fact>
    Public Sub CancelFadesTheProgramOutThenEndsIt()
        Boot()
        ' The program ends with End, which would end the test run too; the test stands in for
        ' that one handler and puts it back.
        Dim Ending As Reflection.FieldInfo = GetType(SELLEDOR.AppForm).GetField("FadeOutCompletedEvent", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dim EndApp As Object = Ending.GetValue(App)
        Dim Ended As Boolean = False
        Dim Instead As EventHandler = Sub(Sender, E) Ended = True
        ' The lambda is rebuilt as the field's exact delegate type, because SetValue needs a value
        ' of the field's own type and the field need not be a plain EventHandler.
        Ending.SetValue(App, [Delegate].CreateDelegate(Ending.FieldType, Instead.Target, Instead.Method))
        Try
            Run((Function() GuiLogin.Visible, Sub() Click("Login cancelled")))
            Assert.True(Ended)
            ' After the fade has run to its end the form must be fully transparent.
            Assert.Equal(0.0, App.Opacity)
        Finally
            ' Restored in Finally so that later tests on the same App still get the original
            ' handler and a visible form, even when an assertion above fails.
            Ending.SetValue(App, EndApp)
            App.Opacity = 1
        End Try
    End Sub

    <Fact>
    Public Sub ThirdWrongPasswordLocksTheLoginOut()
        Boot()
        NewAccount("giris2")
        ' Three wrong passwords each bring up a message; the fourth attempt uses the right
        ' password yet still ends in a message with no user set, so the lockout outlasts a correct
        ' entry.
        Run((Function() GuiLogin.Visible, Sub() LogIn("giris2", "yanlis")),
            (Function() GuiMsgBox.Visible, Sub() Click("MsgOk")),
            (Function() Not GuiMsgBox.Visible, Sub() LogIn("giris2", "yanlis")),
            (Function() GuiMsgBox.Visible, Sub() Click("MsgOk")),
            (Function() Not GuiMsgBox.Visible, Sub() LogIn("giris2", "yanlis")),
            (Function() GuiMsgBox.Visible, Sub() Click("MsgOk")),
            (Function() Not GuiMsgBox.Visible, Sub() LogIn("giris2", "parola")),
            (Function() GuiMsgBox.Visible, Sub() Click("MsgOk")))
        Assert.Equal("", SelledorUsr)
        Assert.True(GuiLogin.Visible)
    End Sub

    <Fact>
    Public Sub StagesMapShowsStatesAndBlocksARepeat()
        Boot()
        NewAccount("asama1")
        ' Four stars on the first stage should show as Star4 on the map, open the second stage and
        ' leave the third closed.
        SELLEDOR.Database.Retrieve("dbo.SetUserStars N'asama1',N'parola',N'01-1',4")
        Dim Messages As New List(Of String)
        Run((Function() GuiLogin.Visible, Sub() LogIn("asama1", "parola")),
            (Function() GuiMenu.Visible, Sub() Click("Menu 1")),
            (Function() GuiStages.Visible, Sub()
                                               Dim Stage = GuiStages.GuiButtons.ToDictionary(Function(B) B.StageID)
                                               Assert.Equal(SELLEDOR.ZsButton.StageSituations.Star4, Stage("01-1").StageStatus)
                                               Assert.True(Stage("01-2").Enabled)
                                               Assert.False(Stage("01-3").Enabled)
                                               ' Clicking a stage that is already done must not
                                               ' replay it; a messenger form shows the refusal
                                               ' instead, and its text is kept for the assertion at
                                               ' the end.
                                               Click("01-1")
                                           End Sub),
            (Function() Application.OpenForms.OfType(Of SELLEDOR.MessengerForm).Any(Function(F) F.Visible),
             Sub()
                 Dim Messenger As SELLEDOR.MessengerForm = Application.OpenForms.OfType(Of SELLEDOR.MessengerForm).First()
                 Messages.Add(Messenger.Label1.Text)
                 Messenger.Button1.PerformClick()
             End Sub),
            (Function() Field("ClickedZsButton") Is Nothing, Sub() PressKey("Escape")),
            (Function() GuiMenu.Visible, Sub() Return))
        Assert.Equal({"Önce diğer aşamaları tamamlayın."}, Messages)
        Assert.True(GuiMenu.Visible)
    End Sub

    ''' <summary>
    ''' Logs in, opens a stage from the stages map, runs its steps and leaves the map once it is back;
    ''' the next stage must then be open. Returns the stage's own state.
    ''' </summary>
    Private Shared Function PlayStage(ByVal User As String, ByVal Stage As String, ByVal NextStage As String, ByVal StageSteps As IEnumerable(Of (Ready As Func(Of Boolean), Act As Action))) As String
        Dim Steps As New List(Of (Ready As Func(Of Boolean), Act As Action)) From {
            (Function() GuiLogin.Visible, Sub() LogIn(User, "parola")),
            (Function() GuiMenu.Visible, Sub() Click("Menu 1")),
            (Function() GuiStages.Visible, Sub() Click(Stage))}
        Steps.AddRange(StageSteps)
        ' Escape is given by setting the form's pending key directly, leaving the map once the
        ' stage's own steps have brought it back.
        Steps.Add((Function() GuiStages.Visible, Sub() App.ClickedKey = Keys.Escape))
        Run(Steps.ToArray())
        Dim Progress = StageStates(User)
        ' Opening the next stage is the sign that the stage counted as passed; the stage's own
        ' state, such as "COMPLETED4", is returned for the caller to check.
        Assert.Equal("ENABLED", Progress(NextStage))
        Return Progress(Stage)
    End Function

    ''' <summary>
    ''' Reads the story on the info screen: starts, waits past the 3 s minimum, stops, answers every
    ''' question rightly and commits; a key closes the review once its stars have shown.
    ''' </summary>
    Friend Shared Function ReadAndAnswer() As (Ready As Func(Of Boolean), Act As Action)()
        ' Starting at Date.MaxValue makes every elapsed time negative, so the timed steps below
        ' cannot fire before their clock is set; each call gets its own variable, shared by the
        ' lambdas it returns.
        Dim Started As Date = Date.MaxValue
        Return {(Function() GuiStoryInfo.Visible, Sub()
                                                      Started = Now
                                                      App.ClickedKey = Keys.Enter
                                                  End Sub),
                (Function() (Now - Started).TotalSeconds > 3.5, Sub() App.ClickedKey = Keys.Enter),
                (Function() GuiStoryQuestions.Visible, Sub()
                                                           For i As Byte = 0 To 9
                                                               ' Column 0 holds the true choice and column 1 the
                                                               ' false one, so each of the ten questions gets the
                                                               ' choice matching the story's answer.
                                                               BtnQuestions(i, If(AppStory.Answer(i), 0, 1)).Checked = True
                                                           Next
                                                       End Sub),
                (Function() BtnQuestionsCompleted.Enabled, Sub()
                                                               Click("questionscompleted")
                                                               ' The clock is restarted at commit, so the 12 s wait
                                                               ' for the review's stars counts from there.
                                                               Started = Now
                                                           End Sub),
                (Function() GuiReadReview.Visible AndAlso (Now - Started).TotalSeconds > 12, Sub() App.ClickedKey = Keys.Enter)}
    End Function

    <Fact>
    Public Sub LevelTestIsReadAnsweredAndRecorded()
        Boot()
        NewAccount("seviye1")
        Dim Steps As New List(Of (Ready As Func(Of Boolean), Act As Action)) From {
            (Function() GuiLogin.Visible, Sub() LogIn("seviye1", "parola")),
            (Function() GuiMenu.Visible, Sub() Click("Menu 0")),
            (Function() GuiMsgBox.Visible, Sub() Click("MsgOk"))}
        Steps.AddRange(ReadAndAnswer())
        Run(Steps.ToArray())
        Assert.True(GuiMenu.Visible)
        ' The last reading must have been stored with a value above zero in column 5 of its first
        ' row.
        Assert.True(CLng(SELLEDOR.Database.Retrieve("dbo.GetLastReadingPerformance N'seviye1',N'parola'").Rows(0)(5)) > 0)
    End Sub

    <Fact>
    Public Sub StageReadingSendsItsStarsAndOpensTheNextStage()
        Boot()
        NewAccount("okuma1")
        Assert.StartsWith("COMPLETED", PlayStage("okuma1", "01-1", "01-2", ReadAndAnswer()))
        ' Ten right answers are five comprehension stars, one per star.
        Assert.Equal(5, AppStory.ComprehensionStars)
        ' The stars drawn in the review must match the five counted.
        Assert.Equal(5, ComprehensionStarsShown())
    End Sub

    <Fact>
    Public Sub WordPopStageShowsTheWordsAndSendsItsStars()
        Boot()
        NewAccount("kelime1")
        ' Three stars on each of the first four stages opens stage 01-5.
        For Each Done As String In {"01-1", "01-2", "01-3", "01-4"}
            SELLEDOR.Database.Retrieve("dbo.SetUserStars N'kelime1',N'parola',N'" & Done & "',3")
        Next
        ' The words pop at the pace of the last reading: 6000 words a minute is 10 ms each.
        SELLEDOR.Database.Retrieve("dbo.SubmitReadingPerformance N'kelime1',N'parola',N'01-1',1,6000,24000,10000,10,N''")
        ' The words pop by themselves; there is no reading to stop.
        Assert.StartsWith("COMPLETED", PlayStage("kelime1", "01-5", "01-6", ReadAndAnswer().Where(Function(S, i) i <> 1)))
        ' The review's goal line shows the goal that the stars are counted against, not the time read.
        Dim Texts = CType(GetType(SELLEDOR.Gui).GetField("AdditionalTexts", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(GuiReadReview), IEnumerable(Of SELLEDOR.AdditionalTextStructure)).Select(Function(T) T.Text)
        ' The review's texts are read by reflection, like its images, and the goal line must be
        ' built from TrText(121) and the goal time.
        Assert.Contains(TrText(121) & MS2Str(AppStory.Goal), Texts)
        Assert.DoesNotContain(TrText(121) & MS2Str(AppStory.ReadTime), Texts)
        Assert.Equal(AppStory.ComprehensionStars, ComprehensionStarsShown())
    End Sub

    <Fact>
    Public Sub ExerciseArrowChangesTheSettingWithoutAPopRun()
        Boot()
        NewAccount("egzersiz1")
        Dim Objects As Integer = 0
        Run((Function() GuiLogin.Visible, Sub() LogIn("egzersiz1", "parola")),
            (Function() GuiMenu.Visible, Sub() Click("Menu 2")),
            (Function() GuiExcercises.Visible, Sub() Click("OB-R")),
            (Function() True, Sub()
                                  ' The object count is read just after the arrow click; it must
                                  ' already be 2 while the exercise list stays up and no info
                                  ' screen has opened.
                                  Objects = CInt(Field("ExcObjects"))
                                  Assert.True(GuiExcercises.Visible)
                                  Assert.False(GuiObjectPopInfo.Visible)
                                  App.ClickedKey = Keys.Escape
                              End Sub))
        Assert.Equal(2, Objects)
        Assert.True(GuiMenu.Visible)
    End Sub

    <Fact>
    Public Sub EscapeFromAnExercisesQuestionGoesBackToTheExerciseList()
        Boot()
        NewAccount("egzersiz2")
        ' The fastest pace for the shortest time: 250 ms an object for 20 s.
        SELLEDOR.Setting.MySetting("egzersiz2ExcerciseSpeed", 1) = 99
        SELLEDOR.Setting.MySetting("egzersiz2Excercise Duration", 30) = 20
        Run((Function() GuiLogin.Visible, Sub() LogIn("egzersiz2", "parola")),
            (Function() GuiMenu.Visible, Sub() Click("Menu 2")),
            (Function() GuiExcercises.Visible, Sub() Click("FE-1")),
            (Function() GuiObjectPopInfo.Visible, Sub() App.ClickedKey = Keys.Enter),
            (Function() GuiObjectPopQuestion.Visible, Sub() App.ClickedKey = Keys.Escape),
            (Function() GuiExcercises.Visible OrElse GuiStages.Visible, Sub()
                                                                          Assert.True(GuiExcercises.Visible)
                                                                          App.ClickedKey = Keys.Escape
                                                                      End Sub),
            (Function() GuiMenu.Visible AndAlso App.ClickedKey = Keys.None, Sub() App.ClickedKey = Keys.Escape))
        Assert.True(GuiMenu.Visible)
    End Sub

    <Fact>
    Public Sub EachQueryGetsItsOwnAnswerAndAnUnreachableServerAnError()
        ' The first language row must carry "TR" in its second column.
        CheckRetrieve(Function(Query) SELLEDOR.Database.Retrieve(Query), "dbo.GetLanguages", Function(Languages) CStr(Languages.Rows(0)(1)) = "TR")
    End Sub

    <Fact>
    Public Sub ObjectPopStageCountsAnswersAndSendsItsStars()
        Boot()
        NewAccount("nesne1")
        ' Stars on the first two stages open stage 01-3.
        SELLEDOR.Database.Retrieve("dbo.SetUserStars N'nesne1',N'parola',N'01-1',3")
        SELLEDOR.Database.Retrieve("dbo.SetUserStars N'nesne1',N'parola',N'01-2',3")
        ' The objects pop at the pace of the last reading: 6000 words a minute is 10 ms each.
        SELLEDOR.Database.Retrieve("dbo.SubmitReadingPerformance N'nesne1',N'parola',N'01-1',1,6000,24000,10000,10,N''")
        ' Four rounds; the first answer of round 0 is wrong, which costs one star.
        Dim Answered As Date = Date.MaxValue
        Dim Wrong As SELLEDOR.ZsButton = Nothing
        ' The right button for a round is the one whose text equals that round's answer.
        Dim RightButton = Function(Round As Integer) BtnObjectPopQuestions.First(Function(B) B.TextValue = AppPOExc.ExcAnswer(Round).ToString())
        Dim Steps As New List(Of (Ready As Func(Of Boolean), Act As Action)) From {
            (Function() GuiObjectPopInfo.Visible, Sub() App.ClickedKey = Keys.Enter),
            (Function() GuiObjectPopQuestion.Visible, Sub()
                                                          ' Any button other than the right one serves as the
                                                          ' wrong first answer.
                                                          Wrong = BtnObjectPopQuestions.First(Function(B) B IsNot RightButton(0))
                                                          Click(Wrong)
                                                      End Sub),
            (Function() Not Wrong.Enabled AndAlso Field("ClickedZsButton") Is Nothing, Sub() Click(RightButton(0)))}
        For Round As Integer = 1 To 3
            ' The round is copied into a variable declared inside the loop, so each lambda keeps
            ' its own round rather than all of them sharing the single loop variable.
            Dim This As Integer = Round
            Steps.Add((Function() GuiObjectPopInfo.Visible, Sub() App.ClickedKey = Keys.Enter))
            Steps.Add((Function() GuiObjectPopQuestion.Visible, Sub()
                                                                    Click(RightButton(This))
                                                                    Answered = Now
                                                                End Sub))
        Next
        Steps.Add((Function() GuiObjectPopReview.Visible AndAlso (Now - Answered).TotalSeconds > 12, Sub() App.ClickedKey = Keys.Enter))
        ' Four rounds with one wrong first answer should finish the stage as "COMPLETED4".
        Assert.Equal("COMPLETED4", PlayStage("nesne1", "01-3", "01-4", Steps))
    End Sub

    <Fact>
    Public Sub CertificateIsSavedAndShownThenTheMapTakesKeys()
        Boot()
        NewAccount("belge1")
        ' Every stage listed before P1 gets three stars; this relies on StageStates keeping the
        ' order in which the rows came back.
        For Each Stage As String In StageStates("belge1").Keys.TakeWhile(Function(S) S <> "P1")
            SELLEDOR.Database.Retrieve("dbo.SetUserStars N'belge1',N'parola',N'" & Stage & "',3")
        Next
        Dim Folder As String = FileIO.SpecialDirectories.MyDocuments & "/SELLEDOR Sertifikaları"
        Dim Certificate = Function() Application.OpenForms.OfType(Of SELLEDOR.CertForm).FirstOrDefault()
        Run((Function() GuiLogin.Visible, Sub() LogIn("belge1", "parola")),
            (Function() GuiMenu.Visible, Sub() Click("Menu 1")),
            (Function() GuiStages.Visible, Sub() Click("P1")),
            (Function() Certificate() IsNot Nothing AndAlso Certificate().Visible, Sub() Certificate().DialogResult = DialogResult.OK),
            (Function() Field("ClickedZsButton") Is Nothing, Sub() PressKey("Escape")),
            (Function() GuiMenu.Visible, Sub() Return))
        ' Exactly one certificate image matching the name pattern must be in the folder
        ' afterwards.
        Assert.Single(IO.Directory.GetFiles(Folder, "SELLEDOR 1. Kur başarı belgesi*.jpg"))
    End Sub

    <Fact>
    Public Sub SurveyOpensAndCloses()
        Boot()
        ' Running the survey must show exactly one window, with "Anket" as its caption.
        Assert.Equal({"Anket"}, Captions(Sub() Invoke("ShowAnket")))
    End Sub

End Class
