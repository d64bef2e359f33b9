' Cuts one sprite sheet into digit glyphs and panel backgrounds, then keeps a rendered bitmap and
' scaled bounds for each heads-up panel: level, score, timer, failures, overall and level
' progress, lives, combo, and the stat boards beside them. Startup_Initialise must run first,
' because most Init methods size their bounds from the sliced art. Callers place panels with the
' Init methods and feed play through AddScore, the timer calls and AddLive. Changes rebuild the
' affected bitmaps from fresh clones and invalidate the form region only while that panel's
' visible flag is on. Sound cues are queued by name in FxQueue, and each timer Tick redraws the
' clock and drains the combo bar.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text

Public Class ScoreBoardClass
    ''' <summary>
    ''' The glyph arrays share one index layout, set in Startup_Initialise: 0 to 9 are digits, 10
    ''' and 11 the LN_SemiColon pair, 12 and 13 the LN_Point pair, and 14 (LN_Null) a glyph drawn
    ''' wherever a digit is absent, such as leading positions or an idle clock. The three arrays
    ''' differ only in size: level glyphs are 130×150, score glyphs 42×50 and timer glyphs 60×70
    ''' design pixels.
    ''' </summary>
    Dim LevelNumbers(14) As Bitmap
    Dim ScoreNumbers(14) As Bitmap
    Dim TimerNumbers(14) As Bitmap
    Dim LevelBoard As Bitmap
    Dim ScoreBoard As Bitmap, BstScore As Bitmap, AvgScore As Bitmap, LstScore As Bitmap
    Dim FailBoard As Bitmap
    Dim TimerBoard As Bitmap, WstTime As Bitmap, BstTime As Bitmap, AvgTime As Bitmap, LstTime As Bitmap
    Dim SuccessBoard As Bitmap, PrgOverall As Bitmap, PrgOverallBar As Bitmap, PrgLevel As Bitmap, PrgLevelBar As Bitmap
    Dim PrgCombo As Bitmap, PrgComboBar As Bitmap, LiveEmpty As Bitmap, LiveFull As Bitmap
    ''' <summary>
    ''' Each LN_ pair holds two looks of the same mark. The timer switches between LN_SemiColon(0)
    ''' and (1) on every redraw. The score uses LN_Point(0) for separators inside the blank leading
    ''' part and LN_Point(1) once a real digit has appeared.
    ''' </summary>
    Dim LN_SemiColon(1) As Integer, LN_Point(1) As Integer, LN_Null As Integer = 14, OutVisible As Boolean = False
    ''' <summary>
    ''' Font sizes are multiplied by AppScale.Width, so text keeps its proportion to the scaled
    ''' boards. SubHoverFont and the green SubHoverBrush are used only for the current-combo board,
    ''' once a chain passes 5.
    ''' </summary>
    Dim SubFont As Font = New Font("Impact", 18 * AppScale.Width), SubHoverFont As Font = New Font("Impact", 28 * AppScale.Width, FontStyle.Bold)
    Dim SubBrush As SolidBrush = New SolidBrush(Color.FromArgb(230, 255, 255, 255)), SubHoverBrush As SolidBrush = New SolidBrush(Color.FromArgb(230, 0, 255, 0))
    ''' <summary>
    ''' Receives the cue names "siren", "heal", "comboin", "comboout", "combodown" and "combostart".
    ''' Within this class entries are only added, and only InitScore clears them, so they stay
    ''' queued until the reader removes them.
    ''' </summary>
    Public FxQueue As New Collections.ObjectModel.Collection(Of String)
    Public FxChannel As Byte = 35
    ''' <summary>
    ''' Each sprite is copied from the sheet into its own 32-bit ARGB bitmap. The bitmap's size is
    ''' the design size times AppScale, while the source rectangle is twice the design size, so at a
    ''' scale of 1 the art is drawn at half its sheet resolution. The function returns True whenever
    ''' it completes; a missing or unreadable sheet makes Bitmap.FromFile throw instead.
    ''' </summary>
    Function Startup_Initialise() As Boolean
        Dim Scoreboards As Bitmap = Bitmap.FromFile(GdiPath(AppRoot & "res\scoreboard.zsi"))
        ' These indices are assigned here rather than where they are declared, so they must be set
        ' before any glyph slot below is filled. LN_Null alone gets its value from its field
        ' initialiser.
        LN_SemiColon(0) = 10 : LN_SemiColon(1) = 11 : LN_Point(0) = 12 : LN_Point(1) = 13
        'create our level numbers
        For i = 0 To 9
            ' Level digit i is cut from a 260×300 cell at x = i × 260 on the top row, so digit 3
            ' spans 780 to 1040.
            LevelNumbers(i) = New Bitmap(130 * AppScale.Width, 150 * AppScale.Height, Imaging.PixelFormat.Format32bppArgb)
            G = Graphics.FromImage(LevelNumbers(i))
            G.DrawImage(Scoreboards, New Rectangle(0, 0, LevelNumbers(i).Width, LevelNumbers(i).Height), New Rectangle(i * 260, 0, 260, 300), GraphicsUnit.Pixel)
            G.Dispose()
        Next
        ' The extra level glyphs follow the ten digit cells, starting at 2600 = 10 × 260. There
        ' are four 80-wide marks at 2600, 2680, 2760 and 2840, then the LN_Null glyph at 2920 with
        ' the full digit width.
        LevelNumbers(LN_SemiColon(0)) = New Bitmap(40 * AppScale.Width, 150 * AppScale.Height, Imaging.PixelFormat.Format32bppArgb)
        G = Graphics.FromImage(LevelNumbers(LN_SemiColon(0)))
        G.DrawImage(Scoreboards, New Rectangle(0, 0, LevelNumbers(LN_SemiColon(0)).Width, LevelNumbers(LN_SemiColon(0)).Height), New Rectangle(2600, 0, 80, 300), GraphicsUnit.Pixel)
        G.Dispose()
        LevelNumbers(LN_SemiColon(1)) = New Bitmap(40 * AppScale.Width, 150 * AppScale.Height, Imaging.PixelFormat.Format32bppArgb)
        G = Graphics.FromImage(LevelNumbers(LN_SemiColon(1)))
        G.DrawImage(Scoreboards, New Rectangle(0, 0, LevelNumbers(LN_SemiColon(1)).Width, LevelNumbers(LN_SemiColon(1)).Height), New Rectangle(2680, 0, 80, 300), GraphicsUnit.Pixel)
        G.Dispose()
        LevelNumbers(LN_Point(0)) = New Bitmap(40 * AppScale.Width, 150 * AppScale.Height, Imaging.PixelFormat.Format32bppArgb)
        G = Graphics.FromImage(LevelNumbers(LN_Point(0)))
        G.DrawImage(Scoreboards, New Rectangle(0, 0, LevelNumbers(LN_Point(0)).Width, LevelNumbers(LN_Point(0)).Height), New Rectangle(2760, 0, 80, 300), GraphicsUnit.Pixel)
        G.Dispose()
        LevelNumbers(LN_Point(1)) = New Bitmap(40 * AppScale.Width, 150 * AppScale.Height, Imaging.PixelFormat.Format32bppArgb)
        G = Graphics.FromImage(LevelNumbers(LN_Point(1)))
        G.DrawImage(Scoreboards, New Rectangle(0, 0, LevelNumbers(LN_Point(1)).Width, LevelNumbers(LN_Point(1)).Height), New Rectangle(2840, 0, 80, 300), GraphicsUnit.Pixel)
        G.Dispose()
        LevelNumbers(LN_Null) = New Bitmap(130 * AppScale.Width, 150 * AppScale.Height, Imaging.PixelFormat.Format32bppArgb)
        G = Graphics.FromImage(LevelNumbers(LN_Null))
        G.DrawImage(Scoreboards, New Rectangle(0, 0, LevelNumbers(LN_Null).Width, LevelNumbers(LN_Null).Height), New Rectangle(2920, 0, 260, 300), GraphicsUnit.Pixel)
        G.Dispose()

        'create our score numbers
        For i = 0 To 9
            ' Score digits sit on the row at y = 1600, starting at x = 680 in 84-wide cells. Digit
            ' 9 starts at 680 + 9 × 84 = 1436 and ends at 1520, where the first score mark begins.
            ScoreNumbers(i) = New Bitmap(42 * AppScale.Width, 50 * AppScale.Height, Imaging.PixelFormat.Format32bppArgb)
            G = Graphics.FromImage(ScoreNumbers(i))
            G.DrawImage(Scoreboards, New Rectangle(0, 0, ScoreNumbers(i).Width, ScoreNumbers(i).Height), New Rectangle((680 + (i * 84)), 1600, 84, 100), GraphicsUnit.Pixel)
            G.Dispose()
        Next
        ' Score marks are 26 wide, at 1520, 1546, 1572 and 1598, and the 84-wide LN_Null cell
        ' follows at 1624.
        ScoreNumbers(LN_SemiColon(0)) = New Bitmap(13 * AppScale.Width, 50 * AppScale.Height, Imaging.PixelFormat.Format32bppArgb)
        G = Graphics.FromImage(ScoreNumbers(LN_SemiColon(0)))
        G.DrawImage(Scoreboards, New Rectangle(0, 0, ScoreNumbers(LN_SemiColon(0)).Width, ScoreNumbers(LN_SemiColon(0)).Height), New Rectangle(1520, 1600, 26, 100), GraphicsUnit.Pixel)
        G.Dispose()
        ScoreNumbers(LN_SemiColon(1)) = New Bitmap(13 * AppScale.Width, 50 * AppScale.Height, Imaging.PixelFormat.Format32bppArgb)
        G = Graphics.FromImage(ScoreNumbers(LN_SemiColon(1)))
        G.DrawImage(Scoreboards, New Rectangle(0, 0, ScoreNumbers(LN_SemiColon(1)).Width, ScoreNumbers(LN_SemiColon(1)).Height), New Rectangle(1546, 1600, 26, 100), GraphicsUnit.Pixel)
        G.Dispose()
        ScoreNumbers(LN_Point(0)) = New Bitmap(13 * AppScale.Width, 50 * AppScale.Height, Imaging.PixelFormat.Format32bppArgb)
        G = Graphics.FromImage(ScoreNumbers(LN_Point(0)))
        G.DrawImage(Scoreboards, New Rectangle(0, 0, ScoreNumbers(LN_Point(0)).Width, ScoreNumbers(LN_Point(0)).Height), New Rectangle(1572, 1600, 26, 100), GraphicsUnit.Pixel)
        G.Dispose()
        ScoreNumbers(LN_Point(1)) = New Bitmap(13 * AppScale.Width, 50 * AppScale.Height, Imaging.PixelFormat.Format32bppArgb)
        G = Graphics.FromImage(ScoreNumbers(LN_Point(1)))
        G.DrawImage(Scoreboards, New Rectangle(0, 0, ScoreNumbers(LN_Point(1)).Width, ScoreNumbers(LN_Point(1)).Height), New Rectangle(1598, 1600, 26, 100), GraphicsUnit.Pixel)
        G.Dispose()
        ScoreNumbers(LN_Null) = New Bitmap(42 * AppScale.Width, 50 * AppScale.Height, Imaging.PixelFormat.Format32bppArgb)
        G = Graphics.FromImage(ScoreNumbers(LN_Null))
        G.DrawImage(Scoreboards, New Rectangle(0, 0, ScoreNumbers(LN_Null).Width, ScoreNumbers(LN_Null).Height), New Rectangle(1624, 1600, 84, 100), GraphicsUnit.Pixel)
        G.Dispose()

        'create our timer numbers
        For i = 0 To 9
            ' Timer digits use 120×140 cells at y = 1700, starting at x = 680, so digit 9 ends at
            ' 1880, where the timer marks begin.
            TimerNumbers(i) = New Bitmap(60 * AppScale.Width, 70 * AppScale.Height, Imaging.PixelFormat.Format32bppArgb)
            G = Graphics.FromImage(TimerNumbers(i))
            G.DrawImage(Scoreboards, New Rectangle(0, 0, TimerNumbers(i).Width, TimerNumbers(i).Height), New Rectangle(680 + (i * 120), 1700, 120, 140), GraphicsUnit.Pixel)
            G.Dispose()
            ' DigitNumbers receives a Clone, which is a separate bitmap, so disposing either
            ' array's entry leaves the other intact.
            DigitNumbers(i) = TimerNumbers(i).Clone
        Next
        ' Timer marks are 40 wide, at 1880, 1920, 1960 and 2000, with the 120-wide LN_Null cell at
        ' 2040.
        TimerNumbers(LN_SemiColon(0)) = New Bitmap(20 * AppScale.Width, 70 * AppScale.Height, Imaging.PixelFormat.Format32bppArgb)
        G = Graphics.FromImage(TimerNumbers(LN_SemiColon(0)))
        G.DrawImage(Scoreboards, New Rectangle(0, 0, TimerNumbers(LN_SemiColon(0)).Width, TimerNumbers(LN_SemiColon(0)).Height), New Rectangle(1880, 1700, 40, 140), GraphicsUnit.Pixel)
        G.Dispose()
        DigitNumbers(LN_SemiColon(0)) = TimerNumbers(LN_SemiColon(0)).Clone
        TimerNumbers(LN_SemiColon(1)) = New Bitmap(20 * AppScale.Width, 70 * AppScale.Height, Imaging.PixelFormat.Format32bppArgb)
        G = Graphics.FromImage(TimerNumbers(LN_SemiColon(1)))
        G.DrawImage(Scoreboards, New Rectangle(0, 0, TimerNumbers(LN_SemiColon(1)).Width, TimerNumbers(LN_SemiColon(1)).Height), New Rectangle(1920, 1700, 40, 140), GraphicsUnit.Pixel)
        G.Dispose()
        DigitNumbers(LN_SemiColon(1)) = TimerNumbers(LN_SemiColon(1)).Clone
        TimerNumbers(LN_Point(0)) = New Bitmap(20 * AppScale.Width, 70 * AppScale.Height, Imaging.PixelFormat.Format32bppArgb)
        G = Graphics.FromImage(TimerNumbers(LN_Point(0)))
        G.DrawImage(Scoreboards, New Rectangle(0, 0, TimerNumbers(LN_Point(0)).Width, TimerNumbers(LN_Point(0)).Height), New Rectangle(1960, 1700, 40, 140), GraphicsUnit.Pixel)
        G.Dispose()
        DigitNumbers(LN_Point(0)) = TimerNumbers(LN_Point(0)).Clone
        TimerNumbers(LN_Point(1)) = New Bitmap(20 * AppScale.Width, 70 * AppScale.Height, Imaging.PixelFormat.Format32bppArgb)
        G = Graphics.FromImage(TimerNumbers(LN_Point(1)))
        G.DrawImage(Scoreboards, New Rectangle(0, 0, TimerNumbers(LN_Point(1)).Width, TimerNumbers(LN_Point(1)).Height), New Rectangle(2000, 1700, 40, 140), GraphicsUnit.Pixel)
        G.Dispose()
        DigitNumbers(LN_Point(1)) = TimerNumbers(LN_Point(1)).Clone
        TimerNumbers(LN_Null) = New Bitmap(60 * AppScale.Width, 70 * AppScale.Height, Imaging.PixelFormat.Format32bppArgb)
        G = Graphics.FromImage(TimerNumbers(LN_Null))
        G.DrawImage(Scoreboards, New Rectangle(0, 0, TimerNumbers(LN_Null).Width, TimerNumbers(LN_Null).Height), New Rectangle(2040, 1700, 120, 140), GraphicsUnit.Pixel)
        G.Dispose()
        DigitNumbers(LN_Null) = TimerNumbers(LN_Null).Clone

        'create our scoreboards
        LevelBoard = New Bitmap(340 * AppScale.Width, 220 * AppScale.Height, Imaging.PixelFormat.Format32bppArgb)
        G = Graphics.FromImage(LevelBoard)
        ' The boards follow the same halving rule: the 680×440 level art becomes 340×220 design
        ' pixels. The sizes produced here are what the Init methods copy into each panel's bounds.
        G.DrawImage(Scoreboards, New Rectangle(0, 0, LevelBoard.Width, LevelBoard.Height), New Rectangle(0, 300, 680, 440), GraphicsUnit.Pixel)
        G.Dispose()
        ScoreBoard = New Bitmap(660 * AppScale.Width, 140 * AppScale.Height, Imaging.PixelFormat.Format32bppArgb)
        G = Graphics.FromImage(ScoreBoard)
        G.DrawImage(Scoreboards, New Rectangle(0, 0, ScoreBoard.Width, ScoreBoard.Height), New Rectangle(680, 300, 1320, 280), GraphicsUnit.Pixel)
        G.Dispose()
        BstScore = New Bitmap(240 * AppScale.Width, 90 * AppScale.Height, Imaging.PixelFormat.Format32bppArgb)
        G = Graphics.FromImage(BstScore)
        G.DrawImage(Scoreboards, New Rectangle(0, 0, BstScore.Width, BstScore.Height), New Rectangle(680, 580, 480, 180), GraphicsUnit.Pixel)
        G.Dispose()
        AvgScore = New Bitmap(240 * AppScale.Width, 90 * AppScale.Height, Imaging.PixelFormat.Format32bppArgb)
        G = Graphics.FromImage(AvgScore)
        G.DrawImage(Scoreboards, New Rectangle(0, 0, AvgScore.Width, AvgScore.Height), New Rectangle(1160, 580, 480, 180), GraphicsUnit.Pixel)
        G.Dispose()
        LstScore = New Bitmap(240 * AppScale.Width, 90 * AppScale.Height, Imaging.PixelFormat.Format32bppArgb)
        G = Graphics.FromImage(LstScore)
        G.DrawImage(Scoreboards, New Rectangle(0, 0, LstScore.Width, LstScore.Height), New Rectangle(1640, 580, 480, 180), GraphicsUnit.Pixel)
        G.Dispose()
        FailBoard = New Bitmap(340 * AppScale.Width, 150 * AppScale.Height, Imaging.PixelFormat.Format32bppArgb)
        G = Graphics.FromImage(FailBoard)
        G.DrawImage(Scoreboards, New Rectangle(0, 0, FailBoard.Width, FailBoard.Height), New Rectangle(0, 740, 680, 300), GraphicsUnit.Pixel)
        G.Dispose()
        TimerBoard = New Bitmap(480 * AppScale.Width, 140 * AppScale.Height, Imaging.PixelFormat.Format32bppArgb)
        G = Graphics.FromImage(TimerBoard)
        G.DrawImage(Scoreboards, New Rectangle(0, 0, TimerBoard.Width, TimerBoard.Height), New Rectangle(680, 760, 960, 280), GraphicsUnit.Pixel)
        G.Dispose()
        WstTime = New Bitmap(180 * AppScale.Width, 90 * AppScale.Height, Imaging.PixelFormat.Format32bppArgb)
        G = Graphics.FromImage(WstTime)
        G.DrawImage(Scoreboards, New Rectangle(0, 0, WstTime.Width, WstTime.Height), New Rectangle(680, 1040, 360, 180), GraphicsUnit.Pixel)
        G.Dispose()
        BstTime = New Bitmap(180 * AppScale.Width, 90 * AppScale.Height, Imaging.PixelFormat.Format32bppArgb)
        G = Graphics.FromImage(BstTime)
        G.DrawImage(Scoreboards, New Rectangle(0, 0, BstTime.Width, BstTime.Height), New Rectangle(1040, 1040, 360, 180), GraphicsUnit.Pixel)
        G.Dispose()
        AvgTime = New Bitmap(180 * AppScale.Width, 90 * AppScale.Height, Imaging.PixelFormat.Format32bppArgb)
        G = Graphics.FromImage(AvgTime)
        G.DrawImage(Scoreboards, New Rectangle(0, 0, AvgTime.Width, AvgTime.Height), New Rectangle(1400, 1040, 360, 180), GraphicsUnit.Pixel)
        G.Dispose()
        LstTime = New Bitmap(180 * AppScale.Width, 90 * AppScale.Height, Imaging.PixelFormat.Format32bppArgb)
        G = Graphics.FromImage(LstTime)
        G.DrawImage(Scoreboards, New Rectangle(0, 0, LstTime.Width, LstTime.Height), New Rectangle(1760, 1040, 360, 180), GraphicsUnit.Pixel)
        G.Dispose()

        SuccessBoard = New Bitmap(340 * AppScale.Width, 100 * AppScale.Height, Imaging.PixelFormat.Format32bppArgb)
        G = Graphics.FromImage(SuccessBoard)
        G.DrawImage(Scoreboards, New Rectangle(0, 0, SuccessBoard.Width, SuccessBoard.Height), New Rectangle(0, 1040, 680, 200), GraphicsUnit.Pixel)
        G.Dispose()
        ' Life icons are 124-pixel squares halved to 62. Ten of them side by side make the
        ' 620-wide strip that InitLives reserves.
        LiveFull = New Bitmap(62 * AppScale.Width, 62 * AppScale.Height, Imaging.PixelFormat.Format32bppArgb)
        G = Graphics.FromImage(LiveFull)
        G.DrawImage(Scoreboards, New Rectangle(0, 0, LiveFull.Width, LiveFull.Height), New Rectangle(0, 1760, 124, 124), GraphicsUnit.Pixel)
        G.Dispose()
        LiveEmpty = New Bitmap(62 * AppScale.Width, 62 * AppScale.Height, Imaging.PixelFormat.Format32bppArgb)
        G = Graphics.FromImage(LiveEmpty)
        G.DrawImage(Scoreboards, New Rectangle(0, 0, LiveEmpty.Width, LiveEmpty.Height), New Rectangle(124, 1760, 124, 124), GraphicsUnit.Pixel)
        G.Dispose()
        PrgOverall = New Bitmap(340 * AppScale.Width, 80 * AppScale.Height, Imaging.PixelFormat.Format32bppArgb)
        G = Graphics.FromImage(PrgOverall)
        G.DrawImage(Scoreboards, New Rectangle(0, 0, PrgOverall.Width, PrgOverall.Height), New Rectangle(0, 1240, 680, 160), GraphicsUnit.Pixel)
        G.Dispose()
        ' The bar art starts 70 pixels into its board's area on the sheet, which is why SetOverall
        ' draws it 35 scaled pixels (half of 70) inside PrgOverall. The level bar follows the same
        ' rule at 70. The combo bar sits at 770 against its board at 680, an offset of 90, so it
        ' is drawn at 45.
        PrgOverallBar = New Bitmap(270 * AppScale.Width, 30 * AppScale.Height, Imaging.PixelFormat.Format32bppArgb)
        G = Graphics.FromImage(PrgOverallBar)
        G.DrawImage(Scoreboards, New Rectangle(0, 0, PrgOverallBar.Width, PrgOverallBar.Height), New Rectangle(70, 1400, 540, 60), GraphicsUnit.Pixel)
        G.Dispose()
        PrgLevel = New Bitmap(340 * AppScale.Width, 80 * AppScale.Height, Imaging.PixelFormat.Format32bppArgb)
        G = Graphics.FromImage(PrgLevel)
        G.DrawImage(Scoreboards, New Rectangle(0, 0, PrgLevel.Width, PrgLevel.Height), New Rectangle(0, 1500, 680, 160), GraphicsUnit.Pixel)
        G.Dispose()
        PrgLevelBar = New Bitmap(270 * AppScale.Width, 30 * AppScale.Height, Imaging.PixelFormat.Format32bppArgb)
        G = Graphics.FromImage(PrgLevelBar)
        G.DrawImage(Scoreboards, New Rectangle(0, 0, PrgLevelBar.Width, PrgLevelBar.Height), New Rectangle(70, 1660, 540, 60), GraphicsUnit.Pixel)
        G.Dispose()
        PrgCombo = New Bitmap(630 * AppScale.Width, 120 * AppScale.Height, Imaging.PixelFormat.Format32bppArgb)
        G = Graphics.FromImage(PrgCombo)
        G.DrawImage(Scoreboards, New Rectangle(0, 0, PrgCombo.Width, PrgCombo.Height), New Rectangle(680, 1220, 1260, 240), GraphicsUnit.Pixel)
        G.Dispose()
        PrgComboBar = New Bitmap(540 * AppScale.Width, 50 * AppScale.Height, Imaging.PixelFormat.Format32bppArgb)
        G = Graphics.FromImage(PrgComboBar)
        G.DrawImage(Scoreboards, New Rectangle(0, 0, PrgComboBar.Width, PrgComboBar.Height), New Rectangle(770, 1460, 1080, 100), GraphicsUnit.Pixel)
        G.Dispose()

        ' After this the sheet is gone, and all later drawing uses the copies made above.
        Scoreboards.Dispose()
        Return True
    End Function
