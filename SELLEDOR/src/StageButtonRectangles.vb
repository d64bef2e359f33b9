''' <summary>
''' Computes screen and source-image rectangles for 207 stage buttons from their string ids, and
''' holds fixed layout tables for fourteen exercise buttons. CreateStageButtonRectangles reads
''' StageButtonIds, which must already be filled for every index, and writes the target, source,
''' path and path-type arrays at the same index, so all five arrays stay parallel. Ids come in three
''' shapes: P1-P3 and GR on a right-hand column, two-character numeric ids on a seven-wide grid, and
''' longer ids that pick one of eight slots inside a 240-pixel grid cell. StageProgressChanged is
''' raised before nearly every step, giving listeners a stream of progress ticks.
''' </summary>
Public Module StageButtonRectangles

    ''' <summary>
    ''' Screen bounds of each button, indexed like StageButtonIds; an upper bound of 206 gives 207
    ''' slots.
    ''' </summary>
    Public StageButtonTargetBounds(206) As Rectangle
    ''' <summary>
    ''' Matching region in the source image at twice the screen scale, e.g. a 100x100 target pairs
    ''' with a 200x200 source.
    ''' </summary>
    Public StageButtonSourceBounds(206) As Rectangle
    ''' <summary>
    ''' Inner box of each target: 10 pixels in on every side for P/GR and two-character ids, or a
    ''' 40x40 box from ButtonPath column 1 for longer ids.
    ''' </summary>
    Public StageButtonPath(206) As Rectangle
    ''' <summary>
    ''' Set to "e" for every id shape by CreateStageButtonRectangles.
    ''' </summary>
    Public StageButtonPathType(206) As String
    ''' <summary>
    ''' Must be filled for every index before CreateStageButtonRectangles runs; a Nothing entry
    ''' falls to Case Else, where .Length throws.
    ''' </summary>
    Public StageButtonIds(206) As String

    ''' <summary>
    ''' Eight 350x210 rectangles in two rows of four, 480 pixels apart, at y 145 and 505, then six
    ''' 70x70 rectangles along y 895.
    ''' </summary>
    Public ExcerciseButtonPath() As Rectangle = {New Rectangle(65, 145, 350, 210), _
                                         New Rectangle(545, 145, 350, 210), _
                                         New Rectangle(1025, 145, 350, 210), _
                                         New Rectangle(1505, 145, 350, 210), _
                                         New Rectangle(65, 505, 350, 210), _
                                         New Rectangle(545, 505, 350, 210), _
                                         New Rectangle(1025, 505, 350, 210), _
                                         New Rectangle(1505, 505, 350, 210), _
                                         New Rectangle(100, 895, 70, 70), _
                                         New Rectangle(360, 895, 70, 70), _
                                         New Rectangle(570, 895, 70, 70), _
                                         New Rectangle(830, 895, 70, 70), _
                                         New Rectangle(1040, 895, 70, 70), _
                                         New Rectangle(1300, 895, 70, 70)}

    ''' <summary>
    ''' Parallel to ExcerciseButtonPath index by index: "r" for the eight large rectangles, "e" for
    ''' the six small ones.
    ''' </summary>
    Public ExcerciseButtonPathType() As String = {"r", "r", "r", "r", "r", "r", "r", "r", "e", "e", "e", "e", "e", "e"}

    ''' <summary>
    ''' Writes all four stage-button arrays for every index; a second call recomputes and overwrites
    ''' the same values.
    ''' </summary>
    Public Sub CreateStageButtonRectangles()
        ' Slot table for long ids: column 0 places a 100x100 button inside a 240x240 cell, column
        ' 1 places a 40x40 box relative to that button's corner; slot 1 sits at (70,10) in the
        ' cell, its box 30 pixels further in.
        Dim ButtonPath(7, 1) As Rectangle
        Dim patternRows() As Integer
        Dim buttonRow As Integer
        Dim buttonColumn As Integer
        Dim stageBackgroundRow As Rectangle

        ' The event carries no sender or data, so a listener only learns that another step has
        ' started.
        RaiseEvent StageProgressChanged(Nothing, Nothing)
        ' patternRows maps a slot to a 240-pixel row of the source image; its values are a
        ' permutation of 0 to 7.
        ReDim patternRows(7)

        RaiseEvent StageProgressChanged(Nothing, Nothing)
        ButtonPath(0, 0) = New Rectangle(70, 10, 100, 100)

        RaiseEvent StageProgressChanged(Nothing, Nothing)
        ButtonPath(1, 0) = New Rectangle(70, 130, 100, 100)

        RaiseEvent StageProgressChanged(Nothing, Nothing)
        ButtonPath(2, 0) = New Rectangle(16, 16, 100, 100)

        RaiseEvent StageProgressChanged(Nothing, Nothing)
        ButtonPath(3, 0) = New Rectangle(122, 122, 100, 100)

        RaiseEvent StageProgressChanged(Nothing, Nothing)
        ButtonPath(4, 0) = New Rectangle(122, 16, 100, 100)

        RaiseEvent StageProgressChanged(Nothing, Nothing)
        ButtonPath(5, 0) = New Rectangle(16, 122, 100, 100)

        RaiseEvent StageProgressChanged(Nothing, Nothing)
        ButtonPath(6, 0) = New Rectangle(10, 70, 100, 100)

        RaiseEvent StageProgressChanged(Nothing, Nothing)
        ButtonPath(7, 0) = New Rectangle(130, 70, 100, 100)

        RaiseEvent StageProgressChanged(Nothing, Nothing)
        ButtonPath(0, 1) = New Rectangle(30, 30, 40, 40)

        RaiseEvent StageProgressChanged(Nothing, Nothing)
        ButtonPath(1, 1) = New Rectangle(30, 30, 40, 40)

        RaiseEvent StageProgressChanged(Nothing, Nothing)
        ButtonPath(2, 1) = New Rectangle(42, 42, 40, 40)

        RaiseEvent StageProgressChanged(Nothing, Nothing)
        ButtonPath(3, 1) = New Rectangle(20, 20, 40, 40)

        RaiseEvent StageProgressChanged(Nothing, Nothing)
        ButtonPath(4, 1) = New Rectangle(20, 42, 40, 40)

        RaiseEvent StageProgressChanged(Nothing, Nothing)
        ButtonPath(5, 1) = New Rectangle(42, 20, 40, 40)

        RaiseEvent StageProgressChanged(Nothing, Nothing)
        ButtonPath(6, 1) = New Rectangle(30, 30, 40, 40)

        RaiseEvent StageProgressChanged(Nothing, Nothing)
        ButtonPath(7, 1) = New Rectangle(30, 30, 40, 40)


        RaiseEvent StageProgressChanged(Nothing, Nothing)
        patternRows(0) = 0

        RaiseEvent StageProgressChanged(Nothing, Nothing)
        patternRows(1) = 4

        RaiseEvent StageProgressChanged(Nothing, Nothing)
        patternRows(2) = 1

        RaiseEvent StageProgressChanged(Nothing, Nothing)
        patternRows(3) = 5

        RaiseEvent StageProgressChanged(Nothing, Nothing)
        patternRows(4) = 7

        RaiseEvent StageProgressChanged(Nothing, Nothing)
        patternRows(5) = 3

        RaiseEvent StageProgressChanged(Nothing, Nothing)
        patternRows(6) = 2

        RaiseEvent StageProgressChanged(Nothing, Nothing)
        patternRows(7) = 6

        RaiseEvent StageProgressChanged(Nothing, Nothing)
        buttonRow = 0
        buttonColumn = 0

        RaiseEvent StageProgressChanged(Nothing, Nothing)
        stageBackgroundRow = New Rectangle()

        RaiseEvent StageProgressChanged(Nothing, Nothing)
        ' An exception on any index stops the loop, leaving later indexes with their previous
        ' values.
        For i As Integer = 0 To 206
            RaiseEvent StageProgressChanged(Nothing, Nothing)
            Select Case StageButtonIds(i)
                Case "P1", "P2", "P3", "GR"



                    ' GR takes row 3, below P1-P3 at rows 0-2, so all four stack in one column at
                    ' x 1700 with 240-pixel spacing.
                    If StageButtonIds(i) = "GR" Then
                        RaiseEvent StageProgressChanged(Nothing, Nothing)
                        buttonRow = 3

                        RaiseEvent StageProgressChanged(Nothing, Nothing)
                        StageButtonTargetBounds(i) = New Rectangle(1700, 80 + buttonRow * 240, 200, 200)

                        RaiseEvent StageProgressChanged(Nothing, Nothing)
                        ' For P2, row 1 gives target (1700,320,200,200), this box
                        ' (1710,330,180,180) and source (3500,620,400,400).
                        StageButtonPath(i) = New Rectangle(StageButtonTargetBounds(i).X + 10, StageButtonTargetBounds(i).Y + 10, StageButtonTargetBounds(i).Width - 20, StageButtonTargetBounds(i).Height - 20)

                        RaiseEvent StageProgressChanged(Nothing, Nothing)
                        StageButtonPathType(i) = "e"

                        RaiseEvent StageProgressChanged(Nothing, Nothing)
                        StageButtonSourceBounds(i) = New Rectangle(3500, 140 + buttonRow * 480, 400, 400)

                        RaiseEvent StageProgressChanged(Nothing, Nothing)
                    Else
                        RaiseEvent StageProgressChanged(Nothing, Nothing)
                        ' The second character is the digit, so P3 gives row 2.
                        buttonRow = Val(Mid(StageButtonIds(i), 2, 1)) - 1

                        RaiseEvent StageProgressChanged(Nothing, Nothing)
                        StageButtonTargetBounds(i) = New Rectangle(1700, 80 + buttonRow * 240, 200, 200)

                        RaiseEvent StageProgressChanged(Nothing, Nothing)
                        StageButtonPath(i) = New Rectangle(StageButtonTargetBounds(i).X + 10, StageButtonTargetBounds(i).Y + 10, StageButtonTargetBounds(i).Width - 20, StageButtonTargetBounds(i).Height - 20)

                        RaiseEvent StageProgressChanged(Nothing, Nothing)
                        StageButtonPathType(i) = "e"

                        RaiseEvent StageProgressChanged(Nothing, Nothing)
                        StageButtonSourceBounds(i) = New Rectangle(3500, 140 + buttonRow * 480, 400, 400)

                        RaiseEvent StageProgressChanged(Nothing, Nothing)
                    End If

                Case Else
                    ' Ids of exactly two characters are read as a grid number; anything longer
                    ' uses the grid-and-slot form.
                    If StageButtonIds(i).Length = 2 Then
                        RaiseEvent StageProgressChanged(Nothing, Nothing)
                        ' Val reads the leading digits, so "09" gives row 8.
                        buttonRow = Val(StageButtonIds(i)) - 1

                        RaiseEvent StageProgressChanged(Nothing, Nothing)
                        ' Seven buttons per row; row 8 gives column 1, row 1, target
                        ' (320,380,80,80). Int of a non-negative quotient is plain integer
                        ' division.
                        StageButtonTargetBounds(i) = New Rectangle(80 + (buttonRow Mod 7) * 240, 140 + Int(buttonRow / 7) * 240, 80, 80)

                        RaiseEvent StageProgressChanged(Nothing, Nothing)
                        StageButtonPath(i) = New Rectangle(StageButtonTargetBounds(i).X + 10, StageButtonTargetBounds(i).Y + 10, StageButtonTargetBounds(i).Width - 20, StageButtonTargetBounds(i).Height - 20)

                        RaiseEvent StageProgressChanged(Nothing, Nothing)
                        StageButtonPathType(i) = "e"

                        RaiseEvent StageProgressChanged(Nothing, Nothing)
                        ' The source grid steps 480 from (260,260), so row 8 gives
                        ' (740,740,160,160).
                        StageButtonSourceBounds(i) = New Rectangle(260 + (buttonRow Mod 7) * 480, 260 + Int(buttonRow / 7) * 480, 160, 160)

                        RaiseEvent StageProgressChanged(Nothing, Nothing)
                    Else
                        RaiseEvent StageProgressChanged(Nothing, Nothing)
                        ' The first two characters give the grid number, the third is skipped and
                        ' the fourth gives slot 1-8, stored as 0-7.
                        buttonRow = Val(Mid(StageButtonIds(i), 1, 2)) - 1

                        RaiseEvent StageProgressChanged(Nothing, Nothing)
                        ' A fourth character that is missing or outside 1-8 gives an index outside
                        ' ButtonPath and throws.
                        buttonColumn = Val(Mid(StageButtonIds(i), 4, 1)) - 1

                        RaiseEvent StageProgressChanged(Nothing, Nothing)
                        ' Cells step 240 pixels and the grid starts at y 60; grid 09 gives row 8
                        ' and cell (240,300,240,240).
                        stageBackgroundRow = New Rectangle((buttonRow Mod 7) * 240, 60 + Int(buttonRow / 7) * 240, 240, 240)

                        RaiseEvent StageProgressChanged(Nothing, Nothing)
                        ' Slot offset is added to the cell corner; grid 09 with slot 3 uses offset
                        ' (16,16), giving target (256,316,100,100).
                        StageButtonTargetBounds(i) = New Rectangle(stageBackgroundRow.X + ButtonPath(buttonColumn, 0).X, _
                                                              stageBackgroundRow.Y + ButtonPath(buttonColumn, 0).Y, _
                                                              ButtonPath(buttonColumn, 0).Width, _
                                                              ButtonPath(buttonColumn, 0).Height)

                        RaiseEvent StageProgressChanged(Nothing, Nothing)
                        ' The box offset is relative to the target, so slot 3 gives
                        ' (256+42,316+42) = (298,358,40,40).
                        StageButtonPath(i) = New Rectangle(StageButtonTargetBounds(i).X + ButtonPath(buttonColumn, 1).X, _
                                                              StageButtonTargetBounds(i).Y + ButtonPath(buttonColumn, 1).Y, _
                                                              ButtonPath(buttonColumn, 1).Width, _
                                                              ButtonPath(buttonColumn, 1).Height)

                        RaiseEvent StageProgressChanged(Nothing, Nothing)
                        StageButtonPathType(i) = "e"

                        RaiseEvent StageProgressChanged(Nothing, Nothing)
                        ' The grid number is not used here, so every button with the same slot
                        ' shares one source region: slot offset plus 50, plus the slot's
                        ' patternRows row of 240, all doubled; slot 3 gives ((50+16)*2,
                        ' (50+16+1*240)*2) = (132,612,200,200).
                        StageButtonSourceBounds(i) = New Rectangle((50 + ButtonPath(buttonColumn, 0).X) * 2, _
                                                              (50 + ButtonPath(buttonColumn, 0).Y + patternRows(buttonColumn) * 240) * 2, _
                                                              200, _
                                                              200)

                        RaiseEvent StageProgressChanged(Nothing, Nothing)
                    End If
            End Select
        Next

    End Sub
    ''' <summary>
    ''' Raised only by CreateStageButtonRectangles, with both arguments Nothing.
    ''' </summary>
    Public Event StageProgressChanged(sender As Object, e As EventArgs)

End Module
