' Runs one timed reading session for a story stage, as a fixed series of screens: story info, the
' word-pop reading view, ten answer checks, then an animated review of time, letter, syllable and
' word speeds and star ratings. Each screen is followed by a loop that calls Application.DoEvents
' until ClickedKey, ClickedZsButton or ClickedButton changes, so the form's own input handling
' decides when the flow moves on. Timed pauses are also DoEvents loops against Now, which lets
' repaints and the PaintSound name set before each Invalidate take effect during them. AppStory
' must be loaded before its properties are read, and the speeds and stars are copied only after
' Commit receives the reading time.
Imports System.Math
Imports System.IO
Imports System.Runtime.InteropServices

Partial Public Class AppForm
    Inherits Form

    ''' <summary>
    ''' Stage characters 1-2 pick the scramble mode and character 4 picks the display mode, so a
    ''' Stage of "24-5" gives AllVovelsOff with character "5". The literal Stage "Seviye tespit"
    ''' only changes which screen some exits return to.
    ''' </summary>
    Private Sub StartPopWord(ByVal Stage As String)
        Dim DefFont As String = "Calibri"
        Dim DefFontSize As Single = 24
        Dim DefFontBrush As SolidBrush = New SolidBrush(Color.FromArgb(255, 255, 255))
        Dim DefRectangle As New Rectangle()
        Dim HintFont As String = "Times New Roman"
        Dim HintFontSize As Single = 18
        Dim HintFontBrush As SolidBrush = New SolidBrush(Color.FromArgb(255, 255, 255))
        Dim TimerFont As String = "Courier New"
        Dim TimerFontSize As Single = 16
        Dim TimerFontBrush As SolidBrush = New SolidBrush(Color.FromArgb(64, 0, 0))
        Dim InfoFont As String = "Calibri"
        Dim InfoFontBrush As SolidBrush = New SolidBrush(Color.FromArgb(0, 0, 0))
        Dim ZeroViewBrush As SolidBrush = New SolidBrush(Color.FromArgb(0, 0, 0))
        Dim FirstViewBrush As SolidBrush = New SolidBrush(Color.FromArgb(255, 102, 0))
        ' Stays Plain when the fourth character is neither "5" nor "6", because neither outer case
        ' matches.
        Dim ScrambleMode As Graphic.TextScramble = Graphic.TextScramble.Plain
        Dim ReviewSoundNumber As Integer = 2
        Dim VovelsMode As String = ""
        ' These locals hold a copy of AppStory's values taken right after Commit, and the review
        ' animation reads only from them.
        Dim StoryCaption As String
        Dim StoryTheme As String
        Dim StoryReadCount As Long
        Dim StoryLetterCount As Integer
        Dim StorySyllableCount As Integer
        Dim StoryWordCount As Integer
        Dim StoryGoal As Long
        Dim StoryLPMGoal As Long
        Dim StorySPMGoal As Long
        Dim StoryWPMGoal As Long
        Dim StoryReadTime As Long
        Dim StoryLPM As Long
        Dim StorySPM As Long
        Dim StoryWPM As Long
        Dim StoryComprehensionStars As Integer
        Dim StoryReadingStars As Integer
        Dim StoryOverAllStars As Integer
        Dim Started As Date
        Dim TimeSpan As TimeSpan
        Dim QuestionComplete As Boolean
        Dim QuestionCompleteSet As Boolean
        Dim x As Integer
        ' The word-pop view is cleared and shown but disabled, so it sits behind the info panel
        ' until reading starts.
        ChangeScreenCaption("")
        HideGuis()
        GuiWordPop.ClearAdditions()
        GuiWordPop.Visible = True
        GuiWordPop.Enabled = False
        Invalidate()
        ' Mid is 1-based. A Stage shorter than four characters returns "" here, and ScrambleMode
        ' keeps its Plain default.
        Select Case Mid(Stage, 4, 1)
            Case "5"
                VovelsMode = "SCROLL"
                Select Case Mid(Stage, 1, 2)
                    Case "22"
                        ScrambleMode = Graphic.TextScramble.FirstVovelsOff
                    Case "23"
                        ScrambleMode = Graphic.TextScramble.LastVovelsOff
                    Case "24", "25"
                        ScrambleMode = Graphic.TextScramble.AllVovelsOff
                    Case "26", "27", "28"
                        ScrambleMode = Graphic.TextScramble.Scrambled
                    Case Else
                        ScrambleMode = Graphic.TextScramble.Plain
                End Select
            Case "6"
                VovelsMode = "POP"
                Select Case Mid(Stage, 1, 2)
                    Case "22"
                        ScrambleMode = Graphic.TextScramble.FirstVovelsOff
                    Case "23"
                        ScrambleMode = Graphic.TextScramble.LastVovelsOff
                    Case "24", "25"
                        ScrambleMode = Graphic.TextScramble.AllVovelsOff
                    Case "26", "27", "28"
                        ScrambleMode = Graphic.TextScramble.Scrambled
                    Case Else
                        ScrambleMode = Graphic.TextScramble.Plain
                End Select
        End Select

        With AppStory
            ' LoadStory must run before any of the property reads below, because they describe the
            ' story it loads.
            .LoadStory(Stage)

            GuiStoryInfo.ClearAdditions()
            DefRectangle = New Rectangle(125, 130, 1270, 50)
            GuiStoryInfo.AddText(.Caption, DefFont, DefFontSize, DefFontBrush, DefRectangle)
            DefRectangle = New Rectangle(125, 190, 630, 40)
            ' This one theme value is swapped for the TrText(75) label, and every other theme is
            ' shown as it is.
            If .Theme = "Standart metinler" Then
                GuiStoryInfo.AddText(TrText(76) & " " & TrText(75), HintFont, HintFontSize, HintFontBrush, DefRectangle)
            Else
                GuiStoryInfo.AddText(TrText(76) & " " & .Theme, HintFont, HintFontSize, HintFontBrush, DefRectangle)
            End If
            DefRectangle = New Rectangle(765, 190, 630, 40)
            ' A zero count shows the TrText(73) message. Otherwise TrText(74) is used as a format
            ' string, with the count grouped by thousands, so 1234 shows as "1,234" in an English
            ' culture.
            If .ReadCount = 0 Then
                GuiStoryInfo.AddText(TrText(73), HintFont, HintFontSize, HintFontBrush, DefRectangle)
            Else
                GuiStoryInfo.AddText(String.Format(TrText(74), .ReadCount.ToString("#,##0")), HintFont, HintFontSize, HintFontBrush, DefRectangle)
            End If
            DefRectangle = New Rectangle(125, 240, 310, 40)
            GuiStoryInfo.AddText(TrText(70) & " " & .LetterCount.ToString("#,##0"), TimerFont, TimerFontSize, TimerFontBrush, DefRectangle)
            DefRectangle = New Rectangle(445, 240, 310, 40)
            GuiStoryInfo.AddText(TrText(71) & " " & .SyllableCount.ToString("#,##0"), TimerFont, TimerFontSize, TimerFontBrush, DefRectangle)
            DefRectangle = New Rectangle(765, 240, 310, 40)
            GuiStoryInfo.AddText(TrText(72) & " " & .WordCount.ToString("#,##0"), TimerFont, TimerFontSize, TimerFontBrush, DefRectangle)
            DefRectangle = New Rectangle(1085, 240, 310, 40)
            ' A zero goal shows the TrText(114) text in place of a formatted goal value.
            If .Goal = 0 Then
                GuiStoryInfo.AddText(TrText(114), TimerFont, TimerFontSize, TimerFontBrush, DefRectangle)
            Else
                GuiStoryInfo.AddText(String.Format(TrText(113), .Goal.ToString("#,##0")), TimerFont, TimerFontSize, TimerFontBrush, DefRectangle)
            End If
            DefRectangle = New Rectangle(175, 340, 1170, 460)
            GuiStoryInfo.AddText(TrText(77), InfoFont, 0, InfoFontBrush, DefRectangle, True, True)
        End With
        GuiStoryInfo.Visible = True
        GuiStoryInfo.Enabled = True
        Invalidate(GuiStoryInfo.Bounds)

        'Get story instruction 
        ClickedKey = Keys.None
        ' ClickedKey only changes while DoEvents lets the form process input, so without that call
        ' this loop would never end. Only Escape, Return and Space leave the loop.
        Do Until ClickedKey = Keys.Escape Or ClickedKey = Keys.Return Or ClickedKey = Keys.Space
            Application.DoEvents()
        Loop

        ' Escape here is the only exit that calls AppStory.Cancel before it returns to the stage
        ' list.
        If ClickedKey = Keys.Escape Then
            AppStory.Cancel()
            ShowStages()
            Exit Sub
        End If

        'Start reading
        AppPOExc.Create("28-3", 0, 0, 0)
        GuiStoryInfo.Enabled = False
        GuiStoryInfo.Visible = False
        GuiWordPop.Enabled = True
        Invalidate()
        ' Started is set right before ShowWordPop, so the elapsed time measured after it covers
        ' the word-pop display.
        Started = Now
        ' Line breaks become spaces, and the text is split on single spaces. Consecutive spaces
        ' therefore give empty entries, so "a  b" yields "a", "", "b". The raw fourth Stage
        ' character is passed as the display mode.
        GuiWordPop.ShowWordPop(AppStory.Text.Replace(vbCrLf, " ").Split(" "c), Mid(Stage, 4, 1), ScrambleMode, AppPOExc.WordInterval)

        ' The code treats the return of ShowWordPop as the end of reading, so an Escape recorded
        ' in ClickedKey during it skips both the questions and the commit.
        If ClickedKey = Keys.Escape Then
            ShowStages()
            Exit Sub
        End If

        'Finish reading
        TimeSpan = Now - Started
        GuiWordPop.ClearAdditions()
        GuiWordPop.Enabled = False
        Invalidate()

        'Set Questions
        GuiStoryQuestions.ClearAdditions()
        With GuiStoryQuestions
            ' The ten questions are stacked 75 units apart from y = 200, so the last one (x = 9)
            ' sits at y = 875.
            For x = 0 To 9
                .AddText(AppStory.Question(x), "Arial Narrow", 24, ZeroViewBrush, New Rectangle(155, 200 + x * 75, 0, 50))
            Next
            .AddText(TrText(115), "Impact", 14, ZeroViewBrush, New Rectangle(75, 138, 80, 40))
            .AddText(TrText(116), "Impact", 14, ZeroViewBrush, New Rectangle(160, 138, 0, 40))
            .AddText(TrText(78), "Impact", 14, ZeroViewBrush, New Rectangle(1685, 138, 80, 40))
            .AddText(TrText(79), "Impact", 14, ZeroViewBrush, New Rectangle(1765, 138, 80, 40))
            .AddText(TrText(80), DefFont, DefFontSize, DefFontBrush, New Rectangle(75, 75, 1770, 50), True)
        End With

        ' Check buttons are reset to unchecked and enabled. The other buttons stay visible but
        ' disabled until every question is answered.
        For Each QuestionButton As ZsButton In GuiStoryQuestions.GuiButtons
            If QuestionButton.CheckButton Then
                QuestionButton.Checked = False
                QuestionButton.Visible = True
                QuestionButton.Enabled = True
                QuestionButton.Hovered = False
            Else
                QuestionButton.Enabled = False
                QuestionButton.Visible = True
                QuestionButton.Hovered = False
            End If
        Next

        GuiStoryQuestions.Enabled = True
        GuiStoryQuestions.Visible = True
        Invalidate(GuiStoryQuestions.Bounds)
        ' ClickedKey is cleared so the Escape test below responds only to keys pressed on this
        ' screen.
        ClickedKey = Keys.None

        'Get question comppleted
        QuestionComplete = False
        QuestionCompleteSet = False
        ' On each pass QuestionCompleteSet starts True and is ANDed with each check button's
        ' state, where a question counts as answered if either that button or its first bound
        ' button is checked. One question with neither checked keeps the loop running.
        Do Until ClickedKey = Keys.Escape Or QuestionComplete
            QuestionCompleteSet = True
            For Each QuestionButton As ZsButton In GuiStoryQuestions.GuiButtons
                If QuestionButton.CheckButton Then
                    QuestionCompleteSet = QuestionCompleteSet And (QuestionButton.Checked Or QuestionButton.BoundButtons(0).Checked)
                End If
            Next
            QuestionComplete = QuestionCompleteSet
            Application.DoEvents()
        Loop

        If ClickedKey = Keys.Escape Then
            ShowStages()
            Exit Sub
        End If

        'Set review controls
        BtnQuestionsCompleted.Enabled = True
        Invalidate(BtnQuestionsCompleted.Bounds)
        ClickedKey = Keys.None
        ClickedZsButton = Nothing
        ' ClickedZsButton was set to Nothing just above, so the Not Is Nothing test must pass
        ' before Name is read. AndAlso prevents a null access.
        Do Until (Not ClickedZsButton Is Nothing AndAlso ClickedZsButton.Name = "questionscompleted") Or ClickedKey = Keys.Escape
            Application.DoEvents()
        Loop

        ' After the answers are complete, Escape leaves without committing. The level-test stage
        ' returns to the menu and other stages return to the stage list.
        If ClickedKey = Keys.Escape Then
            If Stage = "Seviye tespit" Then
                ShowMenu()
            Else
                ShowStages()
            End If
            Exit Sub
        End If

        'Commit answers to AppStory object
        For x = 0 To 9
            ' Each answer is recorded only as the checked state of column 0 of BtnQuestions for
            ' that question.
            AppStory.Given(x) = BtnQuestions(x, 0).Checked
        Next

        ' The reading time goes in as whole milliseconds. CLng rounds TotalMilliseconds, so
        ' 61234.6 ms becomes 61235.
        AppStory.Commit(CLng(TimeSpan.TotalMilliseconds))

        StoryCaption = AppStory.Caption
        StoryTheme = AppStory.Theme
        StoryReadCount = AppStory.ReadCount
        StoryLetterCount = AppStory.LetterCount
        StorySyllableCount = AppStory.SyllableCount
        StoryWordCount = AppStory.WordCount
        StoryGoal = AppStory.Goal
        StoryLPMGoal = AppStory.LPMGoal
        StorySPMGoal = AppStory.SPMGoal
        StoryWPMGoal = AppStory.WPMGoal
        StoryReadTime = AppStory.ReadTime
        StoryLPM = AppStory.LPM
        StorySPM = AppStory.SPM
        StoryWPM = AppStory.WPM
        StoryComprehensionStars = AppStory.ComprehensionStars
        StoryReadingStars = AppStory.ReadingStars
        StoryOverAllStars = AppStory.OverAllStars

        GuiStoryQuestions.Enabled = False
        Invalidate()

        Started = Now
        ' A half-second pause with DoEvents lets the disabled question screen repaint. FormTimer
        ' then stays off for the whole review and is turned back on after the final keypress.
        Do Until (Now - Started).TotalMilliseconds >= 500
            Application.DoEvents()
        Loop
        FormTimer.Enabled = False

        'Start Review
        With GuiReadReview
            .ClearAdditions()
            .AddText(StoryCaption, "Calibri", 21, DefFontBrush, New Rectangle(110, 93, 0, 40))
            .AddText(StoryTheme, "Calibri", 14, DefFontBrush, New Rectangle(110, 108, 880, 25), False, False, False, Graphic.TextScramble.Plain, True)
            If StoryReadCount = 0 Then
                .AddText(TrText(119), "Calibri", 14, DefFontBrush, New Rectangle(110, 133, 880, 30), False, False, False, Graphic.TextScramble.Plain, True)
            Else
                ' The format argument is the ReadCount read after Commit plus one, so a stored
                ' value of 2 shows as 3.
                .AddText(String.Format(TrText(120), StoryReadCount + 1), "Calibri", 14, DefFontBrush, New Rectangle(110, 133, 880, 30), False, False, False, Graphic.TextScramble.Plain, True)
            End If
            .AddText(TrText(70) & StoryLetterCount.ToString("#,##0") & "   " & TrText(71) & StorySyllableCount.ToString("#,##0") & "   " & TrText(72) & StoryWordCount.ToString("#,##0"), "Calibri", 14, DefFontBrush, New Rectangle(110, 133, 0, 30), True)

            .Enabled = True
            .Visible = True
            Invalidate(.Bounds)
            ' Only 3, 4 or 5 overall stars stop the background and start a matching success track,
            ' followed by a one-second pause. The Select near the end pauses the same track and
            ' restores "groove" for these counts only.
            Select Case AppStory.OverAllStars
                Case 5
                    AppSound.StopBg()
                    AppSound.PlayMusic("reviewsuccess5", 1, 1000, True)
                    Started = Now
                    Do Until (Now - Started).TotalMilliseconds >= 1000
                        Application.DoEvents()
                    Loop
                Case 4
                    AppSound.StopBg()
                    AppSound.PlayMusic("reviewsuccess4", 1, 1000, True)
                    Started = Now
                    Do Until (Now - Started).TotalMilliseconds >= 1000
                        Application.DoEvents()
                    Loop
                Case 3
                    AppSound.StopBg()
                    AppSound.PlayMusic("reviewsuccess3", 1, 1000, True)
                    Started = Now
                    Do Until (Now - Started).TotalMilliseconds >= 1000
                        Application.DoEvents()
                    Loop
            End Select
            ' Each repaint step sets PaintSound just before Invalidate so the sound name goes with
            ' that repaint.
            PaintSound = "percussion00"
            Invalidate(.Bounds)
            Started = Now
            Do Until (Now - Started).TotalMilliseconds >= 500
                Application.DoEvents()
            Loop
            ' The time badge compares read time with the goal in milliseconds. With a 60000 goal,
            ' 80000 is over 75000 and gives ReviewObjects(1), 70000 gives (2), and 55000 gives
            ' (3). A zero goal always gives (3).
            If StoryGoal > 0 AndAlso StoryReadTime > StoryGoal * 1.25 Then
                .AddBitmap(ReviewObjects(1), New Point(108, 209), False)
            ElseIf StoryGoal > 0 AndAlso StoryReadTime > StoryGoal Then
                .AddBitmap(ReviewObjects(2), New Point(108, 209), False)
            Else
                .AddBitmap(ReviewObjects(3), New Point(108, 209), False)
            End If
            .AddText(TrText(100), "Calibri", 14, InfoFontBrush, New Rectangle(108, 179, 180, 30), False)
            If StoryGoal > 0 Then
                ' MS2Str formats the millisecond goal. With no goal a dash is shown instead.
                .AddText(TrText(121) & MS2Str(StoryGoal), "Calibri", 14, InfoFontBrush, New Rectangle(108, 269, 180, 30), False)
            Else
                .AddText(TrText(121) & " -", "Calibri", 14, InfoFontBrush, New Rectangle(108, 269, 180, 30), False)
            End If
            .AddText(MS2Str(StoryReadTime), "Impact", 24, DefFontBrush, New Rectangle(108, 209, 180, 60), True)
            ' The numbered sound starts at 02 and rises by one per star or badge, so the first
            ' badge plays "reviewstarpop02" and later ones follow in order.
            PaintSound = "reviewstarpop" & ReviewSoundNumber.ToString("00")
            ReviewSoundNumber += 1
            Invalidate(.Bounds)
            Started = Now
            Do Until (Now - Started).TotalMilliseconds >= 500
                Application.DoEvents()
            Loop
            ' Speed badges are reversed from the time badge, since a higher speed is better.
            ' LPM*1.25 below the goal means under 80% of it. With a goal of 1000, 700 gives (1),
            ' 900 gives (2), and 1000 gives (3). A zero goal gives (3) unless LPM is negative.
            If (StoryLPM * 1.25) < StoryLPMGoal Then
                .AddBitmap(ReviewObjects(1), New Point(343, 209), False)
            ElseIf StoryLPM < StoryLPMGoal Then
                .AddBitmap(ReviewObjects(2), New Point(343, 209), False)
            Else
                .AddBitmap(ReviewObjects(3), New Point(343, 209), False)
            End If
            .AddText(TrText(83), "Calibri", 14, InfoFontBrush, New Rectangle(343, 179, 180, 30), False)
            If StoryLPMGoal > 0 Then
                .AddText(TrText(121) & StoryLPMGoal.ToString("#,##0"), "Calibri", 14, InfoFontBrush, New Rectangle(343, 269, 180, 30), False)
            Else
                .AddText(TrText(121) & " -", "Calibri", 14, InfoFontBrush, New Rectangle(343, 269, 180, 30), False)
            End If
            .AddText(StoryLPM.ToString("#,##0"), "Impact", 24, DefFontBrush, New Rectangle(343, 209, 180, 60), True)
            PaintSound = "reviewstarpop" & ReviewSoundNumber.ToString("00")
            ReviewSoundNumber += 1
            Invalidate(.Bounds)
            Started = Now
            Do Until (Now - Started).TotalMilliseconds >= 500
                Application.DoEvents()
            Loop
            ' The thresholds match the letter-speed badge, applied to syllables per minute.
            If (StorySPM * 1.25) < StorySPMGoal Then
                .AddBitmap(ReviewObjects(1), New Point(578, 209), False)
            ElseIf StorySPM < StorySPMGoal Then
                .AddBitmap(ReviewObjects(2), New Point(578, 209), False)
            Else
                .AddBitmap(ReviewObjects(3), New Point(578, 209), False)
            End If
            .AddText(TrText(84), "Calibri", 14, InfoFontBrush, New Rectangle(578, 179, 180, 30), False)
            If StorySPMGoal > 0 Then
                .AddText(TrText(121) & StorySPMGoal.ToString("#,##0"), "Calibri", 14, InfoFontBrush, New Rectangle(578, 269, 180, 30), False)
            Else
                .AddText(TrText(121) & " -", "Calibri", 14, InfoFontBrush, New Rectangle(578, 269, 180, 30), False)
            End If
            .AddText(StorySPM.ToString("#,##0"), "Impact", 24, DefFontBrush, New Rectangle(578, 209, 180, 60), True)
            PaintSound = "reviewstarpop" & ReviewSoundNumber.ToString("00")
            ReviewSoundNumber += 1
            Invalidate(.Bounds)
            Started = Now
            Do Until (Now - Started).TotalMilliseconds >= 500
                Application.DoEvents()
            Loop
            ' The thresholds match the letter-speed badge, applied to words per minute. This step
            ' uses the "last" star sound and a one-second pause.
            If (StoryWPM * 1.25) < StoryWPMGoal Then
                .AddBitmap(ReviewObjects(1), New Point(813, 209), False)
            ElseIf StoryWPM < StoryWPMGoal Then
                .AddBitmap(ReviewObjects(2), New Point(813, 209), False)
            Else
                .AddBitmap(ReviewObjects(3), New Point(813, 209), False)
            End If
            .AddText(TrText(85), "Calibri", 14, InfoFontBrush, New Rectangle(813, 179, 180, 30), False)
            If StoryWPMGoal > 0 Then
                .AddText(TrText(121) & StoryWPMGoal.ToString("#,##0"), "Calibri", 14, InfoFontBrush, New Rectangle(813, 269, 180, 30), False)
            Else
                .AddText(TrText(121) & " -", "Calibri", 14, InfoFontBrush, New Rectangle(813, 269, 180, 30), False)
            End If
            .AddText(StoryWPM.ToString("#,##0"), "Impact", 24, DefFontBrush, New Rectangle(813, 209, 180, 60), True)
            PaintSound = "reviewlaststarpop" & ReviewSoundNumber.ToString("00")
            ReviewSoundNumber += 1
            Invalidate(.Bounds)
            Started = Now
            Do Until (Now - Started).TotalMilliseconds >= 1000
                Application.DoEvents()
            Loop
            ' Reading stars stack upward 22 units each. For 3 stars, the loop places y = 538 and
            ' 516, then the final star goes at 494 with the "last" sound. Each step waits
            ' 250/Max(1, overall stars) ms, so 5 overall stars give 50 ms per step.
            If StoryReadingStars > 0 Then
                .AddText(TrText(122), "Impact", 14, FirstViewBrush, New Rectangle(70, 568, 180, 30))
                For x = 1 To StoryReadingStars - 1
                    Started = Now
                    Do Until (Now - Started).TotalMilliseconds >= 250 / Max(1, StoryOverAllStars)
                        Application.DoEvents()
                    Loop
                    .AddBitmap(ReviewObjects(4), New Point(120, 560 - x * 22), True)
                    PaintSound = "reviewstarpop" & ReviewSoundNumber.ToString("00")
                    ReviewSoundNumber += 1
                    ' Only the new star's area is repainted. Its design coordinates are scaled by
                    ' AppScale and offset by the panel bounds, which keeps the redraw small.
                    Invalidate(New Rectangle(CInt(.Bounds.X + 120 * AppScale.Width), CInt(.Bounds.Y + (560 - x * 22) * AppScale.Height), CInt(80 * AppScale.Width), CInt(40 * AppScale.Height)))
                Next x
                Started = Now
                Do Until (Now - Started).TotalMilliseconds >= 250 / Max(1, StoryOverAllStars)
                    Application.DoEvents()
                Loop
                .AddBitmap(ReviewObjects(4), New Point(120, 560 - StoryReadingStars * 22), True)
                PaintSound = "reviewlaststarpop" & ReviewSoundNumber.ToString("00")
                ReviewSoundNumber += 1
                Invalidate(.Bounds)
            Else
                ' With zero reading stars, only the label is shown, and it still plays a "last"
                ' sound so the sequence is audible.
                .AddText(TrText(122), "Impact", 14, FirstViewBrush, New Rectangle(70, 568, 180, 30), True)
                PaintSound = "reviewlaststarpop" & ReviewSoundNumber.ToString("00")
                ReviewSoundNumber += 1
                Invalidate(.Bounds)
            End If
            Started = Now
            Do Until (Now - Started).TotalMilliseconds >= 500
                Application.DoEvents()
            Loop
            ' The column holds StoryComprehensionStars, in the same layout as the reading column.
            If StoryComprehensionStars > 0 Then
                .AddText(TrText(123), "Impact", 14, FirstViewBrush, New Rectangle(850, 568, 180, 30))
                For x = 1 To StoryComprehensionStars - 1
                    Started = Now
                    Do Until (Now - Started).TotalMilliseconds >= 250 / Max(1, StoryOverAllStars)
                        Application.DoEvents()
                    Loop
                    .AddBitmap(ReviewObjects(4), New Point(900, 560 - x * 22), True)
                    PaintSound = "reviewstarpop" & ReviewSoundNumber.ToString("00")
                    ReviewSoundNumber += 1
                    Invalidate(New Rectangle(CInt(.Bounds.X + 900 * AppScale.Width), CInt(.Bounds.Y + (560 - x * 22) * AppScale.Height), CInt(80 * AppScale.Width), CInt(40 * AppScale.Height)))
                Next x
                Started = Now
                Do Until (Now - Started).TotalMilliseconds >= 250 / Max(1, StoryOverAllStars)
                    Application.DoEvents()
                Loop
                .AddBitmap(ReviewObjects(4), New Point(900, 560 - StoryComprehensionStars * 22), True)
                ' When no overall stars follow, the fixed "reviewlaststarpop00" is used and the
                ' counter is not advanced.
                If StoryOverAllStars > 0 Then
                    PaintSound = "reviewlaststarpop" & ReviewSoundNumber.ToString("00")
                    ReviewSoundNumber += 1
                Else
                    PaintSound = "reviewlaststarpop00"
                End If
                Invalidate(.Bounds)
            Else
                .AddText(TrText(123), "Impact", 14, FirstViewBrush, New Rectangle(850, 568, 180, 30), True)
                If StoryOverAllStars > 0 Then
                    PaintSound = "reviewlaststarpop" & ReviewSoundNumber.ToString("00")
                    ReviewSoundNumber += 1
                Else
                    PaintSound = "reviewlaststarpop00"
                End If
                Invalidate(.Bounds)
            End If
            ' Overall stars run left to right at x = 200 + 100k, with each step taking 1000/N ms
            ' so the row lasts about a second. For N = 4, stars land at 300, 400 and 500 at 250 ms
            ' intervals, and the last one at 600.
            For x = 1 To StoryOverAllStars - 1
                Started = Now
                Do Until (Now - Started).TotalMilliseconds >= 1000 / Max(1, StoryOverAllStars)
                    Application.DoEvents()
                Loop
                .AddBitmap(ReviewObjects(0), New Point(200 + x * 100, 320), True)
                PaintSound = "reviewstarpop" & ReviewSoundNumber.ToString("00")
                ReviewSoundNumber += 1
                Invalidate(New Rectangle(CInt(.Bounds.X + (200 + x * 100) * AppScale.Width), CInt(.Bounds.Y + 320 * AppScale.Height), CInt(100 * AppScale.Width), CInt(100 * AppScale.Height)))
            Next x
            Started = Now
            ' This wait runs even with zero stars, where Max makes it last a full 1000 ms, and
            ' only the star placement below is skipped.
            Do Until (Now - Started).TotalMilliseconds >= 1000 / Max(1, StoryOverAllStars)
                Application.DoEvents()
            Loop
            If StoryOverAllStars > 0 Then
                .AddBitmap(ReviewObjects(0), New Point(200 + StoryOverAllStars * 100, 320), True)
                PaintSound = "reviewlaststarpop00"
                Invalidate(.Bounds)
            End If
            Started = Now
            Do Until (Now - Started).TotalMilliseconds >= 500
                Application.DoEvents()
            Loop
            ' On failure, the fail track is started with the current sound counter as its second
            ' argument, and TrText(89) appears after one second. On success, the headline is
            ' TrText(90 + stars), so 4 stars use TrText(94).
            If Not AppStory.Succeeded Then
                AppSound.PlayMusic("reviewfail", ReviewSoundNumber, 1000, False)
                ReviewSoundNumber += 1
                Started = Now
                Do Until (Now - Started).TotalMilliseconds >= 1000
                    Application.DoEvents()
                Loop
                .AddText(TrText(89), "Impact", 50, FirstViewBrush, New Rectangle(50, 446, 1000, 120), True)
                PaintSound = "reviewfail" & ReviewSoundNumber.ToString("00")
                ReviewSoundNumber += 1
                Invalidate(.Bounds)
                Started = Now
                Do Until (Now - Started).TotalMilliseconds >= 2000
                    Application.DoEvents()
                Loop
                .AddText(TrText(96), "Calibri", 24, FirstViewBrush, New Rectangle(50, 566, 1000, 50), True)
                Invalidate(.Bounds)
            Else
                .AddText(TrText(90 + StoryOverAllStars), "Impact", 50, FirstViewBrush, New Rectangle(50, 446, 1000, 120), True)
                ' The sound name joins the star count with the two-digit counter, so 3 stars with
                ' a counter of 9 give "reviewsuccess309".
                PaintSound = "reviewsuccess" & StoryOverAllStars & ReviewSoundNumber.ToString("00")
                ReviewSoundNumber += 1
                Invalidate(.Bounds)
                Started = Now
                Do Until (Now - Started).TotalMilliseconds >= 2000
                    Application.DoEvents()
                Loop
                .AddText(TrText(96), "Calibri", 24, FirstViewBrush, New Rectangle(50, 566, 1000, 50), True)
                Invalidate(.Bounds)
            End If
        End With
        ClickedKey = Keys.None
        ClickedButton = ""
        ' Any key or any button click ends the review, since both are cleared just above.
        Do Until ClickedKey <> Keys.None Or ClickedButton <> ""
            Application.DoEvents()
        Loop
        ' Every Gui is hidden and disabled before control moves on, so the next screen starts from
        ' an empty form.
        For Each ScreenGui As Gui In Guis
            ScreenGui.Enabled = False
            ScreenGui.Visible = False
        Next
        Invalidate()
        FormTimer.Enabled = True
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

        ' The finished session returns to the same place as the earlier Escape exits: the menu for
        ' the level test, the stage list otherwise.
        If Stage = "Seviye tespit" Then
            ShowMenu()
        Else
            ShowStages()
        End If
    End Sub

End Class