#Region "properties"
    Public Property Visible() As Boolean
        Get
            Return OutVisible
        End Get
        Set(ByVal value As Boolean)
            OutVisible = value
        End Set
    End Property
#End Region

#Region "Level board"
    ''' <summary>
    ''' inPoint is in design units and is multiplied by AppScale, while the size comes from the
    ''' already scaled LevelBoard. Placing the board also resets it to show level 1.
    ''' </summary>
    Public Sub InitLevel(ByVal inPoint As Point)
        OutLevelBounds = New Rectangle(inPoint.X * AppScale.Width, inPoint.Y * AppScale.Height, LevelBoard.Width, LevelBoard.Height)
        SetLevel(1)
    End Sub
    ''' <summary>
    ''' Lvl is formatted with two digits. Level 7 becomes "07", which draws the LN_Null glyph and
    ''' then a 7; level 12 draws 1 and then 2. Only the first two characters of the text are drawn.
    ''' No return type is declared, so the True it returns is an Object.
    ''' </summary>
    Function SetLevel(ByVal Lvl As Byte)
        ' The previous image is disposed here, so a bitmap taken earlier from LevelImage must not
        ' be drawn after this call; read the property again. The same dispose-then-replace pattern
        ' holds for every panel image in this class.
        If OutLevelBoard IsNot Nothing Then OutLevelBoard.Dispose()
        OutLevelBoard = LevelBoard.Clone
        Dim tempNumber As String = Lvl.ToString("00")
        G = Graphics.FromImage(OutLevelBoard)
        If Mid(tempNumber, 1, 1) = "0" Then
            G.DrawImage(LevelNumbers(LN_Null), New Point(40 * AppScale.Width, 35 * AppScale.Height))
            G.DrawImage(LevelNumbers(Val(Mid(tempNumber, 2, 1))), New Point(170 * AppScale.Width, 35 * AppScale.Height))
        Else
            G.DrawImage(LevelNumbers(Val(Mid(tempNumber, 1, 1))), New Point(40 * AppScale.Width, 35 * AppScale.Height))
            G.DrawImage(LevelNumbers(Val(Mid(tempNumber, 2, 1))), New Point(170 * AppScale.Width, 35 * AppScale.Height))
        End If
        G.Dispose()
        OutLevel = Lvl
        ' The bitmap is rebuilt whether or not the board is visible. The flag only decides whether
        ' the form is asked to repaint the region.
        If LevelVisible Then AppForm.Invalidate(OutLevelBounds)
        Return True
    End Function
    Dim SBC_LevelBoardVisible As Boolean = False
    ''' <summary>
    ''' The setter only stores the flag and asks for no repaint. A board made visible therefore
    ''' shows its current bitmap only when its region is next repainted.
    ''' </summary>
    Public Property LevelVisible() As Boolean
        Get
            Return SBC_LevelBoardVisible
        End Get
        Set(ByVal value As Boolean)
            SBC_LevelBoardVisible = value
        End Set
    End Property
    Dim OutLevelBoard As Bitmap, OutLevelBounds As Rectangle
    ''' <summary>
    ''' SetCombo squares this value into the combo bonus. At level 0 the bonus is 0, and AddScore
    ''' treats a score of 0 as a miss.
    ''' </summary>
    Dim OutLevel As Byte = 0
    Public ReadOnly Property LevelBounds() As Rectangle
        Get
            Return OutLevelBounds
        End Get
    End Property
    Public ReadOnly Property LevelImage() As Bitmap
        Get
            Return OutLevelBoard
        End Get
    End Property
    Public ReadOnly Property Level() As Byte
        Get
            Return OutLevel
        End Get
    End Property
#End Region

#Region "Score board"
    ''' <summary>
    ''' Clears queued sounds and every score statistic and history, then draws a zero score. The
    ''' level, timer, lives and combo state are not touched; each has its own Init method.
    ''' </summary>
    Public Sub InitScore(ByVal inPoint As Point)
        OutScoreBounds = New Rectangle(inPoint.X * AppScale.Width, inPoint.Y * AppScale.Height, ScoreBoard.Width, ScoreBoard.Height)
        FxQueue.Clear()
        FxChannel = 35

        OutScore = 0 : OutMaxScore = 0 : OutAvgScore = 0 : OutLastScore = 0 : OutMinScore = 0 : ScoreAvgCounter = 0 : OutScoringHistory = "" : OutTimingHistory = ""
        OutRawScore = 0
        SetScore(OutScore)
    End Sub
    ''' <summary>
    ''' Only records where the best-score board goes. The image itself is built by SetScore, and
    ''' these bounds are used from its next run onward; the same holds for the average and last
    ''' boards.
    ''' </summary>
    Public Sub InitMaxScore(ByVal inPoint As Point)
        OutMaxScoreBounds = New Rectangle(inPoint.X * AppScale.Width, inPoint.Y * AppScale.Height, BstScore.Width, BstScore.Height)
    End Sub
    Public Sub InitAvgScore(ByVal inPoint As Point)
        OutAvgScoreBounds = New Rectangle(inPoint.X * AppScale.Width, inPoint.Y * AppScale.Height, AvgScore.Width, AvgScore.Height)
    End Sub
    Public Sub InitLastScore(ByVal inPoint As Point)
        OutLastScoreBounds = New Rectangle(inPoint.X * AppScale.Width, inPoint.Y * AppScale.Height, LstScore.Width, LstScore.Height)
    End Sub
    Function SetScore(ByVal Scr As Long)
        If OutScoreBoard IsNot Nothing Then OutScoreBoard.Dispose()
        OutScoreBoard = ScoreBoard.Clone
        Dim tempString As String = Scr.ToString("#,##0").Replace(",", ".")
        G = Graphics.FromImage(OutScoreBoard)
        If tempString.Length < 15 Then tempString = Mid("000.000.000.000", 1, 15 - tempString.Length) & tempString

        Dim FoundFirstNumeric As Boolean = False
        For i As Integer = 1 To 15
            If FoundFirstNumeric = False AndAlso i < 15 AndAlso InStr("123456789", Mid(tempString, i, 1)) = 0 Then
                Select Case i
                    ' Digits are 42 wide and marks 13 wide, so each group starts where the
                    ' previous mark ends. The first mark sits at 58 + 3 × 42 = 184 and the second
                    ' group at 184 + 13 = 197; the later groups and marks follow at 323, 336, 462
                    ' and 475.
                    Case 1, 2, 3 : G.DrawImage(ScoreNumbers(LN_Null), New Point(58 * AppScale.Width + ((i - 1) * 42 * AppScale.Width), 45 * AppScale.Height)) : Exit Select
                    Case 4 : G.DrawImage(ScoreNumbers(LN_Point(0)), New Point(184 * AppScale.Width, 45 * AppScale.Height)) : Exit Select
                    Case 5, 6, 7 : G.DrawImage(ScoreNumbers(LN_Null), New Point(197 * AppScale.Width + ((i - 5) * 42 * AppScale.Width), 45 * AppScale.Height)) : Exit Select
                    Case 8 : G.DrawImage(ScoreNumbers(LN_Point(0)), New Point(323 * AppScale.Width, 45 * AppScale.Height)) : Exit Select
                    Case 9, 10, 11 : G.DrawImage(ScoreNumbers(LN_Null), New Point(336 * AppScale.Width + ((i - 9) * 42 * AppScale.Width), 45 * AppScale.Height)) : Exit Select
                    Case 12 : G.DrawImage(ScoreNumbers(LN_Point(0)), New Point(462 * AppScale.Width, 45 * AppScale.Height)) : Exit Select
                    Case 13, 14 : G.DrawImage(ScoreNumbers(LN_Null), New Point(475 * AppScale.Width + ((i - 13) * 42 * AppScale.Width), 45 * AppScale.Height)) : Exit Select
                End Select
            Else
                FoundFirstNumeric = True
                Select Case i
                    Case 1, 2, 3 : G.DrawImage(ScoreNumbers(Val(Mid(tempString, i, 1))), New Point(58 * AppScale.Width + ((i - 1) * 42 * AppScale.Width), 45 * AppScale.Height)) : Exit Select
                    Case 4 : G.DrawImage(ScoreNumbers(LN_Point(1)), New Point(184 * AppScale.Width, 45 * AppScale.Height)) : Exit Select
                    Case 5, 6, 7 : G.DrawImage(ScoreNumbers(Val(Mid(tempString, i, 1))), New Point(197 * AppScale.Width + ((i - 5) * 42 * AppScale.Width), 45 * AppScale.Height)) : Exit Select
                    Case 8 : G.DrawImage(ScoreNumbers(LN_Point(1)), New Point(323 * AppScale.Width, 45 * AppScale.Height)) : Exit Select
                    Case 9, 10, 11 : G.DrawImage(ScoreNumbers(Val(Mid(tempString, i, 1))), New Point(336 * AppScale.Width + ((i - 9) * 42 * AppScale.Width), 45 * AppScale.Height)) : Exit Select
                    Case 12 : G.DrawImage(ScoreNumbers(LN_Point(1)), New Point(462 * AppScale.Width, 45 * AppScale.Height)) : Exit Select
                    Case 13, 14, 15 : G.DrawImage(ScoreNumbers(Val(Mid(tempString, i, 1))), New Point(475 * AppScale.Width + ((i - 13) * 42 * AppScale.Width), 45 * AppScale.Height)) : Exit Select
                End Select
            End If
        Next
        G.Dispose()
        OutScore = Scr
        If ScoreVisible Then AppForm.Invalidate(OutScoreBounds)

        ' The best, average and last boards are redrawn on every SetScore from their current
        ' fields, so AddScore must update those fields before calling it. Text is centred in a
        ' 200×50 area inset by 20: an 80-pixel-wide string at scale 1 starts at (200 − 80) / 2 +
        ' 20 = 80.
        If OutMaxScoreBoard IsNot Nothing Then OutMaxScoreBoard.Dispose()
        OutMaxScoreBoard = BstScore.Clone
        G = Graphics.FromImage(OutMaxScoreBoard)
        S = G.MeasureString(OutMaxScore.ToString("#,##0").Replace(",", "."), SubFont)
        G.DrawString(OutMaxScore.ToString("#,##0").Replace(",", "."), SubFont, SubBrush, New Point((((200 * AppScale.Width) - S.Width) / 2) + (20 * AppScale.Width), (((50 * AppScale.Height) - S.Height) / 2) + (20 * AppScale.Height)))
        G.Dispose()
        If ScoreMaxVisible Then AppForm.Invalidate(OutMaxScoreBounds)

        If OutAvgScoreBoard IsNot Nothing Then OutAvgScoreBoard.Dispose()
        OutAvgScoreBoard = AvgScore.Clone
        G = Graphics.FromImage(OutAvgScoreBoard)
        S = G.MeasureString(OutAvgScore.ToString("#,##0").Replace(",", "."), SubFont)
        G.DrawString(OutAvgScore.ToString("#,##0").Replace(",", "."), SubFont, SubBrush, New Point((((200 * AppScale.Width) - S.Width) / 2) + (20 * AppScale.Width), (((50 * AppScale.Height) - S.Height) / 2) + (20 * AppScale.Height)))
        G.Dispose()
        If ScoreAvgVisible Then AppForm.Invalidate(OutAvgScoreBounds)

        If OutLastScoreBoard IsNot Nothing Then OutLastScoreBoard.Dispose()
        OutLastScoreBoard = LstScore.Clone
        G = Graphics.FromImage(OutLastScoreBoard)
        S = G.MeasureString(OutLastScore.ToString("#,##0").Replace(",", "."), SubFont)
        G.DrawString(OutLastScore.ToString("#,##0").Replace(",", "."), SubFont, SubBrush, New Point((((200 * AppScale.Width) - S.Width) / 2) + (20 * AppScale.Width), (((50 * AppScale.Height) - S.Height) / 2) + (20 * AppScale.Height)))
        G.Dispose()
        If ScoreLastVisible Then AppForm.Invalidate(OutLastScoreBounds)
        Return True
    End Function
    ''' <summary>
    ''' A positive scr is a hit and updates timing, progress, histories and the combo chain. Zero or
    ''' a negative value is a miss: it adds a failure, takes a life and breaks the chain, while
    ''' still adding scr to the total. IsCombo marks the bonus call from SetCombo, which changes the
    ''' score but none of the per-hit counts. SirenSound matters only on the miss path.
    ''' </summary>
    Function AddScore(ByVal scr As Long, Optional ByVal IsCombo As Boolean = False, Optional ByVal SirenSound As Boolean = True) As Boolean
        ' Recorded for misses and bonuses too, so the last-score board can show 0, a negative
        ' value or a combo bonus.
        OutLastScore = scr

        If scr > 0 Then
            If IsCombo = False Then ScoreAvgCounter += 1
            ' This is the time since the previous hit, or since StartTimer or ResumeTimer last
            ' moved LastTimeValue. Bonus calls measure it but do not store it.
            Dim xtimer As TimeSpan = Now - LastTimeValue

            If IsCombo = False Then
                ' Zero means no value yet, so the first hit seeds both extremes. Scores of 300,
                ' 500 and 200 leave best 500 and worst 200.
                If OutMaxScore = 0 Then OutMaxScore = scr Else OutMaxScore = Math.Max(OutMaxScore, scr)
                ' Times use the same zero-means-empty rule, which keeps the longest and shortest
                ' gaps between hits.
                If OutMaxTime = 0 Then OutMaxTime = xtimer.TotalMilliseconds Else OutMaxTime = Math.Max(OutMaxTime, xtimer.TotalMilliseconds)
                If OutMinTime = 0 Then OutMinTime = xtimer.TotalMilliseconds Else OutMinTime = Math.Min(OutMinTime, xtimer.TotalMilliseconds)
                If OutMinScore = 0 Then OutMinScore = scr Else OutMinScore = Math.Min(OutMinScore, scr)
            End If
            If IsCombo = False Then OutLastTime = xtimer.TotalMilliseconds
            ' Adds one character per hit holding the interval in milliseconds, capped at 65535 so
            ' it fits one UTF-16 code unit. An interval of 1,250 ms is stored as ChrW(1250).
            If IsCombo = False Then OutTimingHistory &= ChrW(Math.Min(65535, xtimer.TotalMilliseconds))
            ' The average is the total time elapsed since the timer's start divided by the hit
            ' count, so time before the first hit counts too. For example, 30,000 ms and 12 hits
            ' give 2,500 ms.
            If IsCombo = False Then OutAvgTime = ((Now - TimerCounter).TotalMilliseconds) / ScoreAvgCounter
            If IsCombo = False Then LastTimeValue = Now

            ' Overall progress and raw score count only real hits. SetOverall and SetLevelProgress
            ' still run on bonuses, redrawing unchanged values.
            If IsCombo = False Then OutOverallProgress += 1
            If IsCombo = False Then OutRawScore += scr
            SetOverall()

            If IsCombo = False Then OutLevelCommitted += 1
            SetLevelProgress()

            ' Restarting LastComboClick here means the SetCombo call below sees almost no elapsed
            ' time, fills the bar and marks the chain active.
            If IsCombo = False Then LastComboClick = Now
            ' ComboActive is read before SetCombo runs, so the hit that starts a chain is not
            ' counted. Seven quick hits reach a count of 6, the first count above 5.
            If ComboActive Then CurrentComboCount += 1
            If IsCombo = False Then OutScoringHistory &= ChrW(Math.Min(scr, 65535))
            ' SetCombo picks up the restarted clock, and UpdateComboDetails redraws the counts,
            ' queuing "combostart" if this hit brought the chain to 6.
            SetCombo()
            UpdateComboDetails()
        Else
            ' On a miss, AddFailure and KillLive always run. Killcombo does nothing unless a chain
            ' is active and the combo bar is visible.
            AddFailure()
            KillLive(SirenSound)
            Killcombo()
        End If
        ' Raw score covers non-combo hits only; Math.Max keeps a run of misses alone from dividing
        ' by zero. 4,500 over 3 hits gives 1,500. It is set before SetScore draws its board.
        OutAvgScore = OutRawScore / Math.Max(1, ScoreAvgCounter)
        ' Score still holds the previous total here, so SetScore receives the old total plus scr,
        ' and a negative scr lowers it. DrawTimerSubs follows so the time boards reflect the new
        ' hit.
        SetScore(scr + Score)
        DrawTimerSubs()
        Return True
    End Function
    Dim OutScoreBounds As Rectangle, OutScoreBoard As Bitmap, OutMaxScoreBounds As Rectangle, OutMaxScoreBoard As Bitmap, OutLastScoreBounds As Rectangle, OutLastScoreBoard As Bitmap, OutAvgScoreBounds As Rectangle, OutAvgScoreBoard As Bitmap
    ''' <summary>
    ''' OutRawScore sums the non-bonus hits that ScoreAvgCounter counts, and the average score is
    ''' drawn from the two.
    ''' </summary>
    Dim OutScore As Long = 0, OutMaxScore As Long = 0, OutAvgScore As Long = 0, OutLastScore As Long = 0, OutMinScore As Long = 0, OutRawScore As Long = 0
    Dim ScoreAvgCounter As Long = 0, OutScoringHistory As String = "", OutTimingHistory As String = ""

