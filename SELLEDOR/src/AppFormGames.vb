Partial Public Class AppForm
    Inherits Form

    ''' <summary>
    ''' What each cell of the running game holds: an object id (find, match) or a number (number
    ''' square, catch numbers); -1 is an empty cell. GameTarget is the object or number to pick.
    ''' </summary>
    Private GameCells(100) As Integer
    Private GameTarget As Integer = -1

#Region "Find objects"
    ''' <summary>
    ''' Level L plays on the spiral's first Max(2, L)² cells and needs L² right picks; every right
    ''' pick deals the board again.
    ''' </summary>
    Private Sub RunFindObject(ByVal GameStage As String)
        Dim Level As Integer, Shown As Date, Pick As ZsButton
        OpenGame(GuiFindObjectsGame, 385, GameStage)
        For Level = 1 To 10
            Dim Side As Integer = Math.Max(2, Level)
            GameStat.SetLevel(Level) : GameStat.InitLevelProgress(New Point(1580, 270), Level * Level)
            Do While GameStat.LevelProgress < Level * Level AndAlso GameStat.Lives > 0
                ' The cells get different objects, one of them the target shown at the left.
                Dim Dealt As List(Of Integer) = Enumerable.Range(0, 500).OrderBy(Function(o) AppRnd.Next()).Take(Side * Side).ToList()
                LayGameCells(BtnFindObjects, Dealt, False)
                GameTarget = Dealt(AppRnd.Next(Dealt.Count))
                ShowGameCell(BtnFindObjects(0), GameTarget, "")
                BtnFindObjects(0).Enabled = False
                Shown = Now
                Do
                    Pick = WaitGamePick(GuiFindObjectsGame, GuiFindObjectHelp, "", TrText(363))
                    If Pick Is Nothing Then Exit For
                    If GameCells(Array.IndexOf(BtnFindObjects, Pick)) = GameTarget Then
                        GameRight(Shown, Level)
                        Exit Do
                    End If
                    GameWrong(Level)
                Loop While GameStat.Lives > 0
            Loop
            If GameStat.Lives = 0 Then Exit For
            If Level < 10 Then GameStat.AddLive()
        Next
        CloseGame(GuiFindObjectsGame, GameStage, Level > 10)
    End Sub
#End Region

#Region "Match objects"
    ''' <summary>
    ''' Level L lays L(L+1) cards on the spiral (100 at level 10), each object on two of them. A
    ''' pair found goes away and scores; a miss whose second card was opened before costs a life.
    ''' </summary>
    Private Sub RunMatchObject(ByVal GameStage As String)
        Dim Level As Integer, Opened As Date, Pick As ZsButton, First As ZsButton
        OpenGame(GuiMatchObjectsGame, 215, GameStage)
        For Level = 1 To 10
            Dim Cards As Integer = If(Level < 10, Level * (Level + 1), 100)
            GameStat.SetLevel(Level) : GameStat.InitLevelProgress(New Point(1580, 270), Cards / 2)
            Dim Pairs As List(Of Integer) = Enumerable.Range(0, 500).OrderBy(Function(o) AppRnd.Next()).Take(Cards / 2).ToList()
            Dim Dealt As List(Of Integer) = Pairs.Concat(Pairs).OrderBy(Function(o) AppRnd.Next()).ToList()
            For Cell As Integer = 1 To 100
                BtnMatchObjects(Cell).IsFlipped = False : BtnMatchObjects(Cell).IsFlagged = False
            Next
            LayGameCells(BtnMatchObjects, Dealt, False)
            First = Nothing
            Do While GameStat.LevelProgress < Cards / 2 AndAlso GameStat.Lives > 0
                Pick = WaitGamePick(GuiMatchObjectsGame, GuiMatchObjectHelp, "", TrText(370))
                If Pick Is Nothing Then Exit For
                If Pick.IsFlipped Then Continue Do
                Dim WasOpened As Boolean = Pick.IsFlagged
                PaintSound = "flip02"
                Pick.Flip()
                If First Is Nothing Then
                    First = Pick : Opened = Now
                ElseIf GameCells(Array.IndexOf(BtnMatchObjects, Pick)) = GameCells(Array.IndexOf(BtnMatchObjects, First)) Then
                    GameRight(Opened, Level)
                    First.Visible = False : Pick.Visible = False
                    Invalidate(First.Bounds) : Invalidate(Pick.Bounds)
                    First = Nothing
                Else
                    If WasOpened Then GameWrong(Level)
                    GameSleep(600)
                    ' Both cards go back flagged: each has now been opened once.
                    First.IsFlagged = True : Pick.IsFlagged = True
                    First.Flip() : Pick.Flip()
                    First = Nothing
                End If
            Loop
            If GameStat.Lives = 0 Then Exit For
            If Level < 10 Then GameStat.AddLive()
        Next
        CloseGame(GuiMatchObjectsGame, GameStage, Level > 10)
    End Sub
#End Region

#Region "Catch numbers"
    ''' <summary>
    ''' Level L sends L + 4 numbers floating over the play area, faster as L grows; the smallest
    ''' one left, shown at the left, is the one to catch.
    ''' </summary>
    Private Sub RunCatchNumbers(ByVal GameStage As String)
        Dim Level As Integer, Moved As Date = Now
        Dim Area As New Rectangle(220 * AppScale.Width, 40 * AppScale.Height, 1000 * AppScale.Width, 1000 * AppScale.Height)
        Dim Float As Action = Sub()
                                  If (Now - Moved).TotalMilliseconds < 30 Then Return
                                  Moved = Now
                                  For Each Ball As ZsButton In BtnFlyingObjects.Skip(1).Where(Function(B) B.Visible)
                                      Dim D As Point = Ball.FloatingDirection
                                      If Ball.Bounds.X + D.X * AppScale.Width < Area.X Or Ball.Bounds.Right + D.X * AppScale.Width > Area.Right Then D.X = -D.X
                                      If Ball.Bounds.Y + D.Y * AppScale.Height < Area.Y Or Ball.Bounds.Bottom + D.Y * AppScale.Height > Area.Bottom Then D.Y = -D.Y
                                      Ball.FloatingDirection = D
                                      Ball.MoveSprite(D, True)
                                  Next
                              End Sub
        OpenGame(GuiCatchNumbersGame, 95, GameStage)
        For Level = 1 To 10
            GameStat.SetLevel(Level) : GameStat.InitLevelProgress(New Point(1580, 270), Level + 4)
            Dim Dealt As List(Of Integer) = Enumerable.Range(1, 99).OrderBy(Function(o) AppRnd.Next()).Take(Level + 4).ToList()
            For Cell As Integer = 1 To 100
                GameCells(Cell) = If(Cell <= Dealt.Count, Dealt(Cell - 1), -1)
                ShowGameCell(BtnFlyingObjects(Cell), -1, If(GameCells(Cell) < 0, "", GameCells(Cell).ToString()))
                If GameCells(Cell) < 0 Then Continue For
                ' A new number is placed where it overlaps none placed before, if ten tries allow.
                For Attempt As Integer = 1 To 10
                    BtnFlyingObjects(Cell).MoveSprite(New Point(220 + AppRnd.Next(900), 40 + AppRnd.Next(900)))
                    Dim Here As ZsButton = BtnFlyingObjects(Cell)
                    If BtnFlyingObjects.Skip(1).Take(Cell - 1).All(Function(B) Not B.Visible OrElse Here.Intersects(B)) Then Exit For
                Next
                BtnFlyingObjects(Cell).FloatingDirection = New Point((Level + 1) * If(AppRnd.Next(2) = 0, -1, 1), (Level + 1) * If(AppRnd.Next(2) = 0, -1, 1))
            Next
            Dim ShowTarget As Action = Sub()
                                           ShowGameCell(BtnFlyingObjects(0), -1, GameTarget.ToString())
                                           BtnFlyingObjects(0).MoveSprite(New Point(40, 490)) : BtnFlyingObjects(0).Enabled = False
                                       End Sub
            If Not PickSmallest(BtnFlyingObjects, GuiCatchNumbersGame, GuiCatchNumbersHelp, "", TrText(374), Level + 4, Level, Float, ShowTarget) Then Exit For
            If GameStat.Lives = 0 Then Exit For
            If Level < 10 Then GameStat.AddLive()
        Next
        CloseGame(GuiCatchNumbersGame, GameStage, Level > 10)
    End Sub
#End Region

#Region "Number square"
    ''' <summary>
    ''' Level L fills the spiral's first Min(10, L + 1)² cells with different numbers, to be picked
    ''' from the smallest up.
    ''' </summary>
    Private Sub RunNumberSquare(ByVal GameStage As String)
        Dim Level As Integer
        OpenGame(GuiNumberSquareGame, 484, GameStage)
        BtnFindObjects(0).Visible = False
        For Level = 1 To 10
            Dim Count As Integer = Math.Min(10, Level + 1) ^ 2
            GameStat.SetLevel(Level) : GameStat.InitLevelProgress(New Point(1580, 270), Count)
            Dim Dealt As List(Of Integer) = Enumerable.Range(1, Count * 3).OrderBy(Function(o) AppRnd.Next()).Take(Count).ToList()
            LayGameCells(BtnFindObjects, Dealt, True)
            If Not PickSmallest(BtnFindObjects, GuiNumberSquareGame, GuiGameInfo, TrText(376), TrText(377), Count, Level) Then Exit For
            If GameStat.Lives = 0 Then Exit For
            If Level < 10 Then GameStat.AddLive()
        Next
        CloseGame(GuiNumberSquareGame, GameStage, Level > 10)
    End Sub
#End Region

#Region "Shared game steps"
    ''' <summary>
    ''' Puts up the game screen and its boards. Stage centres come in sevens, and each later one in
    ''' its seven starts with one life less: nine lives at the first, three at the last.
    ''' </summary>
    Private Sub OpenGame(ByVal GameGui As Gui, ByVal OverallCount As Long, ByVal GameStage As String)
        GuiGameMenu.Visible = False : GuiGameMenu.Enabled = False
        For Each Key As ZsButton In {BtnHelpKey, BtnExitKey, BtnComboKey}
            Key.Visible = True : Key.Enabled = True : Key.Hovered = False
        Next
        GameCells = Enumerable.Repeat(-1, 101).ToArray()
        With GameStat
            .InitLevel(New Point(1240, 20))
            .InitFailure(New Point(1580, 20))
            .InitOverall(New Point(1580, 170), New Point(1240, 250), OverallCount)
            .InitLevelProgress(New Point(1580, 270), 1)
            .InitLives(New Point(1270, 350), 9 - (CInt(GameStage) - 1) Mod 7)
            .InitScore(New Point(1250, 410))
            .InitMaxScore(New Point(1230, 545)) : .InitAvgScore(New Point(1455, 545)) : .InitLastScore(New Point(1680, 545))
            .InitTimer(New Point(1340, 630))
            .InitMaxTimer(New Point(1230, 765)) : .InitMinTimer(New Point(1400, 765))
            .InitAvgTimer(New Point(1570, 765)) : .InitLstTimer(New Point(1740, 765))
            .InitCombo(New Point(1265, 850))
            If FixedComboTimeout > 0 Then .ComboTimeOut = FixedComboTimeout
            .InitFailCombo(New Point(1230, 965)) : .InitMaxCombo(New Point(1400, 965))
            .InitLastCombo(New Point(1570, 965)) : .InitCurrentCombo(New Point(1740, 965))
        End With
        ShowGameBoards(True)
        GameGui.Visible = True : GameGui.Enabled = True
        Invalidate()
        ClickedZsButton = Nothing : ClickedKey = Keys.None
        GameStat.StartTimer()
    End Sub

    Private Sub ShowGameBoards(ByVal Shown As Boolean)
        With GameStat
            .Visible = Shown : .LevelVisible = Shown : .FailureVisible = Shown : .SuccessboardVisible = Shown
            .OverallProgressVisible = Shown : .LevelProgressVisible = Shown : .LivesVisible = Shown
            .ScoreVisible = Shown : .ScoreMaxVisible = Shown : .ScoreAvgVisible = Shown : .ScoreLastVisible = Shown
            .TimerVisible = Shown : .TimerMaxVisible = Shown : .TimerMinVisible = Shown : .TimerAvgVisible = Shown : .TimerLastVisible = Shown
            .ComboVisible = Shown : .ComboFailVisible = Shown : .ComboMaxVisible = Shown : .ComboLastVisible = Shown : .ComboCountVisible = Shown
        End With
    End Sub

    ''' <summary>
    ''' Lays the dealt objects (or numbers, AsNumbers) on the board's first cells in their order;
    ''' the other cells are empty (-1) and hidden.
    ''' </summary>
    Private Sub LayGameCells(ByVal Board() As ZsButton, ByVal Dealt As List(Of Integer), ByVal AsNumbers As Boolean)
        For Cell As Integer = 1 To 100
            GameCells(Cell) = If(Cell <= Dealt.Count, Dealt(Cell - 1), -1)
            ShowGameCell(Board(Cell), If(AsNumbers, -1, GameCells(Cell)), If(AsNumbers And GameCells(Cell) >= 0, GameCells(Cell).ToString(), ""))
        Next
    End Sub

    ''' <summary>
    ''' Draws a cell with its object (-1 for none) or text; a cell with neither is hidden.
    ''' </summary>
    Private Sub ShowGameCell(ByVal Cell As ZsButton, ByVal ObjectID As Integer, ByVal Text As String)
        Cell.DrawSprite(Text, "Impact", 28, New SolidBrush(Color.Black), ObjectID, New Size(80, 80))
        Cell.Visible = ObjectID >= 0 Or Text <> "" : Cell.Enabled = Cell.Visible : Cell.Hovered = False
        Invalidate(Cell.Bounds)
    End Sub

    ''' <summary>
    ''' Waits for a pick on the game screen; Nothing when the player leaves with Esc. A pick made
    ''' while a card turns counts once the turn is over. F1 shows the help while the clock stands,
    ''' F5 (match objects only) banks the running combo. Mover, when given, runs on every pass.
    ''' </summary>
    Private Function WaitGamePick(ByVal GameGui As Gui, ByVal Help As Gui, ByVal HelpTitle As String, ByVal HelpText As String, Optional ByVal Mover As Action = Nothing) As ZsButton
        Do
            Application.DoEvents()
            If Mover IsNot Nothing Then Mover()
            Dim KeyName As String = If(ClickedZsButton Is Nothing, "", ClickedZsButton.Name)
            If ClickedKey = Keys.Escape Or KeyName = "exitkey" Then Return Nothing
            If ClickedKey = Keys.F1 Or KeyName = "helpkey" Then
                GameStat.PauseTimer()
                GameGui.Enabled = False
                ' The legends point at the boards; a goal panel covers them.
                GameStat.Visible = HelpTitle = ""
                Help.ClearAdditions()
                If HelpTitle <> "" Then Help.AddText(HelpTitle, "Calibri", 32, Brushes.Black, New Rectangle(270, 80, 0, 70))
                Help.AddText(HelpText, "Calibri", 16, Brushes.Black, If(HelpTitle <> "", New Rectangle(355, 265, 1300, 550), New Rectangle(240, 60, 960, 960)), True, True)
                Help.Visible = True : Help.Enabled = True : Invalidate()
                ClickedZsButton = Nothing : ClickedKey = Keys.None : ClickedButton = ""
                Do While ClickedKey = Keys.None And ClickedZsButton Is Nothing And ClickedButton = ""
                    Application.DoEvents()
                Loop
                Help.Visible = False : Help.Enabled = False
                GameStat.Visible = True
                GameGui.Enabled = True : Invalidate()
                GameStat.ResumeTimer()
                ClickedZsButton = Nothing : ClickedKey = Keys.None
            ElseIf GameGui.GuiButtons.Contains(BtnComboKey) And (ClickedKey = Keys.F5 Or KeyName = "combokey") Then
                GameStat.CollectCombo()
                ClickedZsButton = Nothing : ClickedKey = Keys.None
            End If
        Loop Until ClickedZsButton IsNot Nothing
        WaitGamePick = ClickedZsButton : ClickedZsButton = Nothing
    End Function

    ''' <summary>
    ''' Catch numbers and Number square: the numbers shown in Cells are picked from the smallest up
    ''' until Count are taken or the lives run out; a right pick takes its cell away. ShowTarget,
    ''' when given, runs as each new smallest becomes the target. False when the player leaves.
    ''' </summary>
    Private Function PickSmallest(ByVal Cells() As ZsButton, ByVal GameGui As Gui, ByVal Help As Gui, ByVal HelpTitle As String, ByVal HelpText As String,
                                  ByVal Count As Integer, ByVal Level As Integer, Optional ByVal Mover As Action = Nothing, Optional ByVal ShowTarget As Action = Nothing) As Boolean
        Dim Picked As Date = Now
        Do While GameStat.LevelProgress < Count AndAlso GameStat.Lives > 0
            GameTarget = GameCells.Where(Function(N) N > 0).Min()
            If ShowTarget IsNot Nothing Then ShowTarget()
            Dim Pick As ZsButton = WaitGamePick(GameGui, Help, HelpTitle, HelpText, Mover)
            If Pick Is Nothing Then Return False
            Dim Cell As Integer = Array.IndexOf(Cells, Pick)
            If GameCells(Cell) = GameTarget Then
                GameRight(Picked, Level) : Picked = Now
                GameCells(Cell) = -1 : Pick.Visible = False : Invalidate(Pick.Bounds)
            Else
                GameWrong(Level)
            End If
        Loop
        Return True
    End Function

    ''' <summary>
    ''' A right pick scores more the sooner it comes: 1,000 points per level at once, down to 10
    ''' per level after ten seconds.
    ''' </summary>
    Private Sub GameRight(ByVal Since As Date, ByVal Level As Integer)
        GameStat.AddScore(Math.Max(1, 100 - Int((Now - Since).TotalMilliseconds / 100)) * 10 * Level)
        PaintSound = "answerisright02"
        Invalidate()
    End Sub

    ''' <summary>
    ''' A wrong pick costs 100 points per level, never below zero, and a life.
    ''' </summary>
    Private Sub GameWrong(ByVal Level As Integer)
        GameStat.AddScore(-Math.Min(GameStat.Score, 100 * Level))
        PaintSound = "answeriswrong02"
        Invalidate()
    End Sub

    Private Sub GameSleep(ByVal Milliseconds As Long)
        Dim Started As Date = Now
        Do While (Now - Started).TotalMilliseconds < Milliseconds
            Application.DoEvents()
        Loop
    End Sub

    ''' <summary>
    ''' Ends a game: the result screen with its flip boards until a key or click, and the stars
    ''' for the stage when the level reached is MinGameLevelForStars or more, one more star for
    ''' each level above it, up to five.
    ''' </summary>
    Private Sub CloseGame(ByVal GameGui As Gui, ByVal GameStage As String, ByVal Completed As Boolean)
        GameStat.StopTimer()
        GameGui.Visible = False : GameGui.Enabled = False
        ShowGameBoards(False)
        Dim Reached As Integer = GameStat.Level
        If Reached >= MinGameLevelForStars Then
            Dim MyGSP As DataTable = Database.Retrieve(String.Format("dbo.SetUserStars N'{0}',N'{1}',N'{2}',{3}", SelledorUsr.Replace("'", "''"), SelledorPwd.Replace("'", "''"), GameStage.Replace("'", "''"), Math.Min(5, Reached - MinGameLevelForStars + 1)), Nothing)
            MyGSP.Dispose()
        End If

        With GameStat
            Dim Scores() As Long = {.Score,
                                    CLng(.OverallProgress * 10000 / Math.Max(1, .OverallProgress + .Failures)),
                                    If(.OverallProgress > 0, Math.Max(0, 10000 - .TimeAverage), 0),
                                    CLng(.OverallProgress * 60000000.0 / Math.Max(1000, .TotalTime)),
                                    .Lives * 10000, .ComboSuccessCount * 10000, If(Completed, 100000, 0), 0}
            Scores(7) = Scores.Sum()
            GuiGameScore.ClearAdditions()
            GuiGameScore.AddText(TrText(335), "Impact", 32, Brushes.White, New Rectangle(350, 220, 1025, 60))
            For i As Integer = 0 To 7
                GuiGameScore.AddText(String.Format(TrText(327 + i), If(i = 4, .Lives, .ComboSuccessCount)), "Impact", 24, Brushes.White,
                                     New Rectangle(350, Flippers(i).Bounds.Y / AppScale.Height, 480, 50), False, False, False, Graphic.TextScramble.Plain, True)
                Flippers(i).SetPrintValue(Scores(i).ToString("#,##0").Replace(",", "."))
                Flippers(i).Visible = True
            Next
            Dim Line = Function(Label As Integer, Value As Object) "  " & TrText(Label).PadRight(18) & Value.ToString() & vbCrLf
            GuiGameScore.AddText(TrText(336) & vbCrLf & Line(337, MinGameLevelForStars) & Line(338, Reached) &
                                 Line(339, TimeSpan.FromMilliseconds(.TotalTime).ToString("hh\:mm\:ss")) & Line(340, (.OverallProgress / .OverallCount).ToString("0%")) &
                                 TrText(341) & vbCrLf & Line(342, .OverallCount) & Line(343, .OverallProgress + .Failures) & Line(344, .Failures) &
                                 TrText(345) & vbCrLf & Line(346, .LivesGiven) & Line(347, .OwnedLives) & Line(348, .LostLives) & Line(349, .Lives) &
                                 TrText(350) & vbCrLf & Line(351, (.TimeBest / 1000).ToString("0.00")) & Line(352, (.TimeWorst / 1000).ToString("0.00")) & Line(353, (.TimeAverage / 1000).ToString("0.00")) &
                                 TrText(354) & vbCrLf & Line(351, .ScoreBest) & Line(352, .ScoreWorst) & Line(353, .ScoreAverage) &
                                 TrText(355) & vbCrLf & Line(356, .ComboSuccessCount) & Line(357, .ComboMaximumCount) & Line(358, .ComboMinimumCount) & Line(359, .ComboFailCount),
                                 "Courier New", 12, Brushes.White, New Rectangle(1420, 200, 480, 800), True)
        End With
        GuiGameScore.Visible = True : Invalidate()
        PrintFlippers(True)

        ClickedZsButton = Nothing : ClickedKey = Keys.None : ClickedButton = ""
        GuiGameScore.Enabled = True
        Do While ClickedKey = Keys.None And ClickedZsButton Is Nothing And ClickedButton = ""
            Application.DoEvents()
        Loop
        For Each Board As FlipBoard In Flippers
            Board.Visible = False
        Next
        GuiGameScore.Visible = False : GuiGameScore.Enabled = False
        Invalidate()
    End Sub
#End Region

End Class
