' Drives the exercise settings screen and the fade-in and fade-out around each game.
' ShowExcercises and RunGame each run their own modal loop: they clear ClickedKey and
' ClickedZsButton, pump Application.DoEvents until a key or a button sets one of them, then act on
' the clicked button's name. PrintExcercises clamps, saves and redraws the three exercise settings
' and a derived difficulty on every pass. GuiFadeOut ramps a full-screen fader rectangle to opaque
' and can swap the background bitmap. RunGame uses it on entry and ReturnFromGame on exit, so
' CurrentBg is created on the way in and disposed on the way out.
#Region "Imports"

Imports System.Media
Imports System.Threading
Imports System.Math
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports WMPLib

#End Region

Partial Public Class AppForm
    Inherits System.Windows.Forms.Form

#Region "Form Variables"

#End Region

#Region "Form Timer"

#End Region

#Region "Excercises"

    ''' <summary>
    ''' Runs the exercise settings screen until Escape, which hands control to ShowMenu. Settings
    ''' are read per user (keys prefixed with SelledorUsr), with defaults of 1, 1 and 30.
    ''' </summary>
    Private Sub ShowExcercises()
        'Burada alýþtýrmalarý gösteriyor
        ExcObjects = MySetting(SelledorUsr & "ExcerciseObjects", 1)
        ExcSpeed = MySetting(SelledorUsr & "ExcerciseSpeed", 1)
        ExcDuration = MySetting(SelledorUsr & "Excercise Duration", 30)

        HideGuis()

        ' Repaints after hiding the other GUIs and lets that paint happen before the panel is
        ' built.
        Invalidate() : Application.DoEvents()

        'Start the form timer that will repaint it.
        LogoVisible = False
        FormTimer.Enabled = True


        ChangeScreenCaption("Göz Kasları Geliştirme Alıştırmaları")

        For Each Zb As ZsButton In GuiExcercises.GuiButtons
            Zb.Enabled = True : Zb.Visible = True
        Next
        GuiExcercises.Enabled = True : GuiExcercises.Visible = True

        Invalidate()

        ' Each pass redraws, waits for one input and applies it. A step past a bound is undone by
        ' the next PrintExcercises call: ExcDuration 99 plus TM-R gives 100, which is redrawn and
        ' saved as 99.
        Do While True

            ClickedKey = System.Windows.Forms.Keys.None : ClickedZsButton = Nothing

            PrintExcercises()

            ' Busy-waits with DoEvents, and only event handling run inside DoEvents can set
            ' ClickedKey or ClickedZsButton to end the wait. Keys other than Escape keep it
            ' waiting.
            Do While Not ClickedKey = Keys.Escape And ClickedZsButton Is Nothing : Application.DoEvents() : Loop

            If ClickedKey = Keys.Escape Then ShowMenu() : Exit Sub

            If Not ClickedZsButton Is Nothing Then
                Select Case ClickedZsButton.Name
                    Case "OB-L" : ExcObjects -= 1
                    Case "OB-R" : ExcObjects += 1
                    Case "SP-L" : ExcSpeed -= 1
                    Case "SP-R" : ExcSpeed += 1
                    Case "TM-L" : ExcDuration -= 1
                    Case "TM-R" : ExcDuration += 1
                    ' Any button that is not one of the six arrow buttons starts an exercise,
                    ' passing on the button's name.
                    Case Else : StartPopObject(ClickedZsButton.Name)
                End Select


            End If

        Loop

    End Sub

    ''' <summary>
    ''' Rebuilds the whole exercise panel from scratch: spinners, labels, digits and difficulty. It
    ''' also clamps and saves the settings, so every change made in ShowExcercises goes through
    ''' here.
    ''' </summary>
    Private Sub PrintExcercises()
        'Alýþtýrmalarý (ayarlarý) yazdýrýyor

        GuiExcercises.ClearAdditions()

        'First the buttons
        GuiExcercises.AddBitmap("excspins", New Rectangle(170, 800, 190, 140), New Rectangle(500, 0, 380, 280))
        GuiExcercises.AddBitmap("excspins", New Rectangle(640, 800, 190, 140), New Rectangle(500, 0, 380, 280))
        GuiExcercises.AddBitmap("excspins", New Rectangle(1110, 800, 190, 140), New Rectangle(500, 0, 380, 280))
        GuiExcercises.AddBitmap("excspins", New Rectangle(1560, 800, 250, 140), New Rectangle(0, 0, 500, 280))

        'Then the text
        GuiExcercises.AddText("NESNELER", "Impact", 21, New SolidBrush(Color.White), New Rectangle(80, 760, 370, 50))
        GuiExcercises.AddText("HIZ", "Impact", 21, New SolidBrush(Color.White), New Rectangle(550, 760, 370, 50))
        GuiExcercises.AddText("SÜRE", "Impact", 21, New SolidBrush(Color.White), New Rectangle(1020, 760, 370, 50))

        'Then the values
        ExcObjects = Max(1, Min(99, ExcObjects))
        ExcSpeed = Max(1, Min(99, ExcSpeed))
        ExcDuration = Max(20, Min(99, ExcDuration))

        'Betimetri devre dýþý býrak (mouse ile üzerine geldiðinde)
        BtnExcercises(8).Enabled = Not ExcObjects = 1
        BtnExcercises(9).Enabled = Not ExcObjects = 99
        BtnExcercises(10).Enabled = Not ExcSpeed = 1
        BtnExcercises(11).Enabled = Not ExcSpeed = 99
        BtnExcercises(12).Enabled = Not ExcDuration = 20
        BtnExcercises(13).Enabled = Not ExcDuration = 99

        'Save to settings
        MySetting(SelledorUsr & "ExcerciseObjects", 2) = ExcObjects
        MySetting(SelledorUsr & "ExcerciseSpeed", 1) = ExcSpeed
        MySetting(SelledorUsr & "Excercise Duration", 30) = ExcDuration

        ' Two-digit drawing: for 47, the tens digit is Int(47/10) = 4 and the ones digit is 47 Mod
        ' 10 = 7. Below 10, the image at DigitNumbers index 14 fills the tens slot.
        If ExcObjects < 10 Then
            GuiExcercises.AddBitmap(DigitNumbers(14), New Point(205, 835))
            GuiExcercises.AddBitmap(DigitNumbers(ExcObjects), New Point(265, 835))
        Else
            GuiExcercises.AddBitmap(DigitNumbers(Int(ExcObjects / 10)), New Point(205, 835))
            GuiExcercises.AddBitmap(DigitNumbers(ExcObjects Mod 10), New Point(265, 835))
        End If

        If ExcSpeed < 10 Then
            GuiExcercises.AddBitmap(DigitNumbers(14), New Point(675, 835))
            GuiExcercises.AddBitmap(DigitNumbers(ExcSpeed), New Point(735, 835))
        Else
            GuiExcercises.AddBitmap(DigitNumbers(Int(ExcSpeed / 10)), New Point(675, 835))
            GuiExcercises.AddBitmap(DigitNumbers(ExcSpeed Mod 10), New Point(735, 835))
        End If

        If ExcDuration < 10 Then
            GuiExcercises.AddBitmap(DigitNumbers(14), New Point(1145, 835))
            GuiExcercises.AddBitmap(DigitNumbers(ExcDuration), New Point(1205, 835))
        Else
            GuiExcercises.AddBitmap(DigitNumbers(Int(ExcDuration / 10)), New Point(1145, 835))
            GuiExcercises.AddBitmap(DigitNumbers(ExcDuration Mod 10), New Point(1205, 835))
        End If

        'Comblob zorluk skalasý
        ExcInterval = 992.5 - (7.5 * ExcSpeed)
        ExcTime = ExcDuration * 1000

        'den 250-1000 deðerine iþaret eden oran
        ExcDifficulty = Max(0, (1 - (ExcInterval - 250) / 750) * 0.5)

        'Duration is 20 thru 99
        ExcDifficulty += Max(0, (ExcTime - 30000) / 25000 * 0.25)

        'ExcObjects 2 thru 25 gayriresmi deðeri 4000 thru 1000
        ExcDifficulty += Max(0, (ExcObjects + 1 - 2) / 24 * 0.25)

        ' The three terms add up to 0.5 for speed, 0.25 per 25 s beyond 30 s, and 0.25 per 24
        ' objects beyond 1, and none can go negative. Speed 51, 55 s and 13 objects give 0.26 +
        ' 0.25 + 0.125 = 0.635, shown as 63. At the clamped maxima the sum is about 2.21, giving
        ' 221, so the 999 cap is not reached.
        ExcDifficulty = Int(ExcDifficulty * 100)
        'Difficulty is 0 thru 999

        ExcDifficulty = Max(0, Min(999, ExcDifficulty))

        ' Three-digit drawing, with index 14 padding the leading places: 63 draws the pad, then 6,
        ' then 3.
        If ExcDifficulty < 10 Then
            GuiExcercises.AddBitmap(DigitNumbers(14), New Point(1595, 835))
            GuiExcercises.AddBitmap(DigitNumbers(14), New Point(1655, 835))
            GuiExcercises.AddBitmap(DigitNumbers(ExcDifficulty), New Point(1715, 835))
        ElseIf ExcDifficulty < 100 Then
            GuiExcercises.AddBitmap(DigitNumbers(14), New Point(1595, 835))
            GuiExcercises.AddBitmap(DigitNumbers(Int(ExcDifficulty / 10) Mod 10), New Point(1655, 835))
            GuiExcercises.AddBitmap(DigitNumbers(ExcDifficulty Mod 10), New Point(1715, 835))
        Else
            GuiExcercises.AddBitmap(DigitNumbers(Int(ExcDifficulty / 100)), New Point(1595, 835))
            GuiExcercises.AddBitmap(DigitNumbers(Int(ExcDifficulty / 10) Mod 10), New Point(1655, 835))
            GuiExcercises.AddBitmap(DigitNumbers(ExcDifficulty Mod 10), New Point(1715, 835))
        End If

        GuiExcercises.AddText("ZORLUK", "Impact", 21, New SolidBrush(Color.FromArgb(255, 200, 200)), _
                    New Rectangle(1500, 760, 370, 50), True)

        ' The rebuilt additions only appear after this repaint.
        Invalidate()

    End Sub

#End Region

#Region "Gui Switching and Game Running"

    ''' <summary>
    ''' Blocks while fading the screen to the solid colour (fR, fG, fB), optionally replacing the
    ''' background with the named image, and always returns True.
    ''' </summary>
    Private Function GuiFadeOut(ByVal fStep As Integer, ByVal fInterval As Long, _
                                     ByVal fR As Byte, ByVal fG As Byte, ByVal fB As Byte, Optional ByVal ChBgImage As String = "") As Boolean

        Dim RunTime As Date
        Dim Gui As Gui

        ' Disabling every GUI and the form timer keeps clicks and timer repaints out of the fade.
        For Each Gui In Guis
            Gui.Enabled = False
        Next Gui

        'Disable the formtimer
        FormTimer.Enabled = False

        RunTime = Now

        'Fade away
        FaderRectangleBrush.Color = Color.FromArgb(0, fR, fG, fB)
        FaderRectVisible = True
        Invalidate()

        Dim I As Integer
        ' Alpha climbs from 0 in steps of fStep. With 25 and 33 ms that is 11 steps (0 to 250),
        ' about 0.36 s. Because 255 is not a multiple of 25, full opacity is set after the loop.
        For I = 0 To 255 Step fStep
            FaderRectangleBrush.Color = Color.FromArgb(I, fR, fG, fB)
            Invalidate()

            RunTime = Now
            ' Waiting with DoEvents lets each Invalidate actually paint before the next step.
            While (Now - RunTime).TotalMilliseconds < fInterval
                Application.DoEvents()
            End While
        Next I

        FaderRectangleBrush.Color = Color.FromArgb(255, fR, fG, fB)
        Invalidate()

        LogoVisible = False 'So Selledor logo does not appear behind.

        'An optinal bg change command, need be changed only in one place to
        '  make a new toy complete (yazý, párçala, vb)
        If Not ChBgImage = "" Then
            ' The new CurrentBg matches AppBounds. The file's 3840x2160 source area is scaled to
            ' fill it.
            If Not CurrentBg Is Nothing Then CurrentBg.Dispose()
            CurrentBg = New Bitmap(AppBounds.Width, AppBounds.Height, Imaging.PixelFormat.Format32bppArgb)
            G = Graphics.FromImage(CurrentBg)
            Dim Bm As Bitmap = Bitmap.FromFile(GdiPath(AppRoot & "res\" & ChBgImage & ".zsb"))
            G.DrawImage(Bm, New Rectangle(0, 0, AppBounds.Width, AppBounds.Height), _
                        New Rectangle(0, 0, 3840, 2160), GraphicsUnit.Pixel) : Bm.Dispose()

            G.Dispose()
        End If


        ' The fader is left visible and opaque; callers decide when to hide it.
        HideGuis()

        Return True
    End Function

    ''' <summary>
    ''' Fades to white and frees the game background. CurrentBg must not be Nothing here, which
    ''' holds after RunGame's fade loaded it. Only GuiStages is reopened; for other parents nothing
    ''' new is shown.
    ''' </summary>
    Private Sub ReturnFromGame(ByVal ReturnGui As Gui)

        GuiFadeOut(25, 33, 255, 255, 255)

        CurrentBg.Dispose() : CurrentBg = Nothing

        'Disable the screen flash
        FaderRectVisible = False

        'Restart menu music filter
        PaintAudio = "groove"

        Invalidate()

        'Show current stage
        If ReturnGui.Equals(GuiStages) Then ShowStages()
    End Sub

    ''' <summary>
    ''' Opens a game: fades to white while loading the background named GameName, then shows the
    ''' game menu titled with TrText(ExplanationBase). It loops on menu clicks until Escape or
    ''' gameexit. ExplanationBase + 1 and + 2 supply the info panel's title and body.
    ''' </summary>
    Private Sub RunGame(ByVal GameName As String, ByVal GameStage As String, _
                        ByVal ExplanationBase As Long, ByVal Parent As Gui)

        'First fadeout gui
        GuiFadeOut(25, 33, 255, 255, 255, GameName)

        'Show gameicon buttons with proper titles
        For Each GuiB As ZsButton In GuiGameMenu.GuiButtons
            GuiB.Visible = True : GuiB.Enabled = True
        Next
        GuiGameMenu.ClearAdditions()
        GuiGameMenu.AddText(TrText(ExplanationBase), "Impact", 42, GameMenuButtonBrush, _
                            New Rectangle(125, 125, 950, 100), True)
        GuiGameMenu.Visible = True : GuiGameMenu.Enabled = True


        'FREEZE SCREEN

        'Disable the screen flash
        FaderRectVisible = False

        'Stop menu music filter
        PaintAudio = GameName

        'Do GAME loop
        Do While True

            'Enable the game menu
            For Each ZsB As ZsButton In GuiGameMenu.GuiButtons
                ' Re-enabled on every pass, because gamegoal disables these buttons and
                ' ShowHallOfFame hides all GUIs.
                ZsB.Enabled = True : ZsB.Hovered = False : Invalidate(ZsB.Bounds)
            Next
            GuiGameMenu.Visible = True : GuiGameMenu.Enabled = True : Invalidate()

            'freeze loop
            ClickedZsButton = Nothing : ClickedKey = System.Windows.Forms.Keys.None
            Do While Not ClickedKey = Keys.Escape And ClickedZsButton Is Nothing : Application.DoEvents() : Loop

            If ClickedKey = Keys.Escape Or (Not ClickedZsButton Is Nothing AndAlso ClickedZsButton.Name = "gameexit") Then
                'Start to resume
                ReturnFromGame(Parent)

                Exit Do

            Else
                'GAME STARTED
                Select Case ClickedZsButton.Name

                    Case "gamestart"
                        ' A game name not listed here does nothing, and the menu simply reappears.
                        Select Case GameName
                            Case "findobject" : RunFindObject(GameStage)
                            Case "matchobject" : RunMatchObject(GameStage)
                            Case "catchnumbers" : RunCatchNumbers(GameStage)
                            Case "numbersquare" : RunNumberSquare(GameStage)
                        End Select

                    Case "gamegoal"
                        'Show lak lak on coffee
                        GuiGameMenu.Enabled = False
                        For Each Zb As ZsButton In GuiGameMenu.GuiButtons
                            Zb.Enabled = False : Zb.Hovered = False : Invalidate(Zb.Bounds)
                        Next

                        GuiGameInfo.ClearAdditions()
                        GuiGameInfo.AddText(TrText(ExplanationBase + 1), "Calibri", 32, Brushes.Black, _
                                            New Rectangle(270, 80, 0, 70))
                        GuiGameInfo.AddText(TrText(ExplanationBase + 2), "Calibri", 16, Brushes.Black, _
                                            New Rectangle(355, 265, 1300, 550), True, True)

                        GuiGameInfo.Enabled = True : GuiGameInfo.Visible = True : Invalidate(GuiGameInfo.Bounds)

                        ' Unlike the menu wait, any key, any button or a ClickedButton value
                        ' closes the info panel.
                        ClickedZsButton = Nothing : ClickedKey = System.Windows.Forms.Keys.None : ClickedButton = ""
                        Do While ClickedKey = System.Windows.Forms.Keys.None And ClickedZsButton Is Nothing And ClickedButton = ""
                            Application.DoEvents()
                        Loop
                        GuiGameInfo.Enabled = False : GuiGameInfo.Visible = False : Invalidate()

                        'This messes things up so little
                        Cursor.Position = New Point(Cursor.Position.X + 1, Cursor.Position.Y + 1)
                        Cursor.Position = New Point(Cursor.Position.X - 1, Cursor.Position.Y - 1)

                    Case "gamechampions"
                        ShowHallOfFame(GameStage)
                End Select
            End If

        Loop

    End Sub

    ''' <summary>
    ''' Hides all GUIs, repaints and waits for any key or click, then returns True. RunGame's loop
    ''' then shows the game menu again.
    ''' </summary>
    Private Function ShowHallOfFame(ByVal Stg As String)

        HideGuis()
        Invalidate()

        ClickedZsButton = Nothing : ClickedKey = System.Windows.Forms.Keys.None : ClickedButton = ""
        Do While ClickedKey = System.Windows.Forms.Keys.None And ClickedZsButton Is Nothing And ClickedButton = ""
            Application.DoEvents()
        Loop

        Return True
    End Function

#End Region

End Class