#Region "Properties"
    Dim SBC_ScoreBoardVisible As Boolean = False
    Public Property ScoreVisible() As Boolean 'main score
        Get
            Return SBC_ScoreBoardVisible
        End Get
        Set(ByVal value As Boolean)
            SBC_ScoreBoardVisible = value
        End Set
    End Property
    Public ReadOnly Property ScoreWorst() As Long
        Get
            Return OutMinScore
        End Get
    End Property
    Dim SBC_ScoreBoardMaxVisible As Boolean = False
    Public Property ScoreMaxVisible() As Boolean 'max score
        Get
            Return SBC_ScoreBoardMaxVisible
        End Get
        Set(ByVal value As Boolean)
            SBC_ScoreBoardMaxVisible = value
        End Set
    End Property
    Dim SBC_ScoreBoardAvgVisible As Boolean = False
    Public Property ScoreAvgVisible() As Boolean 'score average
        Get
            Return SBC_ScoreBoardAvgVisible
        End Get
        Set(ByVal value As Boolean)
            SBC_ScoreBoardAvgVisible = value
        End Set
    End Property
    Dim SBC_ScoreBoardLastVisible As Boolean = False
    Public Property ScoreLastVisible() As Boolean
        Get
            Return SBC_ScoreBoardLastVisible
        End Get
        Set(ByVal value As Boolean)
            SBC_ScoreBoardLastVisible = value
        End Set
    End Property
    Public ReadOnly Property ScoreBounds() As Rectangle
        Get
            Return OutScoreBounds
        End Get
    End Property
    Public ReadOnly Property ScoreImage() As Bitmap
        Get
            Return OutScoreBoard
        End Get
    End Property
    Public ReadOnly Property ScoreMaxBounds() As Rectangle
        Get
            Return OutMaxScoreBounds
        End Get
    End Property
    Public ReadOnly Property ScoreAvgBounds() As Rectangle
        Get
            Return OutAvgScoreBounds
        End Get
    End Property
    Public ReadOnly Property ScoreLastBounds() As Rectangle
        Get
            Return OutLastScoreBounds
        End Get
    End Property
    Public ReadOnly Property ScoreMaxImage() As Bitmap
        Get
            Return OutMaxScoreBoard
        End Get
    End Property
    Public ReadOnly Property ScoreAvgImage() As Bitmap
        Get
            Return OutAvgScoreBoard
        End Get
    End Property
    Public ReadOnly Property ScoreLastImage() As Bitmap
        Get
            Return OutLastScoreBoard
        End Get
    End Property
    Public ReadOnly Property Score() As Long
        Get
            Return OutScore
        End Get
    End Property
    Public ReadOnly Property ScoreBest() As Long
        Get
            Return OutMaxScore
        End Get
    End Property
    Public ReadOnly Property ScoreAverage() As Long
        Get
            Return OutAvgScore
        End Get
    End Property
    ''' <summary>
    ''' Holds one character per non-bonus hit, each holding the interval before it in milliseconds,
    ''' capped at 65535.
    ''' </summary>
    Public ReadOnly Property TimingHistory() As String
        Get
            Return OutTimingHistory
        End Get
    End Property
    ''' <summary>
    ''' Holds one character per non-bonus hit, each holding that hit's score, capped at 65535.
    ''' </summary>
    Public ReadOnly Property ScoringHistory() As String
        Get
            Return OutScoringHistory
        End Get
    End Property
#End Region
#End Region
#Region "TimerBoard"
    ''' <summary>
    ''' Stops the clock, zeroes all time statistics and anchors TimerCounter at the current time.
    ''' LastTimeValue goes ten hours back, so a hit scored before StartTimer would log an interval
    ''' of about 36,000,000 ms. The direct DrawTimer and DrawTimerSubs calls draw the boards without
    ''' waiting for a tick.
    ''' </summary>
    Public Sub InitTimer(ByVal inPoint As Point)
        OutTimerBounds = New Rectangle(inPoint.X * AppScale.Width, inPoint.Y * AppScale.Height, TimerBoard.Width, TimerBoard.Height)
        BoardTimer.Enabled = False
        OutMaxTime = 0
        OutMinTime = 0
        OutLastTime = 0
        OutAvgTime = 0
        TimerCounter = Now
        OutTotalTime = 0
        LastTimerVisit = 0
        LastTimeValue = DateAdd(DateInterval.Hour, -10, Now)
        DrawTimer(Nothing, Nothing)
        DrawTimerSubs()
    End Sub
    ''' <summary>
    ''' The four time boards only record bounds here. Their images come from DrawTimerSubs, which
    ''' runs in InitTimer and after every AddScore.
    ''' </summary>
    Public Sub InitMaxTimer(ByVal inPoint As Point)
        OutTimerMaxBounds = New Rectangle(inPoint.X * AppScale.Width, inPoint.Y * AppScale.Height, WstTime.Width, WstTime.Height)
    End Sub
    Public Sub InitMinTimer(ByVal inPoint As Point)
        OutTimerMinBounds = New Rectangle(inPoint.X * AppScale.Width, inPoint.Y * AppScale.Height, BstTime.Width, BstTime.Height)
    End Sub
    Public Sub InitLstTimer(ByVal inPoint As Point)
        OutTimerLstBounds = New Rectangle(inPoint.X * AppScale.Width, inPoint.Y * AppScale.Height, LstTime.Width, LstTime.Height)
    End Sub
    Public Sub InitAvgTimer(ByVal inPoint As Point)
        OutTimerAvgBounds = New Rectangle(inPoint.X * AppScale.Width, inPoint.Y * AppScale.Height, AvgTime.Width, AvgTime.Height)
    End Sub
    ''' <summary>
    ''' Only its Tick is handled, by DrawTimer. No Interval is set here, so it ticks at the
    ''' control's default rate.
    ''' </summary>
    Private WithEvents BoardTimer As New Timer
    ''' <summary>
    ''' Both anchors move to the current time: TimerCounter for the clock and the average,
    ''' LastTimeValue for the first hit's interval.
    ''' </summary>
    Public Sub StartTimer()
        TimerCounter = Now
        LastTimeValue = Now
        BoardTimer.Enabled = True
    End Sub
    Dim PausedOn As Date = Now
    Public Sub PauseTimer()
        PausedOn = Now
        BoardTimer.Enabled = False
    End Sub
    ''' <summary>
    ''' Shifts every time anchor forward by the paused span, so the clock, the next hit's interval
    ''' and the combo countdown all leave out the pause. If the game is paused for 5 s at 40 s
    ''' elapsed, the clock resumes at 40 s.
    ''' </summary>
    Public Sub ResumeTimer()
        Dim inInterval As TimeSpan = Now - PausedOn
        TimerCounter += inInterval
        LastTimeValue += inInterval
        LastComboClick += inInterval
        BoardTimer.Enabled = True
    End Sub
    ''' <summary>
    ''' A timeout of 0 makes SetCombo close any active chain at once, paying its bonus if it had
    ''' more than 5 hits. The timeout stays 0 until InitCombo or ComboTimeOut sets it again.
    ''' TotalTime is captured before the timer is disabled.
    ''' </summary>
    Public Sub StopTimer()
        OutComboTimeout = 0 : SetCombo()
        OutTotalTime = (Now - TimerCounter).TotalMilliseconds
        BoardTimer.Enabled = False
    End Sub
    ''' <summary>
    ''' Runs on every tick but redraws only when the elapsed time enters a new half-second, so the
    ''' colons blink once per 500 ms. At 3,725,400 ms the half-second count is 7450. The parts are
    ''' hours 1, minutes 62 mod 60 = 2 and seconds 3725 mod 60 = 5, drawn as 01 02 05.
    ''' </summary>
    Private Sub DrawTimer(ByVal sender As Object, ByVal e As System.EventArgs) Handles BoardTimer.Tick
        Dim inInterval As TimeSpan = Now - TimerCounter
        ' Called on every tick before the redraw test. This is what lets the combo bar shrink and
        ' expire without any new hit.
        SetCombo()

        If Int(inInterval.TotalMilliseconds / 500) <> LastTimerVisit Or OutTimerBoard Is Nothing Then
            LastTimerVisit = Int(inInterval.TotalMilliseconds / 500)

            If OutTimerBoard IsNot Nothing Then OutTimerBoard.Dispose()
            OutTimerBoard = TimerBoard.Clone
            G = Graphics.FromImage(OutTimerBoard)
            Dim stringHour As String = (Int(inInterval.TotalMilliseconds / 3600000)).ToString("00"), stringMin As String = (Int(inInterval.TotalMilliseconds / 60000) Mod 60).ToString("00"), stringSec As String = (Int(inInterval.TotalMilliseconds / 1000) Mod 60).ToString("00")
            ' When called while the timer is disabled, as from InitTimer, every digit place shows
            ' LN_Null instead of the elapsed time.
            If BoardTimer.Enabled Then
                G.DrawImage(TimerNumbers(Val(Mid(stringHour, 1, 1))), New Point(40 * AppScale.Width, 35 * AppScale.Height))
                G.DrawImage(TimerNumbers(Val(Mid(stringHour, 2, 1))), New Point(100 * AppScale.Width, 35 * AppScale.Height))
                G.DrawImage(TimerNumbers(Val(Mid(stringMin, 1, 1))), New Point(180 * AppScale.Width, 35 * AppScale.Height))
                G.DrawImage(TimerNumbers(Val(Mid(stringMin, 2, 1))), New Point(240 * AppScale.Width, 35 * AppScale.Height))
                G.DrawImage(TimerNumbers(Val(Mid(stringSec, 1, 1))), New Point(320 * AppScale.Width, 35 * AppScale.Height))
                G.DrawImage(TimerNumbers(Val(Mid(stringSec, 2, 1))), New Point(380 * AppScale.Width, 35 * AppScale.Height))
            Else
                G.DrawImage(TimerNumbers(LN_Null), New Point(40 * AppScale.Width, 35 * AppScale.Height))
                G.DrawImage(TimerNumbers(LN_Null), New Point(100 * AppScale.Width, 35 * AppScale.Height))
                G.DrawImage(TimerNumbers(LN_Null), New Point(180 * AppScale.Width, 35 * AppScale.Height))
                G.DrawImage(TimerNumbers(LN_Null), New Point(240 * AppScale.Width, 35 * AppScale.Height))
                G.DrawImage(TimerNumbers(LN_Null), New Point(320 * AppScale.Width, 35 * AppScale.Height))
                G.DrawImage(TimerNumbers(LN_Null), New Point(380 * AppScale.Width, 35 * AppScale.Height))
            End If
            ' TimerColons flips after each redraw, alternating the two LN_SemiColon looks.
            If TimerColons = True Then
                G.DrawImage(TimerNumbers(LN_SemiColon(1)), New Point(160 * AppScale.Width, 35 * AppScale.Height))
                G.DrawImage(TimerNumbers(LN_SemiColon(1)), New Point(300 * AppScale.Width, 35 * AppScale.Height))
            Else
                G.DrawImage(TimerNumbers(LN_SemiColon(0)), New Point(160 * AppScale.Width, 35 * AppScale.Height))
                G.DrawImage(TimerNumbers(LN_SemiColon(0)), New Point(300 * AppScale.Width, 35 * AppScale.Height))
            End If
            TimerColons = Not (TimerColons)
            G.Dispose()
            If OutTimerVisible Then AppForm.Invalidate(TimerBounds)
        End If
    End Sub
    ''' <summary>
    ''' All four old images are disposed before any is rebuilt. Milliseconds are shown as seconds
    ''' with two decimals, so 2,500 becomes 2.50, centred in a 140×50 area inset by 20. The longest
    ''' interval is drawn on the WstTime art and the shortest on BstTime, matching TimeWorst and
    ''' TimeBest.
    ''' </summary>
    Private Sub DrawTimerSubs()
        If OutTimerMaxBoard IsNot Nothing Then OutTimerMaxBoard.Dispose()
        If OutTimerMinBoard IsNot Nothing Then OutTimerMinBoard.Dispose()
        If OutTimerAvgBoard IsNot Nothing Then OutTimerAvgBoard.Dispose()
        If OutTimerLstBoard IsNot Nothing Then OutTimerLstBoard.Dispose()

        OutTimerMaxBoard = WstTime.Clone
        G = Graphics.FromImage(OutTimerMaxBoard)
        S = G.MeasureString((OutMaxTime / 1000).ToString("#,##0.00"), SubFont)
        G.DrawString((OutMaxTime / 1000).ToString("#,##0.00"), SubFont, SubBrush, New Point((((140 * AppScale.Width) - S.Width) / 2) + (20 * AppScale.Width), (((50 * AppScale.Height) - S.Height) / 2) + (20 * AppScale.Height)))
        G.Dispose()
        If TimerMaxVisible Then AppForm.Invalidate(OutTimerMaxBounds)

        OutTimerMinBoard = BstTime.Clone
        G = Graphics.FromImage(OutTimerMinBoard)
        S = G.MeasureString((OutMinTime / 1000).ToString("#,##0.00"), SubFont)
        G.DrawString((OutMinTime / 1000).ToString("#,##0.00"), SubFont, SubBrush, New Point((((140 * AppScale.Width) - S.Width) / 2) + (20 * AppScale.Width), (((50 * AppScale.Height) - S.Height) / 2) + (20 * AppScale.Height)))
        G.Dispose()
        If TimerMinVisible Then AppForm.Invalidate(OutTimerMinBounds)

        OutTimerLstBoard = LstTime.Clone
        G = Graphics.FromImage(OutTimerLstBoard)
        S = G.MeasureString((OutLastTime / 1000).ToString("#,##0.00"), SubFont)
        G.DrawString((OutLastTime / 1000).ToString("#,##0.00"), SubFont, SubBrush, New Point((((140 * AppScale.Width) - S.Width) / 2) + (20 * AppScale.Width), (((50 * AppScale.Height) - S.Height) / 2) + (20 * AppScale.Height)))
        G.Dispose()
        If TimerLastVisible Then AppForm.Invalidate(OutTimerLstBounds)

        OutTimerAvgBoard = AvgTime.Clone
        G = Graphics.FromImage(OutTimerAvgBoard)
        S = G.MeasureString((OutAvgTime / 1000).ToString("#,##0.00"), SubFont)
        G.DrawString((OutAvgTime / 1000).ToString("#,##0.00"), SubFont, SubBrush, New Point((((140 * AppScale.Width) - S.Width) / 2) + (20 * AppScale.Width), (((50 * AppScale.Height) - S.Height) / 2) + (20 * AppScale.Height)))
        G.Dispose()
        If TimerAvgVisible Then AppForm.Invalidate(OutTimerAvgBounds)
    End Sub
    Dim SBC_TimerBoardVisible As Boolean = False
    Dim OutTimerBoard As Bitmap, OutTimerBounds As Rectangle
    Dim OutTimerMaxBoard As Bitmap, OutTimerMinBoard As Bitmap, OutTimerAvgBoard As Bitmap, OutTimerLstBoard As Bitmap
    Dim OutTimerMaxBounds As Rectangle, OutTimerMinBounds As Rectangle, OutTimerAvgBounds As Rectangle, OutTimerLstBounds As Rectangle
    Dim SBC_TimerBoardMaxVisible As Boolean = False
    Dim SBC_TimerBoardMinVisible As Boolean = False, SBC_TimerBoardAvgVisible As Boolean = False, SBC_TimerBoardLstVisible As Boolean = False
    ''' <summary>
    ''' Times are in milliseconds, and zero in OutMaxTime or OutMinTime means no hit yet.
    ''' TimerCounter is the start anchor for the clock and the average; LastTimeValue is the moment
    ''' of the previous hit.
    ''' </summary>
    Dim OutMaxTime As Long = 0, OutMinTime As Long = 0, OutLastTime As Long = 0, OutAvgTime As Long = 0, TimerCounter As Date = Now, TimerColons As Boolean = False, OutTotalTime As Long = 0
    ''' <summary>
    ''' LastTimerVisit holds the half-second count that DrawTimer last painted.
    ''' </summary>
    Dim OutTimerVisible As Boolean = False, LastTimerVisit As Long = 0, LastTimeValue As Date = Now

