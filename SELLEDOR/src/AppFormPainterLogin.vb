Imports System.Runtime.InteropServices
Imports NAudio.Wave
Imports System.Data.SqlClient


Partial Public Class AppForm
    Inherits System.Windows.Forms.Form






    '*******************************************************

    Private Sub Painter(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        ' What is drawn first depends on CurrentScreen: the greeting background, only the logo for
        ' an empty screen name, or the standard layout. Everything after the Select is painted on
        ' top.
        Select Case CurrentScreen
            Case "GREETING"
                e.Graphics.DrawImage(BgOpening, New Point(0, 0))

                If GreetingMessage <> "" Then
                    ' The message is centred in a 900 by 50 box whose top-left sits at (510, 720)
                    ' on the 1920-wide design, all scaled by AppScale. GreetingMessageSize must
                    ' already hold the measured size of the text.
                    Using GreetingFont As New Font("Courier New", 18 * AppScale.Width, FontStyle.Bold)
                        e.Graphics.DrawString(GreetingMessage, _
            GreetingFont,
            Brushes.White, _
            New Point(510 * AppScale.Width + (900 * AppScale.Width - GreetingMessageSize.Width) / 2, 720 * AppScale.Height + (50 * AppScale.Height - GreetingMessageSize.Height) / 2))
                    End Using
                End If

                If LogoVisible Then
                    e.Graphics.DrawImage(LogoAnim.LogoFrames(CurrentLogoFrame), LogoBounds)
                End If
            Case ""
                If LogoVisible Then
                    e.Graphics.DrawImage(LogoAnim.LogoFrames(CurrentLogoFrame), LogoBounds)
                End If
            Case Else
                ' A non-Nothing CurrentBg replaces the whole standard layout with one image,
                ' skipping the logo, header, footer, caption and info text.
                If CurrentBg Is Nothing Then
                    e.Graphics.DrawImage(BgMain, New Point(0, 0))

                    If LogoVisible Then
                        e.Graphics.DrawImage(LogoAnim.LogoFrames(CurrentLogoFrame), LogoBounds)
                    End If

                    e.Graphics.FillRectangle(HeaderBrush, HeaderBounds)
                    e.Graphics.FillRectangle(FooterBrush, FooterBounds)

                    e.Graphics.DrawString(HeaderText, HeaderFont, HeaderTextBrush, HeaderTextBounds.Location)

                    S = e.Graphics.MeasureString(ScreenCaption, ScreenCaptionFont)

                    ' The caption is centred horizontally across the 1920-unit design width and
                    ' vertically in the top 60-unit strip.
                    e.Graphics.DrawString(ScreenCaption, ScreenCaptionFont, ScreenCaptionBrush, New PointF(((1920 * AppScale.Width - S.Width) / 2), (60 * AppScale.Height - S.Height) / 2))

                    ' Only one info line is shown, chosen in the priority order button, control,
                    ' then Gui explanation, and centred in the footer strip from 1020 to 1080
                    ' design units.
                    If ButtonExplanation <> "" Then
                        S = e.Graphics.MeasureString(ButtonExplanation, InfoFont)
                        e.Graphics.DrawString(ButtonExplanation, InfoFont, InfoBrush, New Point((AppBounds.Width - S.Width) / 2, 1020 * AppScale.Height + (60 * AppScale.Height - S.Height) / 2))
                    ElseIf ControlExplanation <> "" Then
                        S = e.Graphics.MeasureString(ControlExplanation, InfoFont)
                        e.Graphics.DrawString(ControlExplanation, InfoFont, InfoBrush, New Point((AppBounds.Width - S.Width) / 2, 1020 * AppScale.Height + (60 * AppScale.Height - S.Height) / 2))
                    ElseIf GuiExplanation <> "" Then
                        S = e.Graphics.MeasureString(GuiExplanation, InfoFont)
                        e.Graphics.DrawString(GuiExplanation, InfoFont, InfoBrush, New Point((AppBounds.Width - S.Width) / 2, 1020 * AppScale.Height + (60 * AppScale.Height - S.Height) / 2))
                    End If
                Else
                    e.Graphics.DrawImage(CurrentBg, New Point(0, 0))
                End If
        End Select

        ' Visible but disabled Guis are painted in a first pass and enabled ones in a second, so
        ' enabled Guis overlap disabled ones.
        For Each xGui In Guis
            If xGui.Visible AndAlso Not xGui.Enabled Then
                e.Graphics.DrawImage(xGui.Bitmap, xGui.Bounds)
                ' Buttons are drawn from the last index down, so lower-index buttons end up on top
                ' where they overlap.
                For i = xGui.GuiButtons.Count - 1 To 0 Step -1
                    If xGui.GuiButtons(i).Visible Then e.Graphics.DrawImage(xGui.GuiButtons(i).DisabledImage, xGui.GuiButtons(i).Bounds)
                Next
            End If
        Next

        For Each yGui In Guis
            If yGui.Visible AndAlso yGui.Enabled Then
                e.Graphics.DrawImage(yGui.Bitmap, yGui.Bounds)
                For i = yGui.GuiButtons.Count - 1 To 0 Step -1
                    If yGui.GuiButtons(i).Visible Then
                        ' The hover image takes priority over both the enabled and the disabled
                        ' image.
                        If yGui.GuiButtons(i).Hovered Then
                            e.Graphics.DrawImage(yGui.GuiButtons(i).HoveredImage, yGui.GuiButtons(i).Bounds)
                        ElseIf yGui.GuiButtons(i).Enabled Then
                            e.Graphics.DrawImage(yGui.GuiButtons(i).EnabledImage, yGui.GuiButtons(i).Bounds)
                        Else
                            e.Graphics.DrawImage(yGui.GuiButtons(i).DisabledImage, yGui.GuiButtons(i).Bounds)
                        End If
                    End If
                Next
            End If
        Next

        If GameStat.Visible Then
            With GameStat
                If .LevelVisible Then e.Graphics.DrawImage(.LevelImage, .LevelBounds)
                If .ScoreVisible Then e.Graphics.DrawImage(.ScoreImage, .ScoreBounds)
                If .ScoreMaxVisible Then e.Graphics.DrawImage(.ScoreMaxImage, .ScoreMaxBounds)
                If .ScoreAvgVisible Then e.Graphics.DrawImage(.ScoreAvgImage, .ScoreAvgBounds)
                If .ScoreLastVisible Then e.Graphics.DrawImage(.ScoreLastImage, .ScoreLastBounds)
                If .TimerVisible Then e.Graphics.DrawImage(.TimerImage, .TimerBounds)
                If .TimerMaxVisible Then e.Graphics.DrawImage(.TimerMaxImage, .TimerMaxBounds)
                If .TimerMinVisible Then e.Graphics.DrawImage(.TimerMinImage, .TimerMinBounds)
                If .TimerLastVisible Then e.Graphics.DrawImage(.TimerLstImage, .TimerLstBounds)
                If .TimerAvgVisible Then e.Graphics.DrawImage(.TimerAvgImage, .TimerAvgBounds)
                If .FailureVisible Then e.Graphics.DrawImage(.FailureImage, .FailureBounds)
                If .SuccessboardVisible Then e.Graphics.DrawImage(.SuccessBoardImage, .SuccessBoardBounds)
                If .OverallProgressVisible Then e.Graphics.DrawImage(.OverallProgressImage, .OverallProgressBounds)
                If .LevelProgressVisible Then e.Graphics.DrawImage(.LevelProgressImage, .LevelProgressBounds)

                If .LivesVisible Then e.Graphics.DrawImage(.LivesImage, .LivesBounds)

                If .ComboVisible Then e.Graphics.DrawImage(.ComboImage, .ComboBounds)
                If .ComboFailVisible Then e.Graphics.DrawImage(.ComboFailImage, .ComboFailBounds)
                If .ComboMaxVisible Then e.Graphics.DrawImage(.ComboMaxImage, .ComboMaxBounds)
                If .ComboLastVisible Then e.Graphics.DrawImage(.ComboLastImage, .ComboLastBounds)
                If .ComboCountVisible Then e.Graphics.DrawImage(.ComboCurrentImage, .ComboCurrentBounds)

                ' Queued effects are started from paint, each on its own channel rotating through
                ' 35..49. After playing on 49 the channel becomes 50 and is reset to 35. The queue
                ' is cleared once all effects are started.
                For i = 0 To .FxQueue.Count - 1
                    AppSound.PlayFx(.FxQueue(i), .FxChannel, 1000)
                    .FxChannel += 1
                    If .FxChannel >= 50 Then
                        .FxChannel = 35
                    End If
                Next

                .FxQueue.Clear()
            End With
        End If

        For Each flip In Flippers
            With flip
                If .Visible Then
                    If .Img IsNot Nothing Then e.Graphics.DrawImage(.Img, .Bounds)

                    For i = 0 To .fxQueue.Count - 1
                        AppSound.PlayFx(.fxQueue(i), .fxChannel, 1000)
                        .fxChannel += 1
                        ' Flipper effects rotate through channels 51..99 in the same way, which
                        ' keeps them apart from the GameStat channels.
                        If .fxChannel >= 100 Then
                            .fxChannel = 51
                        End If
                    Next

                    .fxQueue.Clear()
                End If
            End With
        Next


        If TimerVisible Then
            e.Graphics.FillRectangle(TimerRectBrush, TimerBounds)
            e.Graphics.DrawRectangle(TimerPen, TimerBounds)

            S = e.Graphics.MeasureString(TimerText, TimerFont)

            e.Graphics.DrawString(TimerText, TimerFont, TimerBrush, New Point(TimerBounds.X + (TimerBounds.Width - S.Width) / 2, TimerBounds.Y + (TimerBounds.Height - S.Height) / 2))
        End If

        ' Audio requests are stored as strings and carried out at the next paint, then cleared so
        ' each one plays once.
        If PaintAudio <> "" Then
            AppSound.PlayBg(PaintAudio)
            PaintAudio = ""
        End If

        If PaintMusic <> "" Then
            ' The last character is a one-digit number passed as the second argument, so "theme2"
            ' plays "theme" with 2.
            AppSound.PlayMusic(Mid(PaintMusic, 1, PaintMusic.Length - 1), CInt(Mid(PaintMusic, PaintMusic.Length, 1)), 1000, True)
            PaintMusic = ""
        End If

        If PaintSound <> "" Then
            Dim bg As String = PaintSound
            ' The request is cleared before playing. Its last two characters are the channel
            ' number, so "click07" plays "click" on channel 7.
            PaintSound = ""
            AppSound.PlayFx(Mid(bg, 1, bg.Length - 2), CInt(Mid(bg, bg.Length - 1, 2)), 1000)
        End If

        ' The fader rectangle covers the whole form after all other drawing, so it dims
        ' everything; the demo text is the only thing drawn over it.
        If FaderRectVisible Then e.Graphics.FillRectangle(FaderRectangleBrush, New Rectangle(0, 0, AppBounds.Width, AppBounds.Height))

        If DemoSession Then e.Graphics.DrawString(DemoString, DemoFont, demobrush, DemoPoint)

    End Sub


    ''' <summary>
    ''' Shows the login screen: it leaves demo mode, clears both credential fields and makes the
    ''' login Gui and its controls visible. The accept button starts disabled, and only the login
    ''' area is invalidated.
    ''' </summary>
    Private Sub Login()
        DemoSession = False

        HideGuis()
        ChangeScreenCaption(TrText(107))

        TxtLoginName.Text = ""
        TxtPassword.Text = ""
        For Each xButton As ZsButton In GuiLogin.GuiButtons
            xButton.Visible = True
            xButton.Enabled = True
        Next

        GuiLogin.Enabled = True
        GuiLogin.Visible = True
        Application.DoEvents()

        For Each xControl As Control In GuiLogin.GuiControls
            xControl.Visible = True
            xControl.Enabled = True
        Next

        BtnLoginAccept.Enabled = False
        Invalidate(GuiLogin.Bounds)
        TxtLoginName.Focus()

    End Sub

    ''' <summary>
    ''' The first cell of the first result row decides the outcome: "SUCCESS", "FAIL", or otherwise
    ''' a number of seconds the user must wait.
    ''' </summary>
    Private Sub LoginRequest(sender As Object, e As EventArgs) Handles Me.LoginRequested
        Dim tmp As DataTable = Database.Retrieve("dbo.DoLogin N'" + TxtLoginName.Text.Replace("'", "''") + "',N'" + TxtPassword.Text.Replace("'", "''") + "'", Nothing)

        Select Case tmp.Rows(0)(0).ToString
            Case "SUCCESS"
                ' Credentials are kept only after a successful login and are cleared on every
                ' other outcome.
                SelledorUsr = TxtLoginName.Text
                SelledorPwd = TxtPassword.Text

                ' The second column holds a sponsor id. A value of 0 goes straight to the menu;
                ' any other value shows that sponsor's slides first.
                Dim SPID As Long = tmp.Rows(0)(1)

                If SponsorBitmap IsNot Nothing Then SponsorBitmap.Dispose() : SponsorBitmap = Nothing

                If SPID <> 0 Then
                    Call ShowSponsor(SPID)
                Else
                    ShowMenu()
                End If

            Case "FAIL"
                SelledorUsr = ""
                SelledorPwd = ""

                ShowMessage(TrText(45), TrText(46), "ok")
                TxtLoginName.Focus()

            Case Else
                SelledorUsr = ""
                SelledorPwd = ""

                Dim WaitText As String = ""
                ' The value is split into days, hours, minutes and seconds by successive
                ' subtraction, with Int flooring each quotient. For example, 90061 gives 1 day
                ' (86400), 1 hour (3600), 1 minute (60) and 1 second.
                Dim Seconds As Long = tmp.Rows(0)(0)
                Dim Days As Integer = 0
                Dim Hours As Integer = 0
                Dim Minutes As Integer = 0

                If Seconds >= 86400 Then
                    Days = Int(Seconds / 86400)
                    Seconds -= Days * 86400
                End If
                If Seconds >= 3600 Then
                    Hours = Int(Seconds / 3600)
                    Seconds -= Hours * 3600
                End If
                If Seconds >= 60 Then
                    Minutes = Int(Seconds / 60)
                    Seconds -= Minutes * 60
                End If

                ' Units with a value of zero are left out, and the trailing space is trimmed next,
                ' so 3600 yields only the hours part.
                If Days > 0 Then WaitText &= Days & " " & TrText(49) & " "
                If Hours > 0 Then WaitText &= Hours & " " & TrText(51) & " "
                If Minutes > 0 Then WaitText &= Minutes & " " & TrText(50) & " "
                If Seconds > 0 Then WaitText &= Seconds & " " & TrText(52) & " "

                WaitText = Trim(WaitText)

                ShowMessage(TrText(47), String.Format(TrText(48), WaitText), "ok")
                TxtLoginName.Focus()

        End Select
    End Sub

    ''' <summary>
    ''' Plays a sponsor's slides on a full-screen SponsorForm. FileList rows are matched on column 1
    ''' against the id, and column 2 gives the file path relative to AppRoot. Every non-.avi file is
    ''' a slide; among .avi files, the last matching row becomes the video.
    ''' </summary>
    Private Function ShowSponsor(SPID As Long) As Boolean
        Dim cnt As Integer = 0
        Dim vidFile As String = ""

        For i = 0 To FileList.Rows.Count - 1
            If FileList.Rows(i)(1) = SPID And Microsoft.VisualBasic.Right(FileList.Rows(i)(2), 4) <> ".avi" Then cnt += 1
            If FileList.Rows(i)(1) = SPID And Microsoft.VisualBasic.Right(FileList.Rows(i)(2), 4) = ".avi" Then vidFile = FileList.Rows(i)(2)
        Next

        If cnt > 0 Then
            ' A second pass copies the slide paths, in FileList order, into an array sized by the
            ' first count.
            Dim Files(cnt - 1) As String
            cnt = 0

            For i = 0 To FileList.Rows.Count - 1
                If FileList.Rows(i)(1) = SPID And Microsoft.VisualBasic.Right(FileList.Rows(i)(2), 4) <> ".avi" Then
                    Files(cnt) = FileList.Rows(i)(2)
                    cnt += 1
                End If

            Next

            If SponsorBitmap IsNot Nothing Then SponsorBitmap.Dispose()



            ' Files(0) goes to SponsorBitmap and Files(1) is the first slide shown, so a sponsor
            ' needs at least two images; slides are shown from index 1 on.
            SponsorBitmap = Image.FromFile(GdiPath(AppRoot & Files(0)))
            Dim wTime As Long = 0

            Dim f As New SponsorForm

            Dim tStr As String = ""

            With f
                .Bounds = AppBounds
                .BackgroundImage = Image.FromFile(GdiPath(AppRoot & Files(1)))
                .Show(Me)


                ' The form fades in with steps of 0.01, each followed by a wait of at least 10 ms.
                ' Opacity is then set to exactly 1, because the accumulated steps may stop short
                ' of it.
                For i = 0 To 1 Step 0.01
                    .Opacity = i
                    WaitMS(10)
                Next

                .Opacity = 1

                ' The menu is set up behind the sponsor form while the slides play.
                ShowMenu()

                ' A slide whose last 7 characters start with W, such as "W12.jpg", takes its
                ' display time from the next two digits: 12 gives 12000 ms. Times below 5000 ms
                ' are raised to 5000, and names without W get 5000.
                If UCase(Mid(Microsoft.VisualBasic.Right(Files(1), 7), 1, 1)) = "W" Then
                    tStr = Microsoft.VisualBasic.Right(Files(1), 7)
                    tStr = Mid(tStr, 2, 2)
                    wTime = Math.Max(5000, CLng(tStr) * 1000)
                Else
                    wTime = 5000
                End If

                WaitMS(wTime)


                For i = 2 To Files.Length - 1
                    .BackgroundImage.Dispose()
                    .BackgroundImage = Image.FromFile(GdiPath(AppRoot & Files(i)))

                    ' A slide whose path contains "_mesaj" waits for a key press instead of a
                    ' timer, pumping messages until PreviewKeyed is set.
                    If InStr(Files(i), "_mesaj") > 0 Then
                        .StartWaitKey()
                        Do
                            Application.DoEvents()
                        Loop Until .PreviewKeyed

                    Else

                        If UCase(Mid(Microsoft.VisualBasic.Right(Files(i), 7), 1, 1)) = "W" Then
                            ' The "0" prefix gives CLng at least one digit to convert if Mid
                            ' returns an empty string.
                            wTime = Math.Max(5000, CLng("0" & Mid(Microsoft.VisualBasic.Right(Files(i), 7), 2, 2)) * 1000)
                        Else
                            wTime = 5000
                        End If

                        WaitMS(wTime)
                    End If

                Next

                If vidFile <> "" Then
                    .PlayVideo(AppRoot & vidFile)
                End If

                ' The form fades out in about ten steps of 0.1 before it is released.
                For i = 1 To 0 Step -0.1
                    .Opacity = i
                    WaitMS(10)
                Next

                .BackgroundImage.Dispose()
                .Dispose()

            End With
            Focus()
        End If

        ' The function always returns True.
        Return True
    End Function

    ''' <summary>
    ''' Busy-waits for at least Mls milliseconds while pumping messages, so painting and input
    ''' continue. Timing is measured with Now, so the actual wait can run past the requested value.
    ''' The function always returns True.
    ''' </summary>
    Private Function WaitMS(Mls As Long) As Boolean
        Dim SD As Date = Now()
        Dim ts As TimeSpan

        Do
            ts = Now - SD
            Application.DoEvents()
        Loop Until ts.TotalMilliseconds >= Mls

        Return True
    End Function


End Class
