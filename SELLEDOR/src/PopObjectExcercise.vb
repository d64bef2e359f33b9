''' <summary>
''' Builds one object-counting exercise. Create sets the timing and pool size, then fills four
''' sub-exercises, each with a random sequence of object indices, a question object, its true count
''' and a set of screen positions. Later, Commit sends the outcome to the database and derives the
''' star ratings. Create must run before anything else, because every array and score it sets is
''' read by the properties, PrepareQuestions and Commit. Stage IDs starting with "FE" take their
''' timing from the arguments; all other IDs derive it from the user's last reading speed and count
''' all four sub-exercises in the totals. Callers read sub-exercises by index 0 to 3, fill ten
''' answer buttons with PrepareQuestions, then call Commit with the number of wrong answers.
''' </summary>
Public Class PopObjectExcercise

    Private ExcerciseStageID As String
    Private ExcerciseInterval As Long
    Private ExcerciseTime As Long
    Private ExcerciseVariants As Integer
    Private ExcerciseDifficulty As Single

    ''' <summary>
    ''' Top-left points where objects of sub-exercise 0 to 3 are drawn; Create fills them from the
    ''' screen bounds and the size of Objects(0).
    ''' </summary>
    Private ExcercisePositions0() As Point
    Private ExcercisePositions1() As Point
    Private ExcercisePositions2() As Point
    Private ExcercisePositions3() As Point
    ''' <summary>
    ''' Per sub-exercise, the ordered sequence of indices into Objects to show, one entry per
    ''' interval.
    ''' </summary>
    Private ExcerciseObjects0() As Integer
    Private ExcerciseObjects1() As Integer
    Private ExcerciseObjects2() As Integer
    Private ExcerciseObjects3() As Integer
    ''' <summary>
    ''' Object index the user is asked about in each sub-exercise; the matching answer field holds
    ''' how many times it occurs in that sub-exercise's sequence.
    ''' </summary>
    Private ExcerciseQuestion0 As Integer
    Private ExcerciseQuestion1 As Integer
    Private ExcerciseQuestion2 As Integer
    Private ExcerciseQuestion3 As Integer
    Private ExcerciseAnswer0 As Integer
    Private ExcerciseAnswer1 As Integer
    Private ExcerciseAnswer2 As Integer
    Private ExcerciseAnswer3 As Integer
    ''' <summary>
    ''' Per sub-exercise pool of ExcerciseVariants + 1 distinct object indices from which the shown
    ''' sequence and the question are drawn.
    ''' </summary>
    Private ExcerciseObjectCollection0() As Integer
    Private ExcerciseObjectCollection1() As Integer
    Private ExcerciseObjectCollection2() As Integer
    Private ExcerciseObjectCollection3() As Integer

    Private ExcerciseTotalTime As Long
    Private ExcerciseTotalObjectsShown As Long
    Private Success As Boolean = False

    Private ExcerciseStarCount As Integer
    Private ExcerciseName As String

    Private ExcerciseSuccessfullJumps As Integer
    Private ExcerciseTrackingRate As Integer
    Private ExcerciseFocusingRate As Integer

    ''' <summary>
    ''' Milliseconds per word from the user's unclamped reading speed; stays 0 for "FE" stages.
    ''' </summary>
    Private ExcerciseWordInterval As Long = 0

    Private WordImages() As Bitmap

    ''' <summary>
    ''' EInt, EObj and EDur are used only for "FE" stage IDs; other IDs ignore them and query the
    ''' database instead.
    ''' </summary>
    Public Sub Create(ByVal StageID As String, Optional ByVal EInt As Long = 0, Optional ByVal EObj As Integer = 0, Optional ByVal EDur As Long = 0)
        If Mid(StageID, 1, 2) = "FE" Then
            ExcerciseInterval = EInt
            ExcerciseTime = EDur
            ExcerciseVariants = EObj
            ExcerciseStageID = StageID
            ExcerciseWordInterval = 0
        Else

            ' Quotes in the credentials are doubled before they are embedded in the query text.
            ' The first row must exist; column 5 of that row is read as words per minute.
            Dim iResult As DataTable = Retrieve("dbo.GetLastReadingPerformance N'" & SelledorUsr.Replace("'", "''") & "',N'" & SelledorPwd.Replace("'", "''") & "'", Nothing)

            Dim WPM As Long = iResult.Rows(0).Item(5)
            Dim WPM2 As Long = WPM
            iResult.Dispose()

            ' Clamping WPM to 50..800 keeps ExcerciseInterval within 250..1000 ms; for example,
            ' 300 WPM gives 1050 - 300 = 750 ms.
            WPM = Math.Min(800, WPM)
            WPM = Math.Max(50, WPM)

            ' Uses the unclamped speed with a floor of 10, so 300 WPM gives Int(60000 / 300) = 200
            ' ms per word.
            ExcerciseWordInterval = Int(60000 / Math.Max(10, WPM2))

            ExcerciseStageID = StageID
            ExcerciseInterval = 1050 - WPM

            ' The first two characters are read as a number. For "07", the time is 30000 + 4 *
            ' 1000 = 34000 ms and the number of variants is 4, so each pool has 5 entries.
            ExcerciseTime = 30000 + (Val(Mid(StageID, 1, 2)) - 3) * 1000
            ExcerciseVariants = Math.Max(1, Val(Mid(StageID, 1, 2)) - 3)
        End If

        ' The upper bound is ExcerciseVariants, so each pool holds ExcerciseVariants + 1 entries.
        ReDim ExcerciseObjectCollection0(0 To ExcerciseVariants)
        ReDim ExcerciseObjectCollection1(0 To ExcerciseVariants)
        ReDim ExcerciseObjectCollection2(0 To ExcerciseVariants)
        ReDim ExcerciseObjectCollection3(0 To ExcerciseVariants)

        ' Draws distinct indices. On a duplicate, i is decremented so that Next redraws the same
        ' slot. This only ends if Objects.Length is at least the pool size.
        For i As Integer = 0 To ExcerciseObjectCollection0.Length - 1
            ExcerciseObjectCollection0(i) = AppRnd.Next(174, 5474) Mod Objects.Length
            For j As Integer = 0 To i - 1
                If ExcerciseObjectCollection0(j) = ExcerciseObjectCollection0(i) Then
                    i = i - 1
                    Exit For
                End If
            Next
        Next
        For i As Integer = 0 To ExcerciseObjectCollection1.Length - 1
            ExcerciseObjectCollection1(i) = AppRnd.Next(657, 7456) Mod Objects.Length
            For j As Integer = 0 To i - 1
                If ExcerciseObjectCollection1(j) = ExcerciseObjectCollection1(i) Then
                    i = i - 1
                    Exit For
                End If
            Next
        Next
        For i As Integer = 0 To ExcerciseObjectCollection2.Length - 1
            ExcerciseObjectCollection2(i) = AppRnd.Next(253, 7819) Mod Objects.Length
            For j As Integer = 0 To i - 1
                If ExcerciseObjectCollection2(j) = ExcerciseObjectCollection2(i) Then
                    i = i - 1
                    Exit For
                End If
            Next
        Next
        For i As Integer = 0 To ExcerciseObjectCollection3.Length - 1
            ExcerciseObjectCollection3(i) = AppRnd.Next(352, 6145) Mod Objects.Length
            For j As Integer = 0 To i - 1
                If ExcerciseObjectCollection3(j) = ExcerciseObjectCollection3(i) Then
                    i = i - 1
                    Exit For
                End If
            Next
        Next
        ' Sequence length is floor(time / interval); for example, Int(34000 / 750) = 45 entries,
        ' indexed 0 to 44.
        ReDim ExcerciseObjects0(0 To Int(ExcerciseTime / ExcerciseInterval) - 1)
        ReDim ExcerciseObjects1(0 To Int(ExcerciseTime / ExcerciseInterval) - 1)
        ReDim ExcerciseObjects2(0 To Int(ExcerciseTime / ExcerciseInterval) - 1)
        ReDim ExcerciseObjects3(0 To Int(ExcerciseTime / ExcerciseInterval) - 1)
        For i As Integer = 0 To ExcerciseObjects0.Length - 1
            ' Entries are drawn from the pool with replacement, so the same object repeats; those
            ' repeats are what the answers count.
            ExcerciseObjects0(i) = ExcerciseObjectCollection0(AppRnd.Next(214, 6545) Mod ExcerciseObjectCollection0.Length)
            ExcerciseObjects1(i) = ExcerciseObjectCollection1(AppRnd.Next(854, 1456) Mod ExcerciseObjectCollection1.Length)
            ExcerciseObjects2(i) = ExcerciseObjectCollection2(AppRnd.Next(974, 8456) Mod ExcerciseObjectCollection2.Length)
            ExcerciseObjects3(i) = ExcerciseObjectCollection3(AppRnd.Next(763, 6949) Mod ExcerciseObjectCollection3.Length)
        Next
        ' All four pools have the same length, so taking the modulus by pool 0's length is in
        ' range for each. The question object may never appear, which leaves its answer at 0.
        ExcerciseQuestion0 = ExcerciseObjectCollection0(AppRnd.Next(784, 6542) Mod ExcerciseObjectCollection0.Length)
        ExcerciseQuestion1 = ExcerciseObjectCollection1(AppRnd.Next(784, 6542) Mod ExcerciseObjectCollection0.Length)
        ExcerciseQuestion2 = ExcerciseObjectCollection2(AppRnd.Next(784, 6542) Mod ExcerciseObjectCollection0.Length)
        ExcerciseQuestion3 = ExcerciseObjectCollection3(AppRnd.Next(784, 6542) Mod ExcerciseObjectCollection0.Length)
        ExcerciseAnswer0 = 0
        ExcerciseAnswer1 = 0
        ExcerciseAnswer2 = 0
        ExcerciseAnswer3 = 0
        ' Counts how often each question object occurs in its own sequence, giving the correct
        ' answer for each sub-exercise.
        For i As Integer = 0 To ExcerciseObjects0.Length - 1
            If ExcerciseObjects0(i) = ExcerciseQuestion0 Then ExcerciseAnswer0 += 1
            If ExcerciseObjects1(i) = ExcerciseQuestion1 Then ExcerciseAnswer1 += 1
            If ExcerciseObjects2(i) = ExcerciseQuestion2 Then ExcerciseAnswer2 += 1
            If ExcerciseObjects3(i) = ExcerciseQuestion3 Then ExcerciseAnswer3 += 1
        Next

        ' i1 and j1 are the object width and height taken from Objects(0); i2 is how many objects
        ' fit along an edge and j2 is half the leftover space, used to centre the row.
        Dim i2, j2, i1, j1 As Integer
        i2 = 0
        j2 = 0
        i1 = Objects(0).Width
        j1 = Objects(0).Height
        If Mid(StageID, 1, 2) = "FE" Then
            ' The fourth character of the stage ID picks the layout. Any value not listed leaves
            ' the name and the positions unassigned.
            Select Case Mid(ExcerciseStageID, 4, 1)
                Case "1", "2", "3", "4"
                    ExcerciseName = TrText(308)
                    ' Sub-exercise 0 alternates between the left and right edges, row by row. For
                    ' a height of 800 and objects 64 high, i2 = 12 and j2 = (800 - 768) / 2 = 16.
                    i2 = Int(AppBounds.Height / j1)
                    j2 = (AppBounds.Height - i2 * j1) / 2
                    ReDim ExcercisePositions0(0 To 2 * i2 - 1)
                    For i As Integer = 0 To i2 - 1
                        ExcercisePositions0(2 * i) = New Point(0, i * j1 + j2)
                        ExcercisePositions0(2 * i + 1) = New Point(AppBounds.Width - i1, i * j1 + j2)
                    Next
                    ' Sub-exercise 1 alternates between the top and bottom edges, column by
                    ' column, centred horizontally in the same way.
                    i2 = Int(AppBounds.Width / i1)
                    j2 = (AppBounds.Width - i2 * i1) / 2
                    ReDim ExcercisePositions1(0 To 2 * i2 - 1)
                    For i As Integer = 0 To i2 - 1
                        ExcercisePositions1(2 * i) = New Point(i * i1 + j2, 0)
                        ExcercisePositions1(2 * i + 1) = New Point(i * i1 + j2, AppBounds.Height - j1)
                    Next
                    ' Sub-exercise 2 cycles through the four corners: top-left, bottom-right,
                    ' top-right, bottom-left.
                    ReDim ExcercisePositions2(0 To 3)
                    ExcercisePositions2(0) = New Point(0, 0)
                    ExcercisePositions2(1) = New Point(AppBounds.Width - i1, AppBounds.Height - j1)
                    ExcercisePositions2(2) = New Point(AppBounds.Width - i1, 0)
                    ExcercisePositions2(3) = New Point(0, AppBounds.Height - j1)
                    ' Sub-exercise 3 gets one random position per shown object. Each value is
                    ' taken modulo the free width or height, so the whole object stays on screen.
                    i2 = ExcerciseObjects3.Length
                    ReDim ExcercisePositions3(0 To i2 - 1)
                    For i As Integer = 0 To ExcercisePositions3.Length - 1
                        ExcercisePositions3(i) = New Point(AppRnd.Next(154, 9654) Mod (AppBounds.Width - i1), AppRnd.Next(247, 6862) Mod (AppBounds.Height - j1))
                    Next
                Case "5", "6", "7", "8"
                    ExcerciseName = TrText(307)
                    ' Sub-exercise 0 is a single horizontal row at mid-height, and sub-exercise 2
                    ' uses two rows offset half an object height above and below it.
                    i2 = Int(AppBounds.Width / i1)
                    j2 = (AppBounds.Width - i2 * i1) / 2
                    ReDim ExcercisePositions0(0 To i2 - 1)
                    ReDim ExcercisePositions2(0 To 2 * i2 - 1)
                    For i As Integer = 0 To ExcercisePositions0.Length - 1
                        ExcercisePositions0(i) = New Point(i * i1 + j2, (AppBounds.Height - j1) / 2)
                        ExcercisePositions2(2 * i) = New Point(i * i1 + j2, (AppBounds.Height - j1) / 2 - 0.5 * j1)
                        ExcercisePositions2(2 * i + 1) = New Point(i * i1 + j2, (AppBounds.Height - j1) / 2 + 0.5 * j1)
                    Next
                    ' Sub-exercise 1 is a single vertical column at mid-width, and sub-exercise 3
                    ' uses two columns offset half an object width left and right of it.
                    i2 = Int(AppBounds.Height / j1)
                    j2 = (AppBounds.Height - i2 * j1) / 2
                    ReDim ExcercisePositions1(0 To i2 - 1)
                    ReDim ExcercisePositions3(0 To 2 * i2 - 1)
                    For i As Integer = 0 To ExcercisePositions1.Length - 1
                        ExcercisePositions1(i) = New Point((AppBounds.Width - i1) / 2, i * j1 + j2)
                        ExcercisePositions3(2 * i) = New Point((AppBounds.Width - i1) / 2 - 0.5 * i1, i * j1 + j2)
                        ExcercisePositions3(2 * i + 1) = New Point((AppBounds.Width - i1) / 2 + 0.5 * i1, i * j1 + j2)
                    Next
            End Select
        Else 'CASE READING EXCERCISE
            ' Reading stages use the same two layouts as above, but select them with "3" and "4"
            ' only.
            Select Case Mid(ExcerciseStageID, 4, 1)
                Case "3"
                    ExcerciseName = TrText(308)
                    i2 = Int(AppBounds.Height / j1)
                    j2 = (AppBounds.Height - i2 * j1) / 2
                    ReDim ExcercisePositions0(0 To 2 * i2 - 1)
                    For i As Integer = 0 To i2 - 1
                        ExcercisePositions0(2 * i) = New Point(0, i * j1 + j2)
                        ExcercisePositions0(2 * i + 1) = New Point(AppBounds.Width - i1, i * j1 + j2)
                    Next
                    i2 = Int(AppBounds.Width / i1)
                    j2 = (AppBounds.Width - i2 * i1) / 2
                    ReDim ExcercisePositions1(0 To 2 * i2 - 1)
                    For i As Integer = 0 To i2 - 1
                        ExcercisePositions1(2 * i) = New Point(i * i1 + j2, 0)
                        ExcercisePositions1(2 * i + 1) = New Point(i * i1 + j2, AppBounds.Height - j1)
                    Next
                    ReDim ExcercisePositions2(0 To 3)
                    ExcercisePositions2(0) = New Point(0, 0)
                    ExcercisePositions2(1) = New Point(AppBounds.Width - i1, AppBounds.Height - j1)
                    ExcercisePositions2(2) = New Point(AppBounds.Width - i1, 0)
                    ExcercisePositions2(3) = New Point(0, AppBounds.Height - j1)
                    i2 = ExcerciseObjects3.Length
                    ReDim ExcercisePositions3(0 To i2 - 1)
                    For i As Integer = 0 To ExcercisePositions3.Length - 1
                        ExcercisePositions3(i) = New Point(AppRnd.Next(154, 9654) Mod (AppBounds.Width - i1), AppRnd.Next(247, 6862) Mod (AppBounds.Height - j1))
                    Next
                Case "4"
                    ExcerciseName = TrText(307)
                    i2 = Int(AppBounds.Width / i1)
                    j2 = (AppBounds.Width - i2 * i1) / 2
                    ReDim ExcercisePositions0(0 To i2 - 1)
                    ReDim ExcercisePositions2(0 To 2 * i2 - 1)
                    For i As Integer = 0 To ExcercisePositions0.Length - 1
                        ExcercisePositions0(i) = New Point(i * i1 + j2, (AppBounds.Height - j1) / 2)
                        ExcercisePositions2(2 * i) = New Point(i * i1 + j2, (AppBounds.Height - j1) / 2 - 0.5 * j1)
                        ExcercisePositions2(2 * i + 1) = New Point(i * i1 + j2, (AppBounds.Height - j1) / 2 + 0.5 * j1)
                    Next
                    i2 = Int(AppBounds.Height / j1)
                    j2 = (AppBounds.Height - i2 * j1) / 2
                    ReDim ExcercisePositions1(0 To i2 - 1)
                    ReDim ExcercisePositions3(0 To 2 * i2 - 1)
                    For i As Integer = 0 To ExcercisePositions1.Length - 1
                        ExcercisePositions1(i) = New Point((AppBounds.Width - i1) / 2, i * j1 + j2)
                        ExcercisePositions3(2 * i) = New Point((AppBounds.Width - i1) / 2 - 0.5 * i1, i * j1 + j2)
                        ExcercisePositions3(2 * i + 1) = New Point((AppBounds.Width - i1) / 2 + 0.5 * i1, i * j1 + j2)
                    Next
            End Select
        End If
        ' Difficulty is a 0..1 score scaled to percent. Its terms are: half weight for a short
        ' interval (250 ms gives 0.5, 1000 ms gives 0), a quarter for extra time, and a quarter
        ' for extra variants. With 750 ms, 34000 ms and 4 variants, the sum is 0.1667 + 0.04 +
        ' 0.03125, giving about 23.8.
        ExcerciseDifficulty = Math.Max(0, (1 - ((ExcerciseInterval - 250) / 750)) * 0.5)
        ExcerciseDifficulty += Math.Max(0, (ExcerciseTime - 30000) / 25000 * 0.25)
        ExcerciseDifficulty += Math.Max(0, (ExcerciseVariants + 1 - 2) / 24 * 0.25)
        ExcerciseDifficulty *= 100
        ' An "FE" stage counts only the one sub-exercise selected by its fourth character. Reading
        ' stages count all four, so 45 objects each gives 180 objects and 4 * 34000 ms in total.
        If Mid(StageID, 1, 2) = "FE" Then
            ExcerciseTotalTime = ExcerciseTime
            Select Case Mid(StageID, 4, 1)
                Case "1", "5"
                    ExcerciseTotalObjectsShown = ExcerciseObjects0.Length
                Case "2", "6"
                    ExcerciseTotalObjectsShown = ExcerciseObjects1.Length
                Case "3", "7"
                    ExcerciseTotalObjectsShown = ExcerciseObjects2.Length
                Case "4", "8"
                    ExcerciseTotalObjectsShown = ExcerciseObjects3.Length
            End Select
        Else
            ExcerciseTotalObjectsShown = ExcerciseObjects0.Length + ExcerciseObjects1.Length + ExcerciseObjects2.Length + ExcerciseObjects3.Length
            ExcerciseTotalTime = ExcerciseTime * 4
        End If
    End Sub

    ''' <summary>
    ''' Must follow Create, because it submits the stage, timing, object and variant values Create
    ''' computed.
    ''' </summary>
    Public Sub Commit(ByVal WrongAnswers As Integer)
        Dim qstr As String = "dbo.SubmitPoppingPerformance N'{0}',N'{1}',N'{2}',{3},{4},{5},{6},{7}"
        ' Each {n} placeholder is filled in order. The credentials and stage ID have their quotes
        ' doubled. The last value is the star count, 5 - WrongAnswers, which is negative above
        ' five errors.
        qstr = String.Format(qstr, SelledorUsr.Replace("'", "''"), SelledorPwd.Replace("'", "''"), ExcerciseStageID.Replace("'", "''"), ExcerciseTotalTime, ExcerciseTotalObjectsShown, ExcerciseVariants, ExcerciseInterval, 5 - WrongAnswers)
        Dim iResult As DataTable = Retrieve(qstr, Nothing)
        iResult.Dispose()

        ExcerciseStarCount = 5 - WrongAnswers
        ' Up to five wrong answers still counts as success.
        Success = ExcerciseStarCount >= 0

        ' Scales the object total by the share of 40 not wrong; the result is rounded to Integer.
        ' For 2 wrong and 180 objects: 38/40 * 180 = 171 jumps, tracking Int(171/180 * 10) = 9,
        ' focusing 8.
        ExcerciseSuccessfullJumps = ((40 - WrongAnswers) / 40) * ExcerciseTotalObjectsShown
        ExcerciseTrackingRate = Int(ExcerciseSuccessfullJumps / ExcerciseTotalObjectsShown * 10)
        ExcerciseFocusingRate = Math.Max(10 - WrongAnswers, 0)

        'Also store stars received for this excercise:
        If Success And Mid(ExcerciseStageID, 1, 2) <> "FE" Then
            ' Stars are stored only for successful non-"FE" stages; the same quote doubling
            ' applies.
            iResult = Retrieve("dbo.SetUserStars N'" & SelledorUsr.Replace("'", "''") & "',N'" & SelledorPwd.Replace("'", "''") & "',N'" & ExcerciseStageID.Replace("'", "''") & "'," & ExcerciseStarCount, Nothing)
            iResult.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Fills the first ten buttons with sorted candidate counts, exactly one of which is the
    ''' correct answer for SubId.
    ''' </summary>
    Public Sub PrepareQuestions(ByRef Btns() As ZsButton, ByVal SubId As Integer)
        Dim OAnswers(0 To 9) As Integer

        For i As Integer = 0 To 9
            ' Random.Next excludes its upper bound, so candidates lie in answer - 12 .. answer +
            ' 11, floored at 0. Even an answer of 0 leaves eleven non-zero values, which is enough
            ' for ten distinct candidates.
            OAnswers(i) = Math.Max(0, AppRnd.Next(ExcAnswer(SubId) - 12, ExcAnswer(SubId) + 12))
            ' Redraws until the value differs from the correct answer, so that the correct answer
            ' appears only once, through the replacement below.
            While OAnswers(i) = ExcAnswer(SubId)
                OAnswers(i) = Math.Max(0, AppRnd.Next(ExcAnswer(SubId) - 12, ExcAnswer(SubId) + 12))
            End While
            ' A duplicate of an earlier candidate decrements i, so that the same slot is drawn
            ' again.
            For j As Integer = 0 To i - 1
                If OAnswers(i) = OAnswers(j) Then
                    i = i - 1
                    Exit For
                End If
            Next
        Next

        ' Overwrites one random slot, 0 to 9, with the correct answer.
        OAnswers(AppRnd.Next(5, 1478) Mod 10) = ExcAnswer(SubId)

        ' Sorting places the answers in ascending order, so the correct one's button position
        ' depends only on its value among the candidates.
        Array.Sort(OAnswers)

        For i As Integer = 0 To 9
            Btns(i).ClearAdditions()
            ' Each button's additions are cleared before the new number is drawn, and TextValue
            ' keeps the number as a string.
            Btns(i).AddText(OAnswers(i), "Impact", 21, Brushes.White, New Rectangle(7, 7, 72, 72), True, False, False, Graphic.TextScramble.Plain, False)
            Btns(i).TextValue = OAnswers(i).ToString
            Btns(i).Enabled = True
            Btns(i).Visible = True
        Next

    End Sub

    ''' <summary>
    ''' Default indexed property; SubId outside 0..3 returns Nothing.
    ''' </summary>
    Default ReadOnly Property ExcObjects(ByVal SubId As Integer) As Array
        Get
            Select Case SubId
                Case 0
                    Return ExcerciseObjects0
                Case 1
                    Return ExcerciseObjects1
                Case 2
                    Return ExcerciseObjects2
                Case 3
                    Return ExcerciseObjects3
            End Select
            Return Nothing
        End Get
    End Property

    ReadOnly Property ExcPositions(ByVal SubId As Integer) As Array
        Get
            Select Case SubId
                Case 0
                    Return ExcercisePositions0
                Case 1
                    Return ExcercisePositions1
                Case 2
                    Return ExcercisePositions2
                Case 3
                    Return ExcercisePositions3
            End Select
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Returning Nothing from an Integer property yields 0, which is also a valid object index, so
    ''' out-of-range IDs cannot be told apart from object 0.
    ''' </summary>
    ReadOnly Property ExcQuestion(ByVal SubID As Integer) As Integer
        Get
            Select Case SubID
                Case 0
                    Return ExcerciseQuestion0
                Case 1
                    Return ExcerciseQuestion1
                Case 2
                    Return ExcerciseQuestion2
                Case 3
                    Return ExcerciseQuestion3
            End Select
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Out-of-range IDs yield 0, the same as a question object that never appeared.
    ''' </summary>
    ReadOnly Property ExcAnswer(ByVal SubId As Integer) As Integer
        Get
            Select Case SubId
                Case 0
                    Return ExcerciseAnswer0
                Case 1
                    Return ExcerciseAnswer1
                Case 2
                    Return ExcerciseAnswer2
                Case 3
                    Return ExcerciseAnswer3
            End Select
            Return Nothing
        End Get
    End Property

    ReadOnly Property ExcInterval() As Long
        Get
            Return ExcerciseInterval
        End Get
    End Property

    ReadOnly Property Name() As String
        Get
            Return ExcerciseName
        End Get
    End Property

    ReadOnly Property ExcState() As String
        Get
            Return ExcerciseStageID
        End Get
    End Property

    ''' <summary>
    ''' Returns the total time, which for reading stages is four times the time of a single
    ''' sub-exercise.
    ''' </summary>
    ReadOnly Property ExcTime() As Long
        Get
            Return ExcerciseTotalTime
        End Get
    End Property

    ''' <summary>
    ''' The Single percentage is rounded to Long on return; about 23.8 becomes 24.
    ''' </summary>
    ReadOnly Property ExcDifficulty() As Long
        Get
            Return ExcerciseDifficulty
        End Get
    End Property


    ReadOnly Property ExcObjectCount() As Long
        Get
            Return ExcerciseTotalObjectsShown
        End Get
    End Property

    ReadOnly Property ExcVariants() As Integer
        Get
            Return ExcerciseVariants
        End Get
    End Property

    ''' <summary>
    ''' The star, jump, tracking and focusing values hold data only after Commit.
    ''' </summary>
    ReadOnly Property ExcStars() As Integer
        Get
            Return ExcerciseStarCount
        End Get
    End Property

    ReadOnly Property ExcSuccessfullJumps() As Integer
        Get
            Return ExcerciseSuccessfullJumps
        End Get
    End Property

    ReadOnly Property ExcTrStars() As Integer
        Get
            Return ExcerciseTrackingRate
        End Get
    End Property

    ReadOnly Property ExcFcStars() As Integer
        Get
            Return ExcerciseFocusingRate
        End Get
    End Property

    ''' <summary>
    ''' False until Commit runs; after that, true when no more than five answers were wrong.
    ''' </summary>
    ReadOnly Property Succeeded() As Boolean
        Get
            Return Success
        End Get
    End Property

    ReadOnly Property WordInterval() As Long
        Get
            Return ExcerciseWordInterval
        End Get
    End Property

End Class