#Region "properties"
    ''' <summary>
    ''' Given a value only by StopTimer; InitTimer returns it to 0.
    ''' </summary>
    Public ReadOnly Property TotalTime() As Long
        Get
            Return OutTotalTime
        End Get
    End Property
    Public ReadOnly Property TimerBounds() As Rectangle
        Get
            Return OutTimerBounds
        End Get
    End Property
    Public ReadOnly Property TimerImage() As Bitmap
        Get
            Return OutTimerBoard
        End Get
    End Property
    Public Property TimerVisible() As Boolean
        Get
            Return OutTimerVisible
        End Get
        Set(ByVal value As Boolean)
            OutTimerVisible = value
        End Set
    End Property
    Public Property TimerMaxVisible() As Boolean
        Get
            Return SBC_TimerBoardMaxVisible
        End Get
        Set(ByVal value As Boolean)
            SBC_TimerBoardMaxVisible = value
        End Set
    End Property
    Public Property TimerMinVisible() As Boolean
        Get
            Return SBC_TimerBoardMinVisible
        End Get
        Set(ByVal value As Boolean)
            SBC_TimerBoardMinVisible = value
        End Set
    End Property
    Public Property TimerAvgVisible() As Boolean
        Get
            Return SBC_TimerBoardAvgVisible
        End Get
        Set(ByVal value As Boolean)
            SBC_TimerBoardAvgVisible = value
        End Set
    End Property
    Public Property TimerLastVisible() As Boolean
        Get
            Return SBC_TimerBoardLstVisible
        End Get
        Set(ByVal value As Boolean)
            SBC_TimerBoardLstVisible = value
        End Set
    End Property
    Public ReadOnly Property TimerMaxImage() As Bitmap
        Get
            Return OutTimerMaxBoard
        End Get
    End Property
    Public ReadOnly Property TimerMinImage() As Bitmap
        Get
            Return OutTimerMinBoard
        End Get
    End Property
    Public ReadOnly Property TimerLstImage() As Bitmap
        Get
            Return OutTimerLstBoard
        End Get
    End Property
    Public ReadOnly Property TimerAvgImage() As Bitmap
        Get
            Return OutTimerAvgBoard
        End Get
    End Property
    Public ReadOnly Property TimerMaxBounds() As Rectangle
        Get
            Return OutTimerMaxBounds
        End Get
    End Property
    Public ReadOnly Property TimerMinBounds() As Rectangle
        Get
            Return OutTimerMinBounds
        End Get
    End Property
    Public ReadOnly Property TimerLstBounds() As Rectangle
        Get
            Return OutTimerLstBounds
        End Get
    End Property
    Public ReadOnly Property TimerAvgBounds() As Rectangle
        Get
            Return OutTimerAvgBounds
        End Get
    End Property
    ''' <summary>
    ''' The shortest interval between hits in milliseconds, 0 until the first hit.
    ''' </summary>
    Public ReadOnly Property TimeBest() As Long
        Get
            Return OutMinTime
        End Get
    End Property
    Public ReadOnly Property TimeWorst() As Long
        Get
            Return OutMaxTime
        End Get
    End Property
    Public ReadOnly Property TimeAverage() As Long
        Get
            Return OutAvgTime
        End Get
    End Property
