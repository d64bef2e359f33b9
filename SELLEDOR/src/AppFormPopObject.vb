' Runs one pop-object exercise or stage from start to finish as a single blocking routine that
' returns only when the user leaves. AppPOExc builds the rounds; for each round the code shows an
' info panel, plays the object display, and then asks a question whose answer buttons are clicked
' until the right one is chosen. The wrong answers are counted across rounds and passed to
' AppPOExc.Commit. A review panel is then filled step by step with timed pauses, sounds and star
' bitmaps. Every wait spins on Application.DoEvents and reads the shared form fields ClickedKey,
' ClickedZsButton and ClickedButton, and Escape at any wait returns to the exercise list for "FE"
' stage IDs or to the stage list otherwise.
Imports System.Math, System.Drawing.Drawing2D, System.Drawing.Text

Partial Public Class AppForm
    Inherits System.Windows.Forms.Form


#Region "[=====   DECLERATIONS   =====]"

    ' ===== OMNIPRESENT GUI7S =====

    ' ===== POPEXCERCISE =====

#End Region


#Region "EXC - STAGE - POPOBJECT"

    ''' <summary>
    ''' StageID carries the mode in its first two characters, where "FE" marks an exercise and
    ''' anything else a stage. Its fourth character picks the question text block and, for
    ''' exercises, the one round that is played.
    ''' </summary>
    Private Sub StartPopObject(ByVal StageID As String)
        'fonts and colors
        Dim FontQuestionBrush As SolidBrush = New SolidBrush(Color.FromArgb(255, 255, 255))
        Dim FontTitleBrush As SolidBrush = New SolidBrush(Color.FromArgb(0, 0, 0))

        Dim FontGoldie As SolidBrush = New SolidBrush(Color.FromArgb(255, 102, 0))

        'text scrambles
        Dim TextScramble As Graphic.TextScramble = Graphic.TextScramble.Plain

        'StarCounter for particel effects
        Dim StarNumber As Integer = 2

        'some drawing and starting res time
        Dim ResTime As Date = Now
        ' The logo is hidden and FormTimer is stopped here, so the routine drives its own repaints
        ' through Invalidate while its wait loops pump messages; FormTimer is restarted only after
        ' the review closes.
        LogoVisible = False
        FormTimer.Enabled = False
        Invalidate()

        ' --- HIDDE ALL GUI ---
        HideGuis()

        ' --- LOCAL DECLERATIONS ---
        Dim PopQuestioning As Boolean = True
        ' This count of wrong answers is kept across all rounds, so it shrinks the star row of
        ' later questions too and ends up as the value given to AppPOExc.Commit.
        Dim PopObjectFails As Integer = 0

        ' --- SHOW THE POP-OBJECT FRAME ---
        GuiObjectPop.Visible = True
        ' The frame is shown but left disabled, and it is enabled only around the ShowObjectPop
        ' call of each round.
        GuiObjectPop.Enabled = False
        GuiObjectPop.ClearAdditions()
        Invalidate()

        ' --- CREATE THE EXCERCISE ---
        AppPOExc.Create(StageID, ExcInterval, ExcObjects, ExcTime)

        ' --- CALCULATE QUESTION TEXT-INDEX ---
        Dim QuestionTextIndex As Integer
        ' This sets the base index of the question texts, and the round index is added later. For
        ' an exercise, a fourth character of 1 to 4 gives 299 and any other gives 303. For a
        ' stage, only "3" gives 299. For example, base 303 in round 2 reads TrText(305).
        If Mid(StageID, 1, 2) = "FE" Then
            If Mid(StageID, 4, 1) = "1" Or Mid(StageID, 4, 1) = "2" Or Mid(StageID, 4, 1) = "3" Or Mid(StageID, 4, 1) = "4" Then
                QuestionTextIndex = 299
            Else
                QuestionTextIndex = 303
            End If
        Else
            If Mid(StageID, 4, 1) = "3" Then
                QuestionTextIndex = 299
            Else
                QuestionTextIndex = 303
            End If
        End If

        ' --- RUN THE EXCERCISE ---
        With AppPOExc
            ' By default rounds 0 to 3 are played. An exercise plays a single round chosen by its
            ' fourth character, for example "1" or "5" gives round 0 and "8" gives round 3. A
            ' character outside 1 to 8 keeps the defaults, so all four rounds run.
            Dim ExcLow As Integer = 0
            Dim ExcHigh As Integer = 3
            If Mid(StageID, 1, 2) = "FE" Then 'EXCERCISE
                Select Case Mid(StageID, 4, 1)
                    Case "1", "5" : ExcLow = 0 : ExcHigh = 0
                    Case "2", "6" : ExcLow = 1 : ExcHigh = 1
                    Case "3", "7" : ExcLow = 2 : ExcHigh = 2
                    Case "4", "8" : ExcLow = 3 : ExcHigh = 3
                End Select
            End If
            For i As Integer = ExcLow To ExcHigh
                'PAUSE!
                GuiObjectPopInfo.ClearAdditions()
                ' The info panel shows the round's question object, the instruction text
                ' TrText(98) and the round's question text before anything is displayed.
                GuiObjectPopInfo.AddBitmap(Objects(.ExcQuestion(i)), New Point(469, 66), False)
                GuiObjectPopInfo.AddText(TrText(98), "Calibri", 0, Brushes.Black, New Rectangle(105, 300, 855, 315), False, True, False, Graphic.TextScramble.Plain, False)
                GuiObjectPopInfo.AddText(TrText(QuestionTextIndex + i), "Calibri", 21, Brushes.Maroon, New Rectangle(105, 210, 855, 90), True, False, False, Graphic.TextScramble.Plain, False)
                GuiObjectPopInfo.Enabled = True
                GuiObjectPopInfo.Visible = True
                Invalidate(GuiObjectPopInfo.Bounds)

                ' ClickedKey is reset so a key from earlier does not end the wait at once, and the
                ' loop then pumps messages until Escape, Space or Enter arrives.
                ClickedKey = Keys.None
                Do Until ClickedKey = Keys.Escape Or ClickedKey = Keys.Space Or ClickedKey = Keys.Enter
                    Application.DoEvents()
                Loop
                ' Escape leaves before Commit is called, so an aborted run records no result.
                If ClickedKey = Keys.Escape Then
                    If Mid(StageID, 1, 2) = "FE" Then ShowExcercises() Else ShowStages()
                    Exit Sub
                End If
                GuiObjectPopInfo.Enabled = False
                GuiObjectPopInfo.Visible = False

                'DISPLAY THE POBJECTS
                GuiObjectPop.Enabled = True
                Invalidate()
                ' ShowObjectPop runs the object display for round i. ClickedKey is checked again
                ' after it returns, so an Escape pressed during the display also aborts.
                GuiObjectPop.ShowObjectPop(.ExcObjects(i), .ExcPositions(i), .ExcInterval)
                If ClickedKey = Keys.Escape Then
                    If Mid(StageID, 1, 2) = "FE" Then ShowExcercises() Else ShowStages()
                    Exit Sub
                End If
                GuiObjectPop.Enabled = False

                'DISPLAY THE QUESTION (same as before, but with buttons)
                .PrepareQuestions(BtnObjectPopQuestions, i)
                GuiObjectPopQuestion.ClearAdditions()
                ' This draws one 50-pixel star per remaining try, five minus the fails, from
                ' x=105. With 0 fails k runs 0 to 4 and draws five stars, and with 2 fails it
                ' draws three. From 5 fails on, the upper bound is below zero and no star is
                ' drawn.
                For k As Integer = 0 To 4 - PopObjectFails
                    GuiObjectPopQuestion.AddBitmap("popstar", New Rectangle(105 + 50 * k, 180, 50, 50), New Rectangle(0, 0, 100, 100), False)
                Next
                GuiObjectPopQuestion.AddBitmap(Objects(.ExcQuestion(i)), New Point(469, 66), False)
                GuiObjectPopQuestion.AddText(TrText(99), "Calibri", 0, Brushes.Black, New Rectangle(105, 300, 855, 225), False, True, False, Graphic.TextScramble.Plain, False)
                GuiObjectPopQuestion.AddText(TrText(QuestionTextIndex + i), "Calibri", 21, Brushes.Maroon, New Rectangle(105, 210, 855, 90), True, False, False, Graphic.TextScramble.Plain, False)
                GuiObjectPopQuestion.Enabled = True
                GuiObjectPopQuestion.Visible = True
                Invalidate()

                ' Both fields are cleared so a click or key from before this question is not taken
                ' as an answer.
                ClickedZsButton = Nothing
                ClickedKey = Keys.None

                'QUESTIONING / ANSWERING
                PopQuestioning = True
                ' Only Escape or a correct answer ends this loop. A wrong answer keeps the
                ' question open, so the user goes on choosing among the remaining buttons.
                Do Until ClickedKey = Keys.Escape Or Not PopQuestioning
                    Application.DoEvents()

                    'if an answer was given
                    If ClickedZsButton IsNot Nothing Then
                        ' A wrong answer adds a fail and disables the chosen button, so the same
                        ' wrong choice cannot be counted twice.
                        If ClickedZsButton.TextValue <> .ExcAnswer(i).ToString() Then
                            PopObjectFails += 1
                            ClickedZsButton.Enabled = False
                            ' Moving the cursor one pixel and back, followed by DoEvents, makes
                            ' mouse-move events over the now-disabled button before its area is
                            ' repainted.
                            Cursor.Position = New Point(Cursor.Position.X + 1, Cursor.Position.Y + 1)
                            Cursor.Position = New Point(Cursor.Position.X - 1, Cursor.Position.Y - 1)
                            Application.DoEvents()
                            ' In this routine each PaintSound assignment is followed by an
                            ' Invalidate of the area that changed.
                            PaintSound = "answeriswrong02"
                            Invalidate(ClickedZsButton.Bounds)

                            'redraw
                            GuiObjectPopQuestion.ClearAdditions()
                            For k As Integer = 0 To 4 - PopObjectFails
                                GuiObjectPopQuestion.AddBitmap("popstar", New Rectangle(105 + 50 * k, 180, 50, 50), New Rectangle(0, 0, 100, 100), False)
                            Next
                            GuiObjectPopQuestion.AddBitmap(Objects(.ExcQuestion(i)), New Point(469, 66), False)
                            GuiObjectPopQuestion.AddText(TrText(99), "Calibri", 0, Brushes.Black, New Rectangle(105, 300, 855, 225), False, True, False, Graphic.TextScramble.Plain, False)
                            GuiObjectPopQuestion.AddText(TrText(QuestionTextIndex + i), "Calibri", 21, Brushes.Maroon, New Rectangle(105, 210, 855, 90), True, False, False, Graphic.TextScramble.Plain, False)
                            Invalidate(GuiObjectPopQuestion.Bounds)

                            ' This is cleared so the next pass of the loop waits for a new click
                            ' instead of judging the same button again.
                            ClickedZsButton = Nothing
                        Else
                            PaintSound = "answerisright02"
                            Invalidate(ClickedZsButton.Bounds)
                            ' A correct answer ends the question loop, and the For loop moves on
                            ' to the next round.
                            PopQuestioning = False
                        End If
                    End If
                Loop
                ' The panel is hidden before the Escape check, so it is gone on both the abort
                ' path and the normal path.
                GuiObjectPopQuestion.Visible = False
                If ClickedKey = Keys.Escape Then
                    If Mid(StageID, 1, 2) = "FE" Then ShowExcercises() Else ShowStages()
                    Exit Sub
                End If
            Next


        End With

        ' --- TELL THE EXCERCISE WHO MUCH FAILS WAS MADE ---
        AppPOExc.Commit(PopObjectFails)

        ' --- TRANSITIONS! (review the results) ---
        FormTimer.Enabled = False

        'draw the surface
        With GuiObjectPopReview
            ' The review header holds the exercise name, its state, the time and a line with
            ' difficulty, object count and variants.
            .ClearAdditions()
            .AddText(AppPOExc.Name, "Calibri", 21, FontQuestionBrush, New Rectangle(110, 93, 0, 40), False, False, False, Graphic.TextScramble.Plain, False)
            .AddText(TrText(309) & " " & AppPOExc.ExcState, "Calibri", 0.7 * 20, FontQuestionBrush, New Rectangle(110, 108, 880, 25), False, False, False, Graphic.TextScramble.Plain, True)
            ' ExcTime is divided by 1000 and truncated by Int, so 12345 is shown as "12".
            .AddText(String.Format(TrText(310), Int(AppPOExc.ExcTime / 1000).ToString("#,##0")), "Calibri", 0.7 * 20, FontQuestionBrush, New Rectangle(110, 133, 880, 30), False, False, False, Graphic.TextScramble.Plain, True)
            .AddText(TrText(311) & AppPOExc.ExcDifficulty.ToString("0") & "   " & TrText(102) & ":" & AppPOExc.ExcObjectCount.ToString("#,##0") & "   " & TrText(103) & ":" & AppPOExc.ExcVariants, "Calibri", 0.7 * 20, FontQuestionBrush, New Rectangle(110, 133, 0, 30), True, False, False, Graphic.TextScramble.Plain, False)
            .Enabled = True
            .Visible = True
            Invalidate(.Bounds)

            'play success slide sound
            Select Case AppPOExc.ExcStars
                ' With 3 to 5 stars, the background sound stops, the matching success music starts
                ' and a one-second pause follows. With fewer stars this step is skipped and the
                ' background is left as it was.
                Case 5
                    AppSound.StopBg()
                    AppSound.PlayMusic("reviewsuccess5", 1, 1000, True)
                    ResTime = Now
                    ' This wait keeps the window painting through DoEvents but does not return
                    ' until the time has passed, and the same pattern paces every step of the
                    ' review.
                    Do While (Now - ResTime).TotalMilliseconds < 1000
                        Application.DoEvents()
                    Loop
                Case 4
                    AppSound.StopBg()
                    AppSound.PlayMusic("reviewsuccess4", 1, 1000, True)
                    ResTime = Now
                    Do While (Now - ResTime).TotalMilliseconds < 1000
                        Application.DoEvents()
                    Loop
                Case 3
                    AppSound.StopBg()
                    AppSound.PlayMusic("reviewsuccess3", 1, 1000, True)
                    ResTime = Now
                    Do While (Now - ResTime).TotalMilliseconds < 1000
                        Application.DoEvents()
                    Loop
            End Select

            'pause for fxing the background
            PaintSound = "percussion00"
            Invalidate(.Bounds)
            ResTime = Now
            Do While (Now - ResTime).TotalMilliseconds < 500
                Application.DoEvents()
            Loop

            'interval display
            .AddBitmap(ReviewObjects(3), New Point(108, 209), False)
            ' Four result columns sit at x=108, 343, 578 and 813, each with a bitmap, a caption
            ' above, a caption below and a large value. StarNumber starts at 2, so the column
            ' sounds run reviewstarpop02, 03 and 04 and then reviewlaststarpop05.
            .AddText(TrText(312), "Calibri", 0.7 * 20, FontTitleBrush, New Rectangle(108, 179, 180, 30), False, False, False, Graphic.TextScramble.Plain, False)
            .AddText(TrText(104), "Calibri", 0.7 * 20, FontTitleBrush, New Rectangle(108, 269, 180, 30), False, False, False, Graphic.TextScramble.Plain, False)
            .AddText(AppPOExc.ExcInterval.ToString("#,##0.000"), "Impact", 24, FontQuestionBrush, New Rectangle(108, 209, 180, 60), True, False, False, Graphic.TextScramble.Plain, False)
            PaintSound = "reviewstarpop" & StarNumber.ToString("00") : StarNumber += 1
            Invalidate(.Bounds)
            ResTime = Now
            Do While (Now - ResTime).TotalMilliseconds < 500
                Application.DoEvents()
            Loop

            'POResult display
            If PopObjectFails > 5 Then
                ' The fail badge uses ReviewObjects(1) for more than 5 fails, (2) for 1 to 5, and
                ' (3) for none. For example, 3 fails shows ReviewObjects(2). The last column uses
                ' the same rule.
                .AddBitmap(ReviewObjects(1), New Point(343, 209), False)
            ElseIf PopObjectFails > 0 Then
                .AddBitmap(ReviewObjects(2), New Point(343, 209), False)
            Else
                .AddBitmap(ReviewObjects(3), New Point(343, 209), False)
            End If
            .AddText(TrText(101), "Calibri", 0.7 * 20, FontTitleBrush, New Rectangle(343, 179, 180, 30), False, False, False, Graphic.TextScramble.Plain, False)
            .AddText(TrText(313), "Calibri", 0.7 * 20, FontTitleBrush, New Rectangle(343, 269, 180, 30), False, False, False, Graphic.TextScramble.Plain, False)
            ' This column shows ExcSuccessfullJumps taken from AppPOExc after Commit.
            .AddText(AppPOExc.ExcSuccessfullJumps.ToString("#,##0"), "Impact", 24, FontQuestionBrush, New Rectangle(343, 209, 180, 60), True, False, False, Graphic.TextScramble.Plain, False)
            PaintSound = "reviewstarpop" & StarNumber.ToString("00") : StarNumber += 1
            Invalidate(.Bounds)
            ResTime = Now
            Do While (Now - ResTime).TotalMilliseconds < 500
                Application.DoEvents()
            Loop

            'pop object count display
            .AddBitmap(ReviewObjects(3), New Point(578, 209), False)
            .AddText(TrText(101), "Calibri", 0.7 * 20, FontTitleBrush, New Rectangle(578, 179, 180, 30), False, False, False, Graphic.TextScramble.Plain, False)
            .AddText(TrText(102), "Calibri", 0.7 * 20, FontTitleBrush, New Rectangle(578, 269, 180, 30), False, False, False, Graphic.TextScramble.Plain, False)
            .AddText(AppPOExc.ExcObjectCount.ToString("#,##0"), "Impact", 24, FontQuestionBrush, New Rectangle(578, 209, 180, 60), True, False, False, Graphic.TextScramble.Plain, False)
            PaintSound = "reviewstarpop" & StarNumber.ToString("00") : StarNumber += 1
            Invalidate(.Bounds)
            ResTime = Now
            Do While (Now - ResTime).TotalMilliseconds < 500
                Application.DoEvents()
            Loop

            'question failures counter
            If PopObjectFails > 5 Then
                .AddBitmap(ReviewObjects(1), New Point(813, 209), False)
            ElseIf PopObjectFails > 0 Then
                .AddBitmap(ReviewObjects(2), New Point(813, 209), False)
            Else
                .AddBitmap(ReviewObjects(3), New Point(813, 209), False)
            End If
            .AddText(TrText(314), "Calibri", 0.7 * 20, FontTitleBrush, New Rectangle(813, 179, 180, 30), False, False, False, Graphic.TextScramble.Plain, False)
            .AddText(TrText(315), "Calibri", 0.7 * 20, FontTitleBrush, New Rectangle(813, 269, 180, 30), False, False, False, Graphic.TextScramble.Plain, False)
            .AddText(PopObjectFails.ToString("#,##0"), "Impact", 24, FontQuestionBrush, New Rectangle(813, 209, 180, 60), True, False, False, Graphic.TextScramble.Plain, False)
            PaintSound = "reviewlaststarpop" & StarNumber.ToString("00") : StarNumber += 1
            Invalidate(.Bounds)
            ResTime = Now
            Do While (Now - ResTime).TotalMilliseconds < 1000
                Application.DoEvents()
            Loop


            'TRF STARS -  result
            If AppPOExc.ExcTrStars > 0 Then
                ' The TR stars stack upward from y=560 in steps of 22 pixels, and all but the last
                ' appear one by one with a short delay and a repaint of only their area. With
                ' ExcTrStars 3, stars land at y=538 and 516, and the last at 494 with the closing
                ' sound.
                .AddText(TrText(316), "Impact", 0.7 * 20, FontGoldie, New Rectangle(70, 568, 180, 30), False, False, False, Graphic.TextScramble.Plain, False)
                For i As Integer = 1 To AppPOExc.ExcTrStars - 1
                    ResTime = Now
                    ' The delay is 250 ms divided by ExcStars, for example 62.5 ms with 4 stars.
                    ' Math.Max keeps the divisor at least 1 when ExcStars is 0.
                    Do While (Now - ResTime).TotalMilliseconds < 250 / Math.Max(1, AppPOExc.ExcStars)
                        Application.DoEvents()
                    Loop
                    .AddBitmap(ReviewObjects(4), New Point(120, 560 - i * 22), True)
                    PaintSound = "reviewstarpop" & StarNumber.ToString("00") : StarNumber += 1
                    ' Bitmap positions are in panel units. The repaint rectangle is turned into
                    ' form pixels by scaling with AppScale and offsetting by the panel Bounds, so
                    ' x=120 at scale 1.5 becomes Bounds.X+180.
                    Invalidate(New Rectangle(CInt(.Bounds.X + 120 * AppScale.Width), CInt(.Bounds.Y + (560 - i * 22) * AppScale.Height), CInt(80 * AppScale.Width), CInt(40 * AppScale.Height)))
                Next
                ResTime = Now
                Do While (Now - ResTime).TotalMilliseconds < 250 / Math.Max(1, AppPOExc.ExcStars)
                    Application.DoEvents()
                Loop
                .AddBitmap(ReviewObjects(4), New Point(120, 560 - AppPOExc.ExcTrStars * 22), True)
                PaintSound = "reviewlaststarpop" & StarNumber.ToString("00") : StarNumber += 1
                Invalidate(.Bounds)
            Else
                .AddText(TrText(316), "Impact", 0.7 * 20, FontGoldie, New Rectangle(70, 568, 180, 30), True, False, False, Graphic.TextScramble.Plain, False)
                PaintSound = "reviewlaststarpop" & StarNumber.ToString("00") : StarNumber += 1
                Invalidate(.Bounds)
            End If
            ResTime = Now
            Do While (Now - ResTime).TotalMilliseconds < 500
                Application.DoEvents()
            Loop

            'FC STARS -  result
            If AppPOExc.ExcFcStars > 0 Then
                ' The FC stars repeat the TR star steps in a column at x=900, with their label at
                ' x=850.
                .AddText(TrText(317), "Impact", 0.7 * 20, FontGoldie, New Rectangle(850, 568, 180, 30), False, False, False, Graphic.TextScramble.Plain, False)
                For i As Integer = 1 To AppPOExc.ExcFcStars - 1
                    ResTime = Now
                    Do While (Now - ResTime).TotalMilliseconds < 250 / Math.Max(1, AppPOExc.ExcStars)
                        Application.DoEvents()
                    Loop
                    .AddBitmap(ReviewObjects(4), New Point(900, 560 - i * 22), True)
                    PaintSound = "reviewstarpop" & StarNumber.ToString("00") : StarNumber += 1
                    Invalidate(New Rectangle(CInt(.Bounds.X + 900 * AppScale.Width), CInt(.Bounds.Y + (560 - i * 22) * AppScale.Height), CInt(80 * AppScale.Width), CInt(40 * AppScale.Height)))
                Next
                ResTime = Now
                Do While (Now - ResTime).TotalMilliseconds < 250 / Math.Max(1, AppPOExc.ExcStars)
                    Application.DoEvents()
                Loop
                .AddBitmap(ReviewObjects(4), New Point(900, 560 - AppPOExc.ExcFcStars * 22), True)
                ' With ExcStars at 0 the closing sound is the fixed reviewlaststarpop00 and
                ' StarNumber is not advanced.
                If AppPOExc.ExcStars > 0 Then
                    PaintSound = "reviewlaststarpop" & StarNumber.ToString("00") : StarNumber += 1
                Else
                    PaintSound = "reviewlaststarpop00"
                End If
                Invalidate(.Bounds)
            Else
                .AddText(TrText(317), "Impact", 0.7 * 20, FontGoldie, New Rectangle(850, 568, 180, 30), True, False, False, Graphic.TextScramble.Plain, False)
                If AppPOExc.ExcStars > 0 Then
                    PaintSound = "reviewlaststarpop" & StarNumber.ToString("00") : StarNumber += 1
                Else
                    PaintSound = "reviewlaststarpop00"
                End If
                Invalidate(.Bounds)
            End If

            'LAST STAR!
            For i As Integer = 1 To AppPOExc.ExcStars - 1
                ' The main star row sits at y=320 with star i at x=200+100*i. With 3 stars they
                ' land at 300, 400 and 500, about 333 ms apart, and the last is added after the
                ' loop.
                ResTime = Now
                Do While (Now - ResTime).TotalMilliseconds < 1000 / Math.Max(1, AppPOExc.ExcStars)
                    Application.DoEvents()
                Loop
                .AddBitmap(ReviewObjects(0), New Point(200 + i * 100, 320), True)
                PaintSound = "reviewstarpop" & StarNumber.ToString("00") : StarNumber += 1
                Invalidate(New Rectangle(CInt(.Bounds.X + (200 + i * 100) * AppScale.Width), CInt(.Bounds.Y + 320 * AppScale.Height), CInt(100 * AppScale.Width), CInt(100 * AppScale.Height)))
            Next
            ResTime = Now
            Do While (Now - ResTime).TotalMilliseconds < 1000 / Math.Max(1, AppPOExc.ExcStars)
                Application.DoEvents()
            Loop
            ' With ExcStars at 0 no main star is drawn, but the one-second wait above still runs
            ' because Math.Max keeps the divisor at 1.
            If AppPOExc.ExcStars > 0 Then
                .AddBitmap(ReviewObjects(0), New Point(200 + AppPOExc.ExcStars * 100, 320), True)
                PaintSound = "reviewlaststarpop00"
                Invalidate(.Bounds)
            End If
            ResTime = Now
            Do While (Now - ResTime).TotalMilliseconds < 500
                Application.DoEvents()
            Loop

            'SUCCESS MESSAGE!
            If AppPOExc.Succeeded = False Then
                ' On failure the fail music plays with StarNumber as its second argument. The
                ' TrText(89) headline appears after one second, and TrText(96) follows two seconds
                ' later.
                AppSound.PlayMusic("reviewfail", StarNumber, 1000, False)
                StarNumber += 1
                ResTime = Now
                Do While (Now - ResTime).TotalMilliseconds < 1000
                    Application.DoEvents()
                Loop
                .AddText(TrText(89), "Impact", 50, FontGoldie, New Rectangle(50, 446, 1000, 120), True, False, False, Graphic.TextScramble.Plain, False)
                PaintSound = "reviewfail" & StarNumber.ToString("00") : StarNumber += 1
                Invalidate(.Bounds)
                ResTime = Now
                Do While (Now - ResTime).TotalMilliseconds < 2000
                    Application.DoEvents()
                Loop
                .AddText(TrText(96), "Calibri", 24, FontGoldie, New Rectangle(50, 566, 1000, 50), True, False, False, Graphic.TextScramble.Plain, False)
                Invalidate(.Bounds)
            Else
                ' The success headline is TrText(90 + ExcStars), so 4 stars gives TrText(94). The
                ' sound name joins the star count with the two-digit StarNumber.
                .AddText(TrText(90 + AppPOExc.ExcStars), "Impact", 50, FontGoldie, New Rectangle(50, 446, 1000, 120), True, False, False, Graphic.TextScramble.Plain, False)
                PaintSound = "reviewsuccess" & AppPOExc.ExcStars & StarNumber.ToString("00") : StarNumber += 1
                Invalidate(.Bounds)
                ResTime = Now
                Do While (Now - ResTime).TotalMilliseconds < 2000
                    Application.DoEvents()
                Loop
                .AddText(TrText(96), "Calibri", 24, FontGoldie, New Rectangle(50, 566, 1000, 50), True, False, False, Graphic.TextScramble.Plain, False)
                Invalidate(.Bounds)
            End If
        End With

        'WAIT SOME TIME
        ClickedKey = Keys.None
        ' Both inputs are cleared first, so only a new key or button click closes the review.
        ClickedButton = ""
        Do Until ClickedKey <> Keys.None Or ClickedButton <> ""
            Application.DoEvents()
        Loop

        'HIDE THE GUI
        For Each x As Gui In Guis
            ' Every Gui in Guis is disabled and hidden before FormTimer restarts, so the list
            ' screen shown next starts from a clean state.
            x.Enabled = False
            x.Visible = False
        Next
        Invalidate()
        FormTimer.Enabled = True

        'music control
        Select Case AppPOExc.ExcStars
            ' The success music started at the beginning of the review is paused and the groove
            ' background resumes. Below 3 stars neither was changed earlier, so nothing happens
            ' here.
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

        ' --- FINISH THE EXCERCISE ---
        If Mid(StageID, 1, 2) = "FE" Then ShowExcercises() Else ShowStages()

    End Sub

#End Region

End Class
