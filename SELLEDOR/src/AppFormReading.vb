' Runs one reading session on AppForm: an info panel about the loaded story, a timed read of its
' text (with vowels removed or letters scrambled in some stages), ten comprehension questions, a
' commit of the result, and an animated review with stars and sounds. StartRead drives every step
' itself. It polls shared fields such as ClickedKey, ClickedZsButton and ClickedButton inside
' Application.DoEvents loops, so it returns only when the session ends or Escape is pressed. Each
' screen is built the same way: a GUI panel's additions are cleared, text and bitmaps are added to
' it, and then its bounds are invalidated. AppStory holds the story and its statistics; it must be
' loaded before the info panel is built and committed before the review reads its results.
' StartCustomRead wraps StartRead for another form, keeping that form hidden while the session
' runs.
Partial Public Class AppForm
    Inherits Form

    ''' <summary>
    ''' Reads the story StoryID with the given scrambling as StartRead reads a stage's story, then
    ''' shows again the form that asked for it (the story editor's preview).
    ''' </summary>
    Public Sub StartCustomRead(ByVal Stage As String, ByVal Scrambling As Graphic.TextScramble, ByVal StoryID As Long, ByVal Caller As Form)
        ' Hiding the caller first leaves AppForm as the only visible screen. StartRead does not
        ' return until the read, the questions and the review are finished or escaped, because it
        ' spins on Application.DoEvents. So the caller is shown again only after the whole session
        ' ends.
        Caller.Hide()
        ' A StoryID above zero makes StartRead use Scrambling instead of the mode it derives from
        ' Stage.
        StartRead(Stage, StoryID, Scrambling)
        Caller.Show()
    End Sub

    Private Sub StartRead(ByVal Stage As String, Optional ByVal StoryID As Long = 0, Optional ByVal Scrambling As Graphic.TextScramble = Graphic.TextScramble.Plain)
        ' Styling for each group of text on the info, reading and question screens. Every brush is
        ' created anew on each call.
        Dim ReadTextFont As String = "Calibri"
        Dim ReadTextSize As Single = 24
        Dim ReadTextBrush As New SolidBrush(Color.FromArgb(255, 255, 255))
        Dim ReadTextBounds As New Rectangle
        Dim ReadCaptionFont As String = "Times New Roman"
        Dim ReadCaptionSize As Single = 18
        Dim ReadCaptionBrush As New SolidBrush(Color.FromArgb(255, 255, 255))
        Dim ReadInfoFont As String = "Courier New"
        Dim ReadInfoSize As Single = 16
        Dim ReadInfoBrush As New SolidBrush(Color.FromArgb(64, 0, 0))
        Dim ReadWarningFont As String = "Calibri"
        Dim ReadWarningBrush As New SolidBrush(Color.FromArgb(0, 0, 0))
        Dim ReadTickFont As String = "Calibri"
        Dim ReadTickBrush As New SolidBrush(Color.FromArgb(0, 0, 0))
        Const QuestionsFont As String = "Arial Narrow"
        Const QuestionsSize As Single = 24
        Dim QuestionsBrush As New SolidBrush(Color.FromArgb(0, 0, 0))
        Dim ReviewStarsBrush As New SolidBrush(Color.FromArgb(255, 102, 0))
        ' Applied only to the story body on the read board; the info panel, questions and review
        ' always use Plain.
        Dim 読みの部分 As Graphic.TextScramble = Graphic.TextScramble.Plain
        ' Numeric suffix for the review sound names. It starts at 2 and goes up by one after each
        ' use, so the time tile plays reviewstarpop02, the LPM tile reviewstarpop03, and so on.
        Dim ReviewStarSound As Integer = 2

        ' Resets the screen: clears the caption, hides every GUI, and empties the read board of
        ' earlier text. The board is shown but disabled, then the whole form is repainted.
        ChangeScreenCaption("")
        HideGuis()
        GuiReadBoard.ClearAdditions()
        GuiReadBoard.Visible = True
        GuiReadBoard.Enabled = False
        Invalidate()

        ' Picks the body's scramble mode from the stage name. "Seviye tespit" keeps Plain and
        ' shows a message first.
        Select Case Stage
            Case "Seviye tespit"
                読みの部分 = Graphic.TextScramble.Plain
                ShowMessage(TrText(53), TrText(112), "ok")
            Case Else
                ' The fourth character of the stage name chooses the mode: 1, 2 and anything
                ' unlisted give Plain, 8 gives Scrambled, and 7 defers to the first two
                ' characters.
                Select Case Mid(Stage, 4, 1)
                    Case 1
                        読みの部分 = Graphic.TextScramble.Plain
                    Case 2
                        読みの部分 = Graphic.TextScramble.Plain
                    Case 7
                        ' For a 7 stage, the two-character prefix decides which vowels go. A stage
                        ' starting "24" gets LastVovelsOff, one starting "27" gets AllVovelsOff,
                        ' and prefixes outside 22 to 28 fall back to FirstVovelsOff.
                        Select Case Mid(Stage, 1, 2)
                            Case "22", "23"
                                読みの部分 = Graphic.TextScramble.FirstVovelsOff
                            Case "24", "25"
                                読みの部分 = Graphic.TextScramble.LastVovelsOff
                            Case "26", "27", "28"
                                読みの部分 = Graphic.TextScramble.AllVovelsOff
                            Case Else
                                読みの部分 = Graphic.TextScramble.FirstVovelsOff
                        End Select
                    Case 8
                        読みの部分 = Graphic.TextScramble.Scrambled
                    Case Else
                        読みの部分 = Graphic.TextScramble.Plain
                End Select
        End Select

        ' A specific story (StoryID above 0) uses the scrambling passed in, overriding the
        ' stage-derived mode. StoryID 0 keeps the stage mode.
        If StoryID > 0 Then 読みの部分 = Scrambling

        With AppStory
            ' Loads the story before any of its properties are read below; StoryID 0 is passed
            ' through as well.
            .LoadStory(Stage, StoryID)
            'read story info
            GuiStoryInfo.ClearAdditions()
            ' Info panel layout: the caption across the top at y 130, theme and read count side by
            ' side at y 190, then four cells 310 wide at y 240 for letters, syllables, words and
            ' goal.
            ReadTextBounds = New Rectangle(125, 130, 1270, 50)
            GuiStoryInfo.AddText(.Caption, ReadTextFont, ReadTextSize, ReadTextBrush, ReadTextBounds, False, False, False, Graphic.TextScramble.Plain, False)
            ReadTextBounds = New Rectangle(125, 190, 630, 40)
            ' The theme "Standart metinler" is shown as TrText(75) rather than as the raw theme
            ' name.
            If .Theme = "Standart metinler" Then
                GuiStoryInfo.AddText(TrText(76) & " " & TrText(75), ReadCaptionFont, ReadCaptionSize, ReadCaptionBrush, ReadTextBounds, False, False, False, Graphic.TextScramble.Plain, False)
            Else
                GuiStoryInfo.AddText(TrText(76) & " " & .Theme, ReadCaptionFont, ReadCaptionSize, ReadCaptionBrush, ReadTextBounds, False, False, False, Graphic.TextScramble.Plain, False)
            End If
            ReadTextBounds = New Rectangle(765, 190, 630, 40)
            ' A story never read shows TrText(73). Otherwise the count is formatted with thousands
            ' separators (1234 becomes "1,234" in an English culture) and inserted into
            ' TrText(74).
            If .ReadCount = 0 Then
                GuiStoryInfo.AddText(TrText(73), ReadCaptionFont, ReadCaptionSize, ReadCaptionBrush, ReadTextBounds, False, False, False, Graphic.TextScramble.Plain, False)
            Else
                GuiStoryInfo.AddText(String.Format(TrText(74), .ReadCount.ToString("#,##0")), ReadCaptionFont, ReadCaptionSize, ReadCaptionBrush, ReadTextBounds, False, False, False, Graphic.TextScramble.Plain, False)
            End If
            ReadTextBounds = New Rectangle(125, 240, 310, 40)
            GuiStoryInfo.AddText(TrText(70) & " " & .LetterCount.ToString("#,##0"), ReadInfoFont, ReadInfoSize, ReadInfoBrush, ReadTextBounds, False, False, False, Graphic.TextScramble.Plain, False)
            ReadTextBounds = New Rectangle(445, 240, 310, 40)
            GuiStoryInfo.AddText(TrText(71) & " " & .SyllableCount.ToString("#,##0"), ReadInfoFont, ReadInfoSize, ReadInfoBrush, ReadTextBounds, False, False, False, Graphic.TextScramble.Plain, False)
            ReadTextBounds = New Rectangle(765, 240, 310, 40)
            GuiStoryInfo.AddText(TrText(72) & " " & .WordCount.ToString("#,##0"), ReadInfoFont, ReadInfoSize, ReadInfoBrush, ReadTextBounds, False, False, False, Graphic.TextScramble.Plain, False)
            ReadTextBounds = New Rectangle(1085, 240, 310, 40)
            ' A goal of 0 is shown as the fixed text TrText(114) instead of a formatted number.
            If .Goal = 0 Then
                GuiStoryInfo.AddText(TrText(114), ReadInfoFont, ReadInfoSize, ReadInfoBrush, ReadTextBounds, False, False, False, Graphic.TextScramble.Plain, False)
            Else
                GuiStoryInfo.AddText(String.Format(TrText(113), .Goal.ToString("#,##0")), ReadInfoFont, ReadInfoSize, ReadInfoBrush, ReadTextBounds, False, False, False, Graphic.TextScramble.Plain, False)
            End If
            ReadTextBounds = New Rectangle(175, 340, 1170, 460)
            ' Instruction text in a large box, passed with font size 0 and with flags set
            ' differently from the info rows.
            GuiStoryInfo.AddText(TrText(77), ReadWarningFont, 0, ReadWarningBrush, ReadTextBounds, True, True, False, Graphic.TextScramble.Plain, False)
        End With

        GuiStoryInfo.Visible = True
        Invalidate(GuiStoryInfo.Bounds)

        ' Cleared first so a key still stored from an earlier screen cannot end this wait at once.
        ' ClickedKey is set outside this method while DoEvents pumps messages.
        ClickedKey = Keys.None
        Do Until ClickedKey = Keys.Escape Or ClickedKey = Keys.Enter Or ClickedKey = Keys.Space
            Application.DoEvents()
        Loop

        ' Escape on the info screen cancels the loaded story and leaves before any story text or
        ' timer is shown.
        If ClickedKey = Keys.Escape Then
            AppStory.Cancel()
            If Stage = "Seviye tespit" Then
                ShowMenu()
            Else
                ShowStages()
            End If
        Else
            'line up read board
            ReadTextBounds = New Rectangle(100, 100, 1720, 880)
            ' The story text is placed on the board, with the chosen scramble mode, only after the
            ' info panel has been dismissed with Enter or Space.
            GuiReadBoard.AddText(AppStory.Text, ReadTickFont, 0, ReadTickBrush, ReadTextBounds, True, True, True, 読みの部分, False)
            GuiStoryInfo.Visible = False

            ClickedKey = Keys.None
            ' Start of the timed read; the reading time committed later is measured from here.
            Dim VakaBaşlıyor As Date = Now
            Invalidate(GuiReadBoard.Bounds)
            TimerVisible = True
            ' Exits on Escape at any moment, but on Enter or Space only after more than 3000 ms.
            Do Until ((ClickedKey = Keys.Enter Or ClickedKey = Keys.Space) And ((Now - VakaBaşlıyor).TotalMilliseconds > 3000) Or ClickedKey = Keys.Escape)
                ' During the first three seconds any key is discarded, so an Enter or Space
                ' pressed then has to be pressed again. Escape still exits, because the loop test
                ' runs before this clearing.
                If (Now - VakaBaşlıyor).TotalMilliseconds <= 3000 Then
                    ClickedKey = Keys.None
                End If
                ' Redraws the running timer on each pass against the story goal. Afterwards
                ' TimerVisible is switched off and TimerBounds repainted to remove it.
                PrintTimer(VakaBaşlıyor, AppStory.Goal)
                Application.DoEvents()
            Loop
            TimerVisible = False
            Invalidate(TimerBounds)
            ' Escape while reading returns to the menu or stage list without committing anything.
            If ClickedKey = Keys.Escape Then
                If Stage = "Seviye tespit" Then
                    ShowMenu()
                Else
                    ShowStages()
                End If
            Else
                ' Elapsed time includes the enforced first 3 seconds. For example, Enter at 42.5 s
                ' gives 42500 ms to commit below.
                Dim VakaBitiyor As TimeSpan = Now - VakaBaşlıyor

                'questions
                GuiStoryQuestions.ClearAdditions()
                With GuiStoryQuestions
                    For i As Integer = 0 To 9
                        ' Ten questions, each row 75 units apart: question 0 at y 200 and question
                        ' 9 at y 875.
                        .AddText(AppStory.Question(i), QuestionsFont, QuestionsSize, QuestionsBrush, New Rectangle(155, 200 + i * 75, 0, 50), False, False, False, Graphic.TextScramble.Plain, False)
                    Next i
                    ' Column headings above the answer buttons, followed by the screen title.
                    .AddText(TrText(115), "Impact", 14, QuestionsBrush, New Rectangle(75, 138, 80, 40), False, False, False, Graphic.TextScramble.Plain, False)
                    .AddText(TrText(116), "Impact", 14, QuestionsBrush, New Rectangle(160, 138, 0, 40), False, False, False, Graphic.TextScramble.Plain, False)
                    .AddText(TrText(78), "Impact", 14, QuestionsBrush, New Rectangle(1685, 138, 80, 40), False, False, False, Graphic.TextScramble.Plain, False)
                    .AddText(TrText(79), "Impact", 14, QuestionsBrush, New Rectangle(1765, 138, 80, 40), False, False, False, Graphic.TextScramble.Plain, False)
                    .AddText(TrText(80), ReadTextFont, ReadTextSize, ReadTextBrush, New Rectangle(75, 75, 1770, 50), True, False, False, Graphic.TextScramble.Plain, False)
                End With

                ' The read board is emptied so the story text cannot be seen while answering.
                GuiReadBoard.ClearAdditions()
                GuiReadBoard.Enabled = False
                ' Answer check buttons start unchecked and clickable. Every other button in the
                ' group is shown but disabled.
                For Each button In GuiStoryQuestions.GuiButtons
                    If button.CheckButton Then
                        button.Checked = False
                        button.Visible = True
                        button.Enabled = True
                        button.Hovered = False
                    Else
                        button.Enabled = False
                        button.Visible = True
                        button.Hovered = False
                    End If
                Next
                GuiStoryQuestions.Enabled = True
                GuiStoryQuestions.Visible = True
                Invalidate(GuiStoryQuestions.Bounds)

                ClickedKey = Keys.None
                Dim Completed As Boolean = False
                Dim CompletedTemp As Boolean = False
                ' Polls until every check button is either checked itself or has its first bound
                ' button checked, meaning each question has one answer of its pair chosen. Escape
                ' leaves at any time.
                Do Until ClickedKey = Keys.Escape Or Completed
                    ' Starts true on each pass and is ANDed with every check button's state, so a
                    ' single unanswered pair keeps it false.
                    CompletedTemp = True
                    For Each button In GuiStoryQuestions.GuiButtons
                        If button.CheckButton Then CompletedTemp = CompletedTemp And (button.Checked Or button.BoundButtons(0).Checked)
                    Next
                    Completed = CompletedTemp
                    Application.DoEvents()
                Loop
                ' Escape while answering also returns without committing.
                If ClickedKey = Keys.Escape Then
                    If Stage = "Seviye tespit" Then
                        ShowMenu()
                    Else
                        ShowStages()
                    End If

                Else
                    'show button
                    BtnQuestionsCompleted.Enabled = True
                    ' Once every question is answered, the completion button is enabled and
                    ' repainted. Answers can still be changed until it is clicked.
                    Invalidate(BtnQuestionsCompleted.Bounds)
                    ClickedKey = Keys.None
                    ClickedZsButton = Nothing
                    ' Waits for the button named "questionscompleted" via ClickedZsButton, which
                    ' is reset to Nothing first so an earlier click cannot count. AndAlso keeps a
                    ' Nothing value from being dereferenced.
                    Do Until (ClickedZsButton IsNot Nothing AndAlso ClickedZsButton.Name = "questionscompleted") Or (ClickedKey = Keys.Escape)
                        Application.DoEvents()
                    Loop

                    If ClickedKey = Keys.Escape Then
                        If Stage = "Seviye tespit" Then
                            ShowMenu()
                        Else
                            ShowStages()
                        End If
                    Else
                        For i As Integer = 0 To 9
                            ' Records for each question whether the first button (column 0) of its
                            ' pair is checked. It is read after the completion click, so any last
                            ' changes are included.
                            AppStory.Given(i) = BtnQuestions(i, 0).Checked
                        Next
                        ' Commits the read time in milliseconds. The statistics below are read
                        ' after this call, so they reflect the committed result.
                        AppStory.Commit(CLng(VakaBitiyor.TotalMilliseconds), True)
                        ' Copies the story's values into locals for use throughout the review.
                        Dim Caption As String = AppStory.Caption
                        Dim Theme As String = AppStory.Theme
                        Dim ReadCount As Long = AppStory.ReadCount
                        Dim LetterCount As Integer = AppStory.LetterCount
                        Dim SyllableCount As Integer = AppStory.SyllableCount
                        Dim WordCount As Integer = AppStory.WordCount
                        Dim Goal As Long = AppStory.Goal
                        Dim LPMGoal As Long = AppStory.LPMGoal
                        Dim SPMGoal As Long = AppStory.SPMGoal
                        Dim WPMGoal As Long = AppStory.WPMGoal
                        Dim ReadTime As Long = AppStory.ReadTime
                        Dim LPM As Long = AppStory.LPM
                        Dim SPM As Long = AppStory.SPM
                        Dim WPM As Long = AppStory.WPM
                        Dim ComprehensionStars As Integer = AppStory.ComprehensionStars
                        Dim ReadingStars As Integer = AppStory.ReadingStars
                        Dim OverAllStars As Integer = AppStory.OverAllStars

                        ' The questions are disabled and the form repainted, then there is a 500
                        ' ms pause with messages still pumped before the review appears.
                        GuiStoryQuestions.Enabled = False
                        Invalidate()
                        Dim WaitStart As Date = Now
                        Do Until (Now - WaitStart).TotalMilliseconds >= 500
                            Application.DoEvents()
                        Loop

                        ' FormTimer stays off for the whole review animation and is switched back
                        ' on only after the user dismisses the review.
                        FormTimer.Enabled = False
                        With GuiReadReview
                            .ClearAdditions()
                            ' Review header: caption, theme, read-count line, and the letter,
                            ' syllable and word counts.
                            .AddText(Caption, "Calibri", 21, ReadTextBrush, New Rectangle(110, 93, 0, 40), False, False, False, Graphic.TextScramble.Plain, False)
                            .AddText(Theme, "Calibri", 14, ReadTextBrush, New Rectangle(110, 108, 880, 25), False, False, False, Graphic.TextScramble.Plain, True)
                            If ReadCount = 0 Then
                                .AddText(TrText(119), "Calibri", 14, ReadTextBrush, New Rectangle(110, 133, 880, 30), False, False, False, Graphic.TextScramble.Plain, True)
                            Else
                                ' Shows one more than the ReadCount read after Commit; for
                                ' example, a ReadCount of 2 gives TrText(120) formatted with 3.
                                .AddText(String.Format(TrText(120), ReadCount + 1), "Calibri", 14, ReadTextBrush, New Rectangle(110, 133, 880, 30), False, False, False, Graphic.TextScramble.Plain, True)
                            End If
                            .AddText(TrText(70) & LetterCount.ToString("#,##0") & "   " & TrText(71) & SyllableCount.ToString("#,##0") & "   " & TrText(72) & WordCount.ToString("#,##0"), "Calibri", 14, ReadTextBrush, New Rectangle(110, 133, 0, 30), True, False, False, Graphic.TextScramble.Plain, False)
                            .Enabled = True
                            .Visible = True
                            Invalidate(.Bounds)
                            ' Three to five overall stars stop the background sound and start a
                            ' matching success track, followed by a one-second pause. Fewer stars
                            ' play nothing here.
                            Select Case AppStory.OverAllStars
                                Case 5
                                    AppSound.StopBg()
                                    AppSound.PlayMusic("reviewsuccess5", 1, 1000, True)
                                    WaitStart = Now
                                    Do Until (Now - WaitStart).TotalMilliseconds >= 1000
                                        Application.DoEvents()
                                    Loop
                                Case 4
                                    AppSound.StopBg()
                                    AppSound.PlayMusic("reviewsuccess4", 1, 1000, True)
                                    WaitStart = Now
                                    Do Until (Now - WaitStart).TotalMilliseconds >= 1000
                                        Application.DoEvents()
                                    Loop
                                Case 3
                                    AppSound.StopBg()
                                    AppSound.PlayMusic("reviewsuccess3", 1, 1000, True)
                                    WaitStart = Now
                                    Do Until (Now - WaitStart).TotalMilliseconds >= 1000
                                        Application.DoEvents()
                                    Loop
                            End Select

                            ' PaintSound is set just before each Invalidate, pairing a sound with
                            ' the repaint it requests.
                            PaintSound = "percussion00"
                            Invalidate(.Bounds)
                            WaitStart = Now
                            Do Until (Now - WaitStart).TotalMilliseconds >= 500
                                Application.DoEvents()
                            Loop

                            ' Time tile: over 125% of the goal gets ReviewObjects(1), over the
                            ' goal gets (2), and anything else gets (3). With a goal of 60000 ms,
                            ' 80000 gives 1, 70000 gives 2 and 55000 gives 3. A goal of 0 always
                            ' gives 3.
                            If Goal > 0 AndAlso ReadTime > Goal * 1.25 Then
                                .AddBitmap(ReviewObjects(1), New Point(108, 209), False)
                            ElseIf Goal > 0 AndAlso ReadTime > Goal Then
                                .AddBitmap(ReviewObjects(2), New Point(108, 209), False)
                            Else
                                .AddBitmap(ReviewObjects(3), New Point(108, 209), False)
                            End If
                            .AddText(TrText(100), "Calibri", 14, ReadWarningBrush, New Rectangle(108, 179, 180, 30), False, False, False, Graphic.TextScramble.Plain, False)
                            If Goal > 0 Then
                                ' MS2Str formats milliseconds for display; without a goal the line
                                ' shows " -".
                                .AddText(TrText(121) & MS2Str(Goal), "Calibri", 14, ReadWarningBrush, New Rectangle(108, 269, 180, 30), False, False, False, Graphic.TextScramble.Plain, False)
                            Else
                                .AddText(TrText(121) & " -", "Calibri", 14, ReadWarningBrush, New Rectangle(108, 269, 180, 30), False, False, False, Graphic.TextScramble.Plain, False)
                            End If
                            .AddText(MS2Str(ReadTime), "Impact", 24, ReadTextBrush, New Rectangle(108, 209, 180, 60), True, False, False, Graphic.TextScramble.Plain, False)
                            PaintSound = "reviewstarpop" & ReviewStarSound.ToString("00")
                            ReviewStarSound += 1
                            Invalidate(.Bounds)
                            WaitStart = Now
                            Do Until (Now - WaitStart).TotalMilliseconds >= 500
                                Application.DoEvents()
                            Loop

                            ' Speed tiles reverse the test because higher is better. With LPMGoal
                            ' 200: LPM 150 gives 1 (187.5 is below 200), LPM 170 gives 2 (212.5 is
                            ' not below, but 170 is), and LPM 210 gives 3. A goal of 0 gives 3 for
                            ' any LPM of zero or more.
                            If LPM * 1.25 < LPMGoal Then
                                .AddBitmap(ReviewObjects(1), New Point(343, 209), False)
                            ElseIf LPM < LPMGoal Then
                                .AddBitmap(ReviewObjects(2), New Point(343, 209), False)
                            Else
                                .AddBitmap(ReviewObjects(3), New Point(343, 209), False)
                            End If
                            .AddText(TrText(83), "Calibri", 14, ReadWarningBrush, New Rectangle(343, 179, 180, 30), False, False, False, Graphic.TextScramble.Plain, False)
                            If LPMGoal > 0 Then
                                .AddText(TrText(121) & LPMGoal.ToString("#,##0"), "Calibri", 14, ReadWarningBrush, New Rectangle(343, 269, 180, 30), False, False, False, Graphic.TextScramble.Plain, False)
                            Else
                                .AddText(TrText(121) & " -", "Calibri", 14, ReadWarningBrush, New Rectangle(343, 269, 180, 30), False, False, False, Graphic.TextScramble.Plain, False)
                            End If
                            .AddText(LPM.ToString("#,##0"), "Impact", 24, ReadTextBrush, New Rectangle(343, 209, 180, 60), True, False, False, Graphic.TextScramble.Plain, False)
                            PaintSound = "reviewstarpop" & ReviewStarSound.ToString("00")
                            ReviewStarSound += 1
                            Invalidate(.Bounds)
                            WaitStart = Now
                            Do Until (Now - WaitStart).TotalMilliseconds >= 500
                                Application.DoEvents()
                            Loop

                            ' Same thresholds as the LPM tile, drawn at x 578.
                            If SPM * 1.25 < SPMGoal Then
                                .AddBitmap(ReviewObjects(1), New Point(578, 209), False)
                            ElseIf SPM < SPMGoal Then
                                .AddBitmap(ReviewObjects(2), New Point(578, 209), False)
                            Else
                                .AddBitmap(ReviewObjects(3), New Point(578, 209), False)
                            End If
                            .AddText(TrText(84), "Calibri", 14, ReadWarningBrush, New Rectangle(578, 179, 180, 30), False, False, False, Graphic.TextScramble.Plain, False)
                            If SPMGoal > 0 Then
                                .AddText(TrText(121) & SPMGoal.ToString("#,##0"), "Calibri", 14, ReadWarningBrush, New Rectangle(578, 269, 180, 30), False, False, False, Graphic.TextScramble.Plain, False)
                            Else
                                .AddText(TrText(121) & " -", "Calibri", 14, ReadWarningBrush, New Rectangle(578, 269, 180, 30), False, False, False, Graphic.TextScramble.Plain, False)
                            End If
                            .AddText(SPM.ToString("#,##0"), "Impact", 24, ReadTextBrush, New Rectangle(578, 209, 180, 60), True, False, False, Graphic.TextScramble.Plain, False)
                            PaintSound = "reviewstarpop" & ReviewStarSound.ToString("00")
                            ReviewStarSound += 1
                            Invalidate(.Bounds)
                            WaitStart = Now
                            Do Until (Now - WaitStart).TotalMilliseconds >= 500
                                Application.DoEvents()
                            Loop

                            ' Same thresholds again, at x 813. This tile ends the row with the
                            ' last-star sound and a longer 1000 ms pause.
                            If WPM * 1.25 < WPMGoal Then
                                .AddBitmap(ReviewObjects(1), New Point(813, 209), False)
                            ElseIf WPM < WPMGoal Then
                                .AddBitmap(ReviewObjects(2), New Point(813, 209), False)
                            Else
                                .AddBitmap(ReviewObjects(3), New Point(813, 209), False)
                            End If
                            .AddText(TrText(85), "Calibri", 14, ReadWarningBrush, New Rectangle(813, 179, 180, 30), False, False, False, Graphic.TextScramble.Plain, False)
                            If WPMGoal > 0 Then
                                .AddText(TrText(121) & WPMGoal.ToString("#,##0"), "Calibri", 14, ReadWarningBrush, New Rectangle(813, 269, 180, 30), False, False, False, Graphic.TextScramble.Plain, False)
                            Else
                                .AddText(TrText(121) & " -", "Calibri", 14, ReadWarningBrush, New Rectangle(813, 269, 180, 30), False, False, False, Graphic.TextScramble.Plain, False)
                            End If
                            .AddText(WPM.ToString("#,##0"), "Impact", 24, ReadTextBrush, New Rectangle(813, 209, 180, 60), True, False, False, Graphic.TextScramble.Plain, False)
                            PaintSound = "reviewlaststarpop" & ReviewStarSound.ToString("00")
                            ReviewStarSound += 1
                            Invalidate(.Bounds)
                            WaitStart = Now
                            Do Until (Now - WaitStart).TotalMilliseconds >= 1000
                                Application.DoEvents()
                            Loop

                            ' Reading stars are added one at a time, stacked upward 22 units apart
                            ' from y 560. With 3 stars they land at y 538, 516 and 494.
                            If ReadingStars > 0 Then
                                .AddText(TrText(122), "Impact", 14, ReviewStarsBrush, New Rectangle(70, 568, 180, 30), False, False, False, Graphic.TextScramble.Plain, False)
                                For j As Integer = 1 To ReadingStars - 1
                                    WaitStart = Now
                                    ' The delay shrinks as OverAllStars grows: 250 ms with 0 or 1
                                    ' star, 50 ms with 5. Math.Max keeps the divisor at least 1.
                                    Do Until (Now - WaitStart).TotalMilliseconds >= (250 / Math.Max(1, OverAllStars))
                                        Application.DoEvents()
                                    Loop
                                    .AddBitmap(ReviewObjects(4), New Point(120, 560 - j * 22), True)
                                    PaintSound = "reviewstarpop" & ReviewStarSound.ToString("00")
                                    ReviewStarSound += 1
                                    ' Only the new star's area is repainted. Bitmap positions are
                                    ' in design units, so they are scaled by AppScale and offset
                                    ' by the review's bounds; for example, x 120 at scale 1.5
                                    ' becomes Bounds.X + 180.
                                    Invalidate(New Rectangle(.Bounds.X + 120 * AppScale.Width, .Bounds.Y + (560 - j * 22) * AppScale.Height, 80 * AppScale.Width, 40 * AppScale.Height))
                                Next
                                WaitStart = Now
                                Do Until (Now - WaitStart).TotalMilliseconds >= (250 / Math.Max(1, OverAllStars))
                                    Application.DoEvents()
                                Loop
                                ' The last star goes at 560 - ReadingStars * 22 and gets the
                                ' last-star sound and a full repaint.
                                .AddBitmap(ReviewObjects(4), New Point(120, 560 - ReadingStars * 22), True)
                                PaintSound = "reviewlaststarpop" & ReviewStarSound.ToString("00")
                                ReviewStarSound += 1
                                Invalidate(.Bounds)
                            Else
                                ' With no reading stars, only the label is added, with its first
                                ' flag set to True, followed by the last-star sound.
                                .AddText(TrText(122), "Impact", 14, ReviewStarsBrush, New Rectangle(70, 568, 180, 30), True, False, False, Graphic.TextScramble.Plain, False)
                                PaintSound = "reviewlaststarpop" & ReviewStarSound.ToString("00")
                                ReviewStarSound += 1
                                Invalidate(.Bounds)
                            End If
                            WaitStart = Now
                            Do Until (Now - WaitStart).TotalMilliseconds >= 500
                                Application.DoEvents()
                            Loop

                            If ComprehensionStars > 0 Then
                                .AddText(TrText(123), "Impact", 14, ReviewStarsBrush, New Rectangle(850, 568, 180, 30), False, False, False, Graphic.TextScramble.Plain, False)
                                ' Comprehension stars stack the same way in the right-hand column,
                                ' one per comprehension star.
                                For j As Integer = 1 To ComprehensionStars - 1
                                    WaitStart = Now
                                    Do Until (Now - WaitStart).TotalMilliseconds >= (250 / Math.Max(1, OverAllStars))
                                        Application.DoEvents()
                                    Loop
                                    .AddBitmap(ReviewObjects(4), New Point(900, 560 - j * 22), True)
                                    PaintSound = "reviewstarpop" & ReviewStarSound.ToString("00")
                                    ReviewStarSound += 1
                                    Invalidate(New Rectangle(.Bounds.X + 900 * AppScale.Width, .Bounds.Y + (560 - j * 22) * AppScale.Height, 80 * AppScale.Width, 40 * AppScale.Height))
                                Next
                                WaitStart = Now
                                Do Until (Now - WaitStart).TotalMilliseconds >= (250 / Math.Max(1, OverAllStars))
                                    Application.DoEvents()
                                Loop
                                .AddBitmap(ReviewObjects(4), New Point(900, 560 - ComprehensionStars * 22), True)
                                ' With no overall stars, the fixed name reviewlaststarpop00 is
                                ' used and the counter is not advanced.
                                If OverAllStars > 0 Then
                                    PaintSound = "reviewlaststarpop" & ReviewStarSound.ToString("00")
                                    ReviewStarSound += 1
                                Else
                                    PaintSound = "reviewlaststarpop00"
                                End If
                                Invalidate(.Bounds)
                            Else
                                .AddText(TrText(123), "Impact", 14, ReviewStarsBrush, New Rectangle(850, 568, 180, 30), True, False, False, Graphic.TextScramble.Plain, False)
                                If OverAllStars > 0 Then
                                    PaintSound = "reviewlaststarpop" & ReviewStarSound.ToString("00")
                                    ReviewStarSound += 1
                                Else
                                    PaintSound = "reviewlaststarpop00"
                                End If
                                Invalidate(.Bounds)
                            End If
                            ' Overall stars go in a row at y 320, 100 units apart starting at x
                            ' 300. Each waits 1000 / OverAllStars ms, so the row takes about one
                            ' second. For example, 4 stars wait 250 ms each and land at x 300, 400
                            ' and 500, with the last at 600.
                            For i As Integer = 1 To OverAllStars - 1

                                WaitStart = Now
                                Do Until (Now - WaitStart).TotalMilliseconds >= (1000 / Math.Max(1, OverAllStars))
                                    Application.DoEvents()
                                Loop
                                .AddBitmap(ReviewObjects(0), New Point(200 + i * 100, 320), True)
                                PaintSound = "reviewstarpop" & ReviewStarSound.ToString("00")
                                ReviewStarSound += 1
                                Invalidate(New Rectangle(.Bounds.X + (200 + i * 100) * AppScale.Width, .Bounds.Y + 320 * AppScale.Height, 100 * AppScale.Width, 100 * AppScale.Height))
                            Next

                            WaitStart = Now
                            ' This wait runs even when OverAllStars is 0, giving a full 1000 ms
                            ' pause with nothing added.
                            Do Until (Now - WaitStart).TotalMilliseconds >= (1000 / Math.Max(1, OverAllStars))
                                Application.DoEvents()
                            Loop
                            If OverAllStars > 0 Then
                                .AddBitmap(ReviewObjects(0), New Point(200 + OverAllStars * 100, 320), True)
                                PaintSound = "reviewlaststarpop00"
                                Invalidate(.Bounds)
                            End If

                            WaitStart = Now
                            Do Until (Now - WaitStart).TotalMilliseconds >= 500
                                Application.DoEvents()
                            Loop
                            ' On failure, the "reviewfail" track plays with the current counter as
                            ' its second argument. TrText(89) is then shown, and TrText(96) two
                            ' seconds later.
                            If AppStory.Succeeded = False Then
                                AppSound.PlayMusic("reviewfail", ReviewStarSound, 1000, False)
                                ReviewStarSound += 1
                                WaitStart = Now
                                Do Until (Now - WaitStart).TotalMilliseconds >= 1000
                                    Application.DoEvents()
                                Loop
                                .AddText(TrText(89), "Impact", 50, ReviewStarsBrush, New Rectangle(50, 446, 1000, 120), True, False, False, Graphic.TextScramble.Plain, False)
                                PaintSound = "reviewfail" & ReviewStarSound.ToString("00")
                                ReviewStarSound += 1
                                Invalidate(.Bounds)
                                WaitStart = Now
                                Do Until (Now - WaitStart).TotalMilliseconds >= 2000
                                    Application.DoEvents()
                                Loop
                                .AddText(TrText(96), "Calibri", 24, ReviewStarsBrush, New Rectangle(50, 566, 1000, 50), True, False, False, Graphic.TextScramble.Plain, False)
                                Invalidate(.Bounds)
                            Else
                                ' On success, the message is chosen by star count (3 stars gives
                                ' TrText(93)). The PaintSound is reviewsuccess plus the star count
                                ' plus the two-digit counter.
                                .AddText(TrText(90 + OverAllStars), "Impact", 50, ReviewStarsBrush, New Rectangle(50, 446, 1000, 120), True, False, False, Graphic.TextScramble.Plain, False)
                                PaintSound = "reviewsuccess" & OverAllStars & ReviewStarSound.ToString("00")
                                ReviewStarSound += 1
                                Invalidate(.Bounds)
                                WaitStart = Now
                                Do Until (Now - WaitStart).TotalMilliseconds >= 2000
                                    Application.DoEvents()
                                Loop
                                .AddText(TrText(96), "Calibri", 24, ReviewStarsBrush, New Rectangle(50, 566, 1000, 50), True, False, False, Graphic.TextScramble.Plain, False)
                                Invalidate(.Bounds)
                            End If
                        End With

                        ' Both inputs are cleared so the review waits for a fresh key press or GUI
                        ' button click.
                        ClickedKey = Keys.None
                        ClickedButton = ""
                        Do Until ClickedKey <> Keys.None Or ClickedButton <> ""
                            Application.DoEvents()
                        Loop
                        ' Every GUI is hidden and disabled before leaving, so the next screen
                        ' starts blank.
                        For Each scr In Guis
                            scr.Enabled = False
                            scr.Visible = False
                        Next
                        Invalidate()
                        FormTimer.Enabled = True
                        ' Pauses the success track started for 3 to 5 stars and restarts the
                        ' "groove" background that StopBg halted.
                        Select Case AppStory.OverAllStars
                            Case 5
                                AppSound.PauseMusic("reviewsuccess5", 1)
                                AppSound.PlayBg("groove")
                            Case 4
                                AppSound.PauseMusic("reviewsuccess4", 1)
                                AppSound.PlayBg("groove")
                            Case 3
                                AppSound.PauseMusic("reviewsuccess3", 1)
                                AppSound.PlayBg("groove")
                        End Select
                        ' The "Seviye tespit" stage returns to the menu and every other stage
                        ' returns to the stage list, the same as on each Escape path.
                        If Stage = "Seviye tespit" Then
                            ShowMenu()
                        Else
                            ShowStages()
                        End If
                    End If
                End If
            End If
        End If

    End Sub

End Class