#End Region
#End Region

#Region "Failures"
    Public Sub InitFailure(ByVal inPoint As Point)
        OutFailureBounds = New Rectangle(inPoint.X * AppScale.Width, inPoint.Y * AppScale.Height, FailBoard.Width, FailBoard.Height)
        OutFailures = 0
        SetFailure()
    End Sub
    ''' <summary>
    ''' The count is right-aligned so its right edge sits at 270 scaled pixels, and centred
    ''' vertically in a 110-high band starting 20 down.
    ''' </summary>
    Private Sub SetFailure()
        If OutFailureBoard IsNot Nothing Then OutFailureBoard.Dispose()
        OutFailureBoard = FailBoard.Clone
        G = Graphics.FromImage(OutFailureBoard)
        S = G.MeasureString(Failures.ToString, FailFont)
        G.DrawString(Failures.ToString, FailFont, FailBrush, New Point(270 * AppScale.Width - S.Width, 20 * AppScale.Height + ((110 * AppScale.Height) - S.Height) / 2))
        G.Dispose()
        If SBC_FailureBoardVisible Then AppForm.Invalidate(OutFailureBounds)
    End Sub
    ''' <summary>
    ''' Called by AddScore on every miss.
    ''' </summary>
    Function AddFailure() As Boolean
        OutFailures += 1
        SetFailure()
        Return True
    End Function
#Region "Properties"
    Dim SBC_FailureBoardVisible As Boolean = False
    Dim OutFailureBoard As Bitmap, OutFailureBounds As Rectangle
    ''' <summary>
    ''' FailFont is 50 × scale, much larger than the stat boards' 18, because the count is the
    ''' board's only text.
    ''' </summary>
    Dim OutFailures As Integer = 0, FailFont As Font = New Font("Impact", 50 * AppScale.Width), FailBrush As SolidBrush = New SolidBrush(Color.FromArgb(230, 255, 255, 255))
    Public ReadOnly Property FailureImage() As Bitmap
        Get
            Return OutFailureBoard
        End Get
    End Property
    Public ReadOnly Property FailureBounds() As Rectangle
        Get
            Return OutFailureBounds
        End Get
    End Property
    Public Property FailureVisible() As Boolean
        Get
            Return SBC_FailureBoardVisible
        End Get
        Set(ByVal value As Boolean)
            SBC_FailureBoardVisible = value
        End Set
    End Property
    Public ReadOnly Property Failures() As Integer
        Get
            Return OutFailures
        End Get
    End Property
#End Region
#End Region

#Region "Successboard"
    ''' <summary>
    ''' The board and the bar have separate positions. The bar's bounds take PrgOverall's size
    ''' because the bar is drawn inside that art. OvrallCount is the total that both the fraction
    ''' and the "progress / count" text are measured against.
    ''' </summary>
    Public Sub InitOverall(InBoardPoint As Point, inBarPoint As Point, OvrallCount As Long)
        OutOverallBounds = New Rectangle(InBoardPoint.X * AppScale.Width, InBoardPoint.Y * AppScale.Height, SuccessBoard.Width, SuccessBoard.Height)
        OutOverallBarBounds = New Rectangle(inBarPoint.X * AppScale.Width, inBarPoint.Y * AppScale.Height, PrgOverall.Width, PrgOverall.Height)
        OutOverallCount = OvrallCount
        OutOverallProgress = 0
        SetOverall()
    End Sub
    ''' <summary>
    ''' The text is right-aligned to 292 scaled pixels and centred in a 60-high band below a 20
    ''' inset. The bar is cropped rather than stretched: source and target widths are the same
    ''' fraction of the bar art, so 15 of 60 shows the left 0.25 × 270, about 67 scaled pixels.
    ''' </summary>
    Private Sub SetOverall()
        If OutOverallBoard IsNot Nothing Then OutOverallBoard.Dispose()
        If OutOverallBar IsNot Nothing Then OutOverallBar.Dispose()

        OutOverallBoard = SuccessBoard.Clone
        G = Graphics.FromImage(OutOverallBoard)
        S = G.MeasureString(OutOverallProgress.ToString("#,##0") & " / " & OutOverallCount.ToString("#,##0"), OverallFont)
        G.DrawString(OutOverallProgress.ToString("#,##0") & " / " & OutOverallCount.ToString("#,##0"), OverallFont, OverallBrush, New Point((292 * AppScale.Width) - S.Width, 20 * AppScale.Height + ((60 * AppScale.Height) - S.Height) / 2))
        G.Dispose()
        If SBC_OverallBoardVisible Then AppForm.Invalidate(OutOverallBounds)

        OutOverallBar = PrgOverall.Clone
        G = Graphics.FromImage(OutOverallBar)
        ' Nothing is drawn at zero progress, leaving the empty bar art.
        If OutOverallProgress > 0 Then G.DrawImage(PrgOverallBar, New Rectangle(35 * AppScale.Width, 20 * AppScale.Height, (OutOverallProgress / OutOverallCount) * PrgOverallBar.Width, PrgOverallBar.Height), New Rectangle(0, 0, (OutOverallProgress / OutOverallCount) * PrgOverallBar.Width, PrgOverallBar.Height), GraphicsUnit.Pixel)
        G.Dispose()
        If SBC_OverallBarVisible Then AppForm.Invalidate(OutOverallBarBounds)
    End Sub
    Dim SBC_OverallBoardVisible As Boolean = False
    Dim SBC_OverallBarVisible As Boolean = False
    Dim OutOverallBoard As Bitmap, OutOverallBounds As Rectangle, OutOverallBar As Bitmap, OutOverallBarBounds As Rectangle, OverallFont As Font = New Font("Impact", 24 * AppScale.Width), OverallBrush As SolidBrush = New SolidBrush(Color.FromArgb(230, 255, 255, 255))
    Dim OutOverallCount As Long = 0, OutOverallProgress As Long = 0
#Region "Properties"
    Public Property SuccessboardVisible() As Boolean
        Get
            Return SBC_OverallBoardVisible
        End Get
        Set(ByVal value As Boolean)
            SBC_OverallBoardVisible = value
        End Set
    End Property
    Public Property OverallProgressVisible() As Boolean
        Get
            Return SBC_OverallBarVisible
        End Get
        Set(ByVal value As Boolean)
            SBC_OverallBarVisible = value
        End Set
    End Property
    Public ReadOnly Property SuccessBoardImage() As Bitmap
        Get
            Return OutOverallBoard
        End Get
    End Property
    Public ReadOnly Property SuccessBoardBounds() As Rectangle
        Get
            Return OutOverallBounds
        End Get
    End Property
    Public ReadOnly Property OverallProgressImage() As Bitmap
        Get
            Return OutOverallBar
        End Get
    End Property
    Public ReadOnly Property OverallProgressBounds() As Rectangle
        Get
            Return OutOverallBarBounds
        End Get
    End Property
    Public ReadOnly Property OverallProgress() As Long
        Get
            Return OutOverallProgress
        End Get
    End Property
    Public ReadOnly Property OverallCount() As Long
        Get
            Return OutOverallCount
        End Get
    End Property
#End Region
#End Region
#Region "ProgressLvl"
    ''' <summary>
    ''' inCount is the number of hits for a full bar. AddScore raises the committed count by one for
    ''' each non-bonus hit.
    ''' </summary>
    Public Sub InitLevelProgress(ByVal inPoint As Point, ByVal inCount As Long)
        OutLevelProgressBounds = New Rectangle(inPoint.X * AppScale.Width, inPoint.Y * AppScale.Height, PrgLevel.Width, PrgLevel.Height)
        OutLevelCount = inCount
        OutLevelCommitted = 0
        SetLevelProgress()
    End Sub
    ''' <summary>
    ''' Uses the same cropped bar as SetOverall, drawn 35 scaled pixels in, so 30 of 120 committed
    ''' shows a quarter of the bar.
    ''' </summary>
    Private Sub SetLevelProgress()
        If OutLevelProgress IsNot Nothing Then OutLevelProgress.Dispose()
        OutLevelProgress = PrgLevel.Clone
        G = Graphics.FromImage(OutLevelProgress)
        If OutLevelCommitted > 0 Then G.DrawImage(PrgLevelBar, New Rectangle(35 * AppScale.Width, 20 * AppScale.Height, (OutLevelCommitted / OutLevelCount) * PrgLevelBar.Width, PrgLevelBar.Height), New Rectangle(0, 0, (OutLevelCommitted / OutLevelCount) * PrgLevelBar.Width, PrgLevelBar.Height), GraphicsUnit.Pixel)
        G.Dispose()
        If SBC_LevelProgressVisible Then AppForm.Invalidate(OutLevelProgressBounds)
    End Sub
#Region "Properties"
    Dim SBC_LevelProgressVisible As Boolean = False
    Dim OutLevelProgress As Bitmap, OutLevelProgressBounds As Rectangle
    Dim OutLevelCount As Long = 0, OutLevelCommitted As Long = 0
    Public Property LevelProgressVisible() As Boolean
        Get
            Return SBC_LevelProgressVisible
        End Get
        Set(ByVal value As Boolean)
            SBC_LevelProgressVisible = value
        End Set
    End Property
    Public ReadOnly Property LevelProgressImage() As Bitmap
        Get
            Return OutLevelProgress
        End Get
    End Property
    Public ReadOnly Property LevelProgressBounds() As Rectangle
        Get
            Return OutLevelProgressBounds
        End Get
    End Property
    Public ReadOnly Property LevelProgress() As Long
        Get
            Return OutLevelCommitted
        End Get
    End Property
    Public ReadOnly Property LevelCount() As Long
        Get
            Return OutLevelCount
        End Get
    End Property
#End Region
#End Region
#Region "Lives"
    ''' <summary>
    ''' The strip is fixed at ten 62-pixel slots. The shown count is capped at 10, while LivesGiven
    ''' keeps the requested number, so a request for 12 shows ten full icons and reports 12 given.
    ''' The owned and lost tallies restart at zero.
    ''' </summary>
    Public Sub InitLives(ByVal inPoint As Point, ByVal LivesCount As Integer)
        OutLivesBounds = New Rectangle(inPoint.X * AppScale.Width, inPoint.Y * AppScale.Height, 620 * AppScale.Width, 62 * AppScale.Height)
        OutLivesCount = Math.Min(10, LivesCount)
        OutOwnedLives = 0
        OutLostLives = 0
        OutInitialLives = LivesCount
        SetLives()
    End Sub
    ''' <summary>
    ''' Each redraw starts from a blank bitmap of the strip's size. It then draws full icons for the
    ''' remaining lives and empty icons in the rest of the ten slots.
    ''' </summary>
    Private Sub SetLives()
        If OutLives IsNot Nothing Then OutLives.Dispose()
        OutLives = New Bitmap(OutLivesBounds.Width, OutLivesBounds.Height)
        G = Graphics.FromImage(OutLives)
        For n = 0 To OutLivesCount - 1
            G.DrawImage(LiveFull, New Point(n * 62 * AppScale.Width, 0))
        Next
        For n = OutLivesCount To 9
            G.DrawImage(LiveEmpty, New Point(n * 62 * AppScale.Width, 0))
        Next
        G.Dispose()
        If SBC_LivesVisible Then AppForm.Invalidate(OutLivesBounds)
    End Sub
    ''' <summary>
    ''' Lives never drop below 0, but LostLives counts every call, so misses with no lives left
    ''' still add to it. The siren is queued only when the strip is visible and the caller asked for
    ''' it.
    ''' </summary>
    Private Sub KillLive(Optional ByVal SirenSound As Boolean = True)
        OutLivesCount = Math.Max(0, OutLivesCount - 1)
        OutLostLives += 1
        If SBC_LivesVisible And SirenSound Then FxQueue.Add("siren")
        SetLives()
    End Sub
    ''' <summary>
    ''' Does nothing at 10 lives, so OwnedLives counts only lives actually added.
    ''' </summary>
    Public Sub AddLive()
        If OutLivesCount = 10 Then Return
        OutOwnedLives += 1
        OutLivesCount = Math.Min(10, OutLivesCount + 1)
        If SBC_LivesVisible Then FxQueue.Add("heal")
        SetLives()
    End Sub
