Imports System.Windows.Forms
Imports SELLEDOR.GlobalDeclerations

''' <summary>
''' The four games, each started from its stage centre's game menu and played through its own loop
''' as the mouse would pick: a right pick scores, a wrong one costs a life, the last life ends the
''' game, and the result screen's total adds its boards up.
''' </summary>
Public Class GameTests
    Inherits OnTestThread

    Private Shared Function Picks() As Integer
        Return GameStat.OverallProgress + GameStat.Failures
    End Function

    ''' <summary>
    ''' A shown cell that holds the game's target, or one that holds another value.
    ''' </summary>
    Private Shared Function Pick(ByVal Buttons() As SELLEDOR.ZsButton, ByVal Right As Boolean) As SELLEDOR.ZsButton
        Dim Cells As Integer() = Field("GameCells"), Target As Integer = Field("GameTarget")
        Return Buttons.Skip(1).First(Function(B) B.Visible AndAlso (Cells(CInt(New String(B.Name.Where(AddressOf Char.IsDigit).ToArray()))) = Target) = Right)
    End Function

    Private Shared Sub Play(ByVal User As String, ByVal Stage As String, ByVal Moves As IEnumerable(Of (Ready As Func(Of Boolean), Act As Action)))
        Boot()
        AppFormTests.NewAccount(User)
        Dim Steps As New List(Of (Ready As Func(Of Boolean), Act As Action)) From {
            (Function() GuiLogin.Visible, Sub() LogIn(User, "parola")),
            (Function() GuiMenu.Visible, Sub() Invoke("StartGame", Stage)),
            (Function() GuiGameMenu.Enabled, Sub() Click("gamestart"))}
        Steps.AddRange(Moves)
        Steps.Add((Function() GuiGameScore.Enabled, Sub()
                                                         Dim Values As Long() = Flippers.Select(Function(F) CLng(F.ValueToPrint.Replace(".", ""))).ToArray()
                                                         Assert.Equal(GameStat.Score, Values(0))
                                                         Assert.Equal(0L, Values(4))
                                                         Assert.Equal(Values.Take(7).Sum(), Values(7))
                                                         ' The lives board shows "0"; a new value flips its last character too.
                                                         Flippers(4).Print("7")
                                                         Assert.Equal("7", GetType(SELLEDOR.FlipChar).GetField("CurrentValue", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Flippers(4).FlipChars.Last()))
                                                         App.ClickedKey = Keys.Enter
                                                     End Sub))
        Steps.Add((Function() GuiGameMenu.Enabled, Sub() App.ClickedKey = Keys.Escape))
        Steps.Add((Function() GuiStages.Visible, Sub() App.ClickedKey = Keys.Escape))
        Run(Steps.ToArray())
        Assert.True(GuiMenu.Visible)
    End Sub

    ''' <summary>
    ''' Rights first, then wrongs until the lives run out; the first wrong one is checked to cost
    ''' exactly one life.
    ''' </summary>
    Private Shared Function RightsThenWrongs(ByVal Buttons() As SELLEDOR.ZsButton, ByVal Rights As Integer, ByVal Wrongs As Integer) As IEnumerable(Of (Ready As Func(Of Boolean), Act As Action))
        Dim Lives As Integer = 0
        Return Enumerable.Range(0, Rights + Wrongs).Select(Function(k) (CType(Function() Picks() = k AndAlso GameStat.Visible, Func(Of Boolean)),
            CType(Sub()
                      If k = 1 Then Assert.True(GameStat.Score > 0)
                      If k = Rights Then Lives = GameStat.Lives
                      If k = Rights + 1 Then
                          Assert.Equal(Lives - 1, GameStat.Lives)
                          Assert.Equal(1, GameStat.LostLives)
                      End If
                      Click(Pick(Buttons, k < Rights))
                  End Sub, Action)))
    End Function

    <Fact>
    Public Sub FindObjectsReachesTheStarLevelAndSendsItsStars()
        ' Levels 1 to 4 need 1 + 4 + 9 + 16 right picks; the last stage centre of the seven starts
        ' with three lives, and each finished level gives one more.
        Play("bul1", "07", RightsThenWrongs(BtnFindObjects, 30, 7))
        Assert.Equal(5, CInt(GameStat.Level))
        Assert.Equal("COMPLETED", AppFormTests.StageStates("bul1")("07"))
    End Sub

    <Fact>
    Public Sub NumberSquareIsPickedFromTheSmallestUp()
        Play("kare1", "21", RightsThenWrongs(BtnFindObjects, 2, 3))
        Assert.NotEqual("COMPLETED", AppFormTests.StageStates("kare1")("21"))
    End Sub

    <Fact>
    Public Sub CatchNumbersTakesTheSmallestFloatingNumber()
        Play("yakala1", "14", RightsThenWrongs(BtnFlyingObjects, 2, 3))
    End Sub

    <Fact>
    Public Sub MatchObjectsCostsALifeOnlyForACardOpenedBefore()
        ' Level 1 is one pair; on level 2 two cards of different objects are opened once for
        ' free, then again for a life each time, four lives in all.
        Dim C As SELLEDOR.ZsButton = Nothing, D As SELLEDOR.ZsButton = Nothing
        Dim Closed = Function() Not C.IsFlipped AndAlso Not D.IsFlipped
        Dim Moves As New List(Of (Ready As Func(Of Boolean), Act As Action)) From {
            (Function() GuiMatchObjectsGame.Enabled, Sub() Click(BtnMatchObjects(1))),
            (Function() BtnMatchObjects(1).IsFlipped, Sub() Click(BtnMatchObjects(2))),
            (Function() GameStat.Level = 2, Sub()
                                                 Dim Cells As Integer() = Field("GameCells")
                                                 Assert.True(GameStat.Score > 0)
                                                 C = BtnMatchObjects(1)
                                                 D = BtnMatchObjects.Skip(2).First(Function(B) B.Visible AndAlso Cells(CInt(Mid(B.Name, 12))) <> Cells(1))
                                                 Click(C)
                                             End Sub),
            (Function() C.IsFlipped, Sub() Click(D))}
        For Round As Integer = 0 To 3
            Dim Lost As Integer = Round
            Moves.Add((Function() C.IsFlagged AndAlso D.IsFlagged AndAlso Closed() AndAlso GameStat.Failures = Lost, Sub() Click(C)))
            Moves.Add((Function() C.IsFlipped, Sub() Click(D)))
        Next
        Play("esle1", "28", Moves)
        Assert.Equal(4, GameStat.Failures)
    End Sub

End Class