#Region "Properties"
    Dim SBC_LivesVisible As Boolean = False
    Public Property LivesVisible() As Boolean
        Get
            Return SBC_LivesVisible
        End Get
        Set(ByVal value As Boolean)
            SBC_LivesVisible = value
        End Set
    End Property
    Dim OutLives As Bitmap, OutLivesBounds As Rectangle, OutLivesCount As Integer = 0, OutOwnedLives As Integer, OutLostLives As Integer, OutInitialLives As Integer = 0
    Public ReadOnly Property LivesImage() As Bitmap
        Get
            Return OutLives
        End Get
    End Property
    Public ReadOnly Property LivesBounds() As Rectangle
        Get
            Return OutLivesBounds
        End Get
    End Property
    Public ReadOnly Property Lives() As Integer
        Get
            Return OutLivesCount
        End Get
    End Property
    Public ReadOnly Property OwnedLives() As Integer
        Get
            Return OutOwnedLives
        End Get
    End Property
    Public ReadOnly Property LostLives() As Integer
        Get
            Return OutLostLives
        End Get
    End Property
    Public ReadOnly Property LivesGiven() As Integer
        Get
            Return OutInitialLives
        End Get
    End Property
#End Region
#End Region

#Region "Combo"
    ''' <summary>
    ''' LastComboClick is set an hour back so the bar starts empty, and the timeout returns to 1000
    ''' ms. Every chain statistic and the history are cleared before the empty bar and the stat
    ''' boards are drawn.
    ''' </summary>
    Public Sub InitCombo(ByVal inPoint As Point)
        OutComboBounds = New Rectangle(inPoint.X * AppScale.Width, inPoint.Y * AppScale.Height, PrgCombo.Width, PrgCombo.Height)
        If OutCombo IsNot Nothing Then OutCombo.Dispose()
        OutCombo = PrgCombo.Clone
        LastComboClick = DateAdd(DateInterval.Hour, -1, Now)
        OutComboTimeout = 1000
        ComboElapsed = Now - Now
        ComboBarWidth = 0
        ComboBarPrevWidth = 0
        ComboActive = False
        CurrentComboFail = 0
        ComboMaxCount = 0
        ComboMinCount = 0
        ComboLastCount = 0
        CurrentComboCount = 0
        OutSuccessComboCount = 0
        OutAverageComboCount = 0
        TotalOverallComboCount = 0
        OutComboHistory = ""
        SetCombo()
        UpdateComboDetails()
    End Sub
    ''' <summary>
    ''' The four combo stat boards reuse the time-board art, all 180×90 design pixels, so each set
    ''' of bounds matches whichever of those images is drawn into it.
    ''' </summary>
    Public Sub InitFailCombo(ByVal inPoint As Point)
        OutComboFailBounds = New Rectangle(inPoint.X * AppScale.Width, inPoint.Y * AppScale.Height, WstTime.Width, WstTime.Height)
    End Sub
    Public Sub InitMaxCombo(ByVal inPoint As Point)
        OutComboMaxBounds = New Rectangle(inPoint.X * AppScale.Width, inPoint.Y * AppScale.Height, BstTime.Width, BstTime.Height)
    End Sub
    Public Sub InitLastCombo(ByVal inPoint As Point)
        OutComboLastBounds = New Rectangle(inPoint.X * AppScale.Width, inPoint.Y * AppScale.Height, LstTime.Width, LstTime.Height)
    End Sub
    Public Sub InitCurrentCombo(ByVal inPoint As Point)
        OutComboCountBounds = New Rectangle(inPoint.X * AppScale.Width, inPoint.Y * AppScale.Height, AvgTime.Width, AvgTime.Height)
    End Sub
    ''' <summary>
    ''' UpdateComboDetails sets this True while the current chain has more than 5 hits; it turns
    ''' False there for smaller counts and when SetCombo closes a chain.
    ''' </summary>
    Public ReadOnly Property ComboCounting As Boolean
        Get
            Return OutComboCounting
        End Get
    End Property
    ''' <summary>
    ''' Moves the last hit an hour back so SetCombo treats the chain as expired now. An active chain
    ''' closes at once, with its bonus if it had more than 5 hits.
    ''' </summary>
    Public Sub CollectCombo()
        LastComboClick = DateAdd(DateInterval.Hour, -1, Now)
        SetCombo()
    End Sub
    ''' <summary>
    ''' The bar width is the share of the timeout still left times the bar art's width. With a 1000
    ''' ms timeout, 250 ms elapsed and a 540-pixel bar, (1000 − 250) / 1000 × 540 = 405. Math.Max(1,
    ''' …) keeps a zero timeout from dividing by zero, and the outer Math.Max keeps the width from
    ''' going negative.
    ''' </summary>
    Private Sub SetCombo()
        ComboElapsed = Now - LastComboClick
        ComboBarWidth = Math.Max(0, (OutComboTimeout - ComboElapsed.TotalMilliseconds) / Math.Max(1, OutComboTimeout) * PrgComboBar.Width)
        ' The bar is redrawn only while time remains and its width has changed, which keeps the
        ' per-tick calls from rebuilding an unchanged image. The first nonzero width marks the
        ' chain active.
        If ComboElapsed.TotalMilliseconds < OutComboTimeout AndAlso ComboBarWidth <> ComboBarPrevWidth Then
            ComboBarPrevWidth = ComboBarWidth
            If OutCombo IsNot Nothing Then OutCombo.Dispose()
            OutCombo = PrgCombo.Clone
            G = Graphics.FromImage(OutCombo)
            G.DrawImage(PrgComboBar, New Rectangle(45 * AppScale.Width, 20 * AppScale.Height, ComboBarWidth, PrgComboBar.Height), New Rectangle(0, 0, ComboBarWidth, PrgComboBar.Height), GraphicsUnit.Pixel)
            G.Dispose()
            If ComboBarWidth > 0 AndAlso ComboActive = False Then
                ComboActive = True
                ' This cue is queued only when the combo bar is visible, whereas "comboout" below
                ' is queued either way.
                If SBC_ComboVisible Then FxQueue.Add("comboin")
            End If
            If SBC_ComboVisible Then AppForm.Invalidate(OutComboBounds)
        ElseIf ComboElapsed.TotalMilliseconds > OutComboTimeout AndAlso ComboActive = True Then
            OutComboCounting = False
            ComboBarPrevWidth = 0
            ComboActive = False
            LastComboClick = DateAdd(DateInterval.Day, -1, Now)
            ' Only chains with more than 5 counted hits pay out and feed the statistics. Shorter
            ' ones get "combodown" and leave no record.
            If CurrentComboCount > 5 Then
                FxQueue.Add("comboout")
                ' For example, chains of 8, 12 and 7 give a maximum of 12, a minimum of 7, a total
                ' of 27 and three successes. The average is Int(27 / 3) = 9, and the history reads
                ' "C008C012C007".
                ComboMaxCount = Math.Max(ComboMaxCount, CurrentComboCount)
                TotalOverallComboCount += CurrentComboCount
                If ComboMinCount = 0 Then ComboMinCount = CurrentComboCount Else ComboMinCount = Math.Min(ComboMinCount, CurrentComboCount)
                ComboLastCount = CurrentComboCount
                OutSuccessComboCount += 1
                OutAverageComboCount = Int(TotalOverallComboCount / OutSuccessComboCount)
                OutComboHistory &= "C" & CurrentComboCount.ToString("000")
                CurrentComboCount = 0
                ' Bonus is n(n+1)/2 × 100 × level². For example, a chain of 6 at level 3 gives 21
                ' × 100 × 9 = 18,900. It is passed with IsCombo True, so it raises the score but
                ' leaves the hit count, raw score, histories and progress alone. The count is reset
                ' first, so the combo boards AddScore redraws do not start the chain's sound again.
                AddScore(ComboLastCount * (ComboLastCount + 1) / 2 * 100 * (OutLevel ^ 2), True, True)
                UpdateComboDetails()
            Else
                FxQueue.Add("combodown")
                CurrentComboCount = 0
                UpdateComboDetails()
            End If
            ' The count is zeroed after both branches, and the bar image goes back to the empty
            ' background art.
            CurrentComboCount = 0
            If OutCombo IsNot Nothing Then OutCombo.Dispose()
            OutCombo = PrgCombo.Clone
            If SBC_ComboVisible Then AppForm.Invalidate(OutComboBounds)
        End If
    End Sub
    ''' <summary>
    ''' Nothing happens unless a chain is active and the combo bar is visible. A broken chain of
    ''' more than 5 adds one to the fail count and appends "F" plus its three-digit length, so a
    ''' break at 9 adds "F009".
    ''' </summary>
    Private Sub Killcombo()
        If ComboActive = False Or SBC_ComboVisible = False Then Exit Sub

        ' Zeroing the count before SetCombo runs means the expiry branch sees a short chain and
        ' pays no bonus.
        LastComboClick = DateAdd(DateInterval.Day, -1, Now)
        If CurrentComboCount > 5 Then CurrentComboFail += 1 : OutComboHistory &= "F" & CurrentComboCount.ToString("000")
        CurrentComboCount = 0
        ' SetCombo's expiry branch queues "combodown".
        SetCombo()
        UpdateComboDetails()
    End Sub
    ''' <summary>
    ''' The current count is drawn on the LstTime art and the last chain on AvgTime. Above 5, the
    ''' count switches to the larger green hover style and sets ComboCounting.
    ''' </summary>
    Private Sub UpdateComboDetails()
        If OutComboFail IsNot Nothing Then OutComboFail.Dispose()
        If OutComboMax IsNot Nothing Then OutComboMax.Dispose()
        If OutComboLast IsNot Nothing Then OutComboLast.Dispose()
        If OutComboCount IsNot Nothing Then OutComboCount.Dispose()

        OutComboFail = WstTime.Clone
        G = Graphics.FromImage(OutComboFail)
        S = G.MeasureString(CurrentComboFail.ToString("#,##0"), SubFont)
        G.DrawString(CurrentComboFail.ToString("#,##0"), SubFont, SubBrush, New Point((((140 * AppScale.Width) - S.Width) / 2) + (20 * AppScale.Width), (((50 * AppScale.Height) - S.Height) / 2) + (20 * AppScale.Height)))
        G.Dispose()
        If SBC_ComboFailVisible Then AppForm.Invalidate(OutComboFailBounds)

        OutComboMax = BstTime.Clone
        G = Graphics.FromImage(OutComboMax)
        S = G.MeasureString(ComboMaxCount.ToString("#,##0"), SubFont)
        G.DrawString(ComboMaxCount.ToString("#,##0"), SubFont, SubBrush, New Point((((140 * AppScale.Width) - S.Width) / 2) + (20 * AppScale.Width), (((50 * AppScale.Height) - S.Height) / 2) + (20 * AppScale.Height)))
        G.Dispose()
        If SBC_ComboMaxVisible Then AppForm.Invalidate(OutComboMaxBounds)

        OutComboLast = AvgTime.Clone
        G = Graphics.FromImage(OutComboLast)
        S = G.MeasureString(ComboLastCount.ToString("#,##0"), SubFont)
        G.DrawString(ComboLastCount.ToString("#,##0"), SubFont, SubBrush, New Point((((140 * AppScale.Width) - S.Width) / 2) + (20 * AppScale.Width), (((50 * AppScale.Height) - S.Height) / 2) + (20 * AppScale.Height)))
        G.Dispose()
        If SBC_ComboLastVisible Then AppForm.Invalidate(OutComboLastBounds)

        OutComboCount = LstTime.Clone
        G = Graphics.FromImage(OutComboCount)
        If CurrentComboCount > 5 Then
            OutComboCounting = True
            ' Queued only when the current-count board is visible and the count is exactly 6.
            If CurrentComboCount = 6 Then If SBC_ComboCountVisible Then FxQueue.Add("combostart")
            S = G.MeasureString(CurrentComboCount.ToString("#,##0"), SubHoverFont)
            G.DrawString(CurrentComboCount.ToString("#,##0"), SubHoverFont, SubHoverBrush, New Point((((140 * AppScale.Width) - S.Width) / 2) + (20 * AppScale.Width), (((50 * AppScale.Height) - S.Height) / 2) + (20 * AppScale.Height)))
        Else
            OutComboCounting = False
            S = G.MeasureString(CurrentComboCount.ToString("#,##0"), SubFont)
            G.DrawString(CurrentComboCount.ToString("#,##0"), SubFont, SubBrush, New Point((((140 * AppScale.Width) - S.Width) / 2) + (20 * AppScale.Width), (((50 * AppScale.Height) - S.Height) / 2) + (20 * AppScale.Height)))
        End If
        G.Dispose()
        If SBC_ComboCountVisible Then AppForm.Invalidate(OutComboCountBounds)
    End Sub
    Dim SBC_ComboVisible As Boolean = False, SBC_ComboFailVisible As Boolean = False, SBC_ComboMaxVisible As Boolean = False, SBC_ComboLastVisible As Boolean = False, SBC_ComboCountVisible As Boolean = False
    Dim OutCombo As Bitmap, OutComboFail As Bitmap, OutComboMax As Bitmap, OutComboLast As Bitmap, OutComboCount As Bitmap, OutComboBounds As Rectangle, OutComboFailBounds As Rectangle, OutComboMaxBounds As Rectangle, OutComboLastBounds As Rectangle, OutComboCountBounds As Rectangle

    ''' <summary>
    ''' OutComboTimeout is in milliseconds. ComboBarPrevWidth remembers the last drawn width so
    ''' SetCombo can skip redraws. LastComboClick holds the time of the latest hit, or is pushed an
    ''' hour or a day back to mark that no chain is running.
    ''' </summary>
    Dim LastComboClick As Date = Now, OutComboTimeout As Long = 1000, ComboElapsed As TimeSpan, ComboBarWidth As Integer = 0, ComboBarPrevWidth As Integer = 0, ComboActive As Boolean = False
    ''' <summary>
    ''' Counts are hits per chain. TotalOverallComboCount and OutSuccessComboCount cover only chains
    ''' of more than 5, and together they give the average.
    ''' </summary>
    Dim CurrentComboFail As Integer = 0, ComboMaxCount As Integer = 0, ComboMinCount As Integer = 0, ComboLastCount As Integer = 0, CurrentComboCount As Integer = 0, OutSuccessComboCount As Integer = 0, OutAverageComboCount As Integer = 0, TotalOverallComboCount As Integer = 0, OutComboHistory As String = "", OutComboCounting As Boolean = False

#Region "Properties"
    Public Property ComboVisible() As Boolean
        Get
            Return SBC_ComboVisible
        End Get
        Set(ByVal value As Boolean)
            SBC_ComboVisible = value
        End Set
    End Property
    Public ReadOnly Property ComboImage() As Bitmap
        Get
            Return OutCombo
        End Get
    End Property
    Public ReadOnly Property ComboBounds() As Rectangle
        Get
            Return OutComboBounds
        End Get
    End Property
    ''' <summary>
    ''' The setter calls SetCombo, so a new timeout takes effect at once: a value shorter than the
    ''' time since the last hit closes an active chain immediately.
    ''' </summary>
    Public Property ComboTimeOut() As Long
        Get
            Return OutComboTimeout
        End Get
        Set(ByVal value As Long)
            OutComboTimeout = value
            SetCombo()
        End Set
    End Property
    Public Property ComboFailVisible() As Boolean
        Get
            Return SBC_ComboFailVisible
        End Get
        Set(ByVal value As Boolean)
            SBC_ComboFailVisible = value
        End Set
    End Property
    Public Property ComboMaxVisible() As Boolean
        Get
            Return SBC_ComboMaxVisible
        End Get
        Set(ByVal value As Boolean)
            SBC_ComboMaxVisible = value
        End Set
    End Property
    Public Property ComboLastVisible() As Boolean
        Get
            Return SBC_ComboLastVisible
        End Get
        Set(ByVal value As Boolean)
            SBC_ComboLastVisible = value
        End Set
    End Property
    Public Property ComboCountVisible() As Boolean
        Get
            Return SBC_ComboCountVisible
        End Get
        Set(ByVal value As Boolean)
            SBC_ComboCountVisible = value
        End Set
    End Property
    Public ReadOnly Property ComboFailImage() As Bitmap
        Get
            Return OutComboFail
        End Get
    End Property
    Public ReadOnly Property ComboMaxImage() As Bitmap
        Get
            Return OutComboMax
        End Get
    End Property
    Public ReadOnly Property ComboLastImage() As Bitmap
        Get
            Return OutComboLast
        End Get
    End Property
    Public ReadOnly Property ComboCurrentImage() As Bitmap
        Get
            Return OutComboCount
        End Get
    End Property
    Public ReadOnly Property ComboFailBounds() As Rectangle
        Get
            Return OutComboFailBounds
        End Get
    End Property
    Public ReadOnly Property ComboMaxBounds() As Rectangle
        Get
            Return OutComboMaxBounds
        End Get
    End Property
    Public ReadOnly Property ComboLastBounds() As Rectangle
        Get
            Return OutComboLastBounds
        End Get
    End Property
    Public ReadOnly Property ComboCurrentBounds() As Rectangle
        Get
            Return OutComboCountBounds
        End Get
    End Property
    Public ReadOnly Property ComboMinimumCount() As Long
        Get
            Return ComboMinCount
        End Get
    End Property
    Public ReadOnly Property ComboFailCount() As Long
        Get
            Return CurrentComboFail
        End Get
    End Property
    Public ReadOnly Property ComboMaximumCount() As Long
        Get
            Return ComboMaxCount
        End Get
    End Property
    ''' <summary>
    ''' A sequence of four-character entries: "C" for a completed chain or "F" for a broken one,
    ''' followed by its length padded to three digits.
    ''' </summary>
    Public ReadOnly Property ComboHistory() As String
        Get
            Return OutComboHistory
        End Get
    End Property
    Public ReadOnly Property ComboSuccessCount() As Long
        Get
            Return OutSuccessComboCount
        End Get
    End Property
    Public ReadOnly Property ComboAverageCount() As Long
        Get
            Return OutAverageComboCount
        End Get
    End Property
#End Region
#End Region

End Class
