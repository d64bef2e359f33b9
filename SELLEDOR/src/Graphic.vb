' Draws a block of text into a new bitmap of a given size, choosing a font size whose wrapped text
' comes close to filling the height. RenderText first rewrites the text word by word for the
' chosen TextScramble mode. It masks characters found in Vovels or shuffles inner letters through
' ScrambleThis, keeping each word's leading and trailing non-letters. It then bisects the font
' size with the module-level HeightCalculator, reads back its split words, word sizes and line
' metrics, and draws line by line, justifying lines broken for width. TextScrambler applies the
' same rules to a single word; GraphicsCornerCalculator separately computes corners of a rotated
' square.
Imports System.Drawing.Imaging
Imports System.Math

Public Module Graphic
    ''' <summary>
    ''' Shared by every RenderText call. After the font search it still holds the split words, sizes
    ''' and line metrics of the last measurement, which the layout loop reads.
    ''' </summary>
    Private HeightCalculator As New DrawStringCalculator
    ''' <summary>
    ''' Semi-transparent white, two units thick scaled by AppScale.Height. It is built once when the
    ''' module initialises, so later changes to AppScale do not reach it.
    ''' </summary>
    Private StoryLinePen As New Pen(New SolidBrush(Color.FromArgb(128, 255, 255, 255)), 2 * AppScale.Height)

    ''' <summary>
    ''' Returns three corners of a square of side Wdt at Loc, rotated by Angle degrees about its
    ''' centre (Loc.X + Wdt/2, Loc.Y + Wdt/2). They come in the order upper-left, upper-right,
    ''' lower-left, which is the order Graphics.DrawImage takes for a destination parallelogram.
    ''' Each corner lies half a diagonal, Sqrt(2·Wdt²)/2, from the centre, at Angle − 45, Angle + 45
    ''' or Angle − 135 measured clockwise from straight up.
    ''' </summary>
    Function GraphicsCornerCalculator(ByVal Wdt As Single, ByVal Loc As Point, ByVal Angle As Single, ByVal ClockWise As Boolean) As PointF()
        Dim _Corners(2) As PointF

        If ClockWise = True Then
            ' Example: Angle 0 gives Loc, (Loc.X + Wdt, Loc.Y) and (Loc.X, Loc.Y + Wdt), the
            ' unrotated square. Angle 90 moves the first corner to the top-right, so an image
            ' drawn with these points turns a quarter turn clockwise.
            _Corners(0) = New PointF(Loc.X + (Wdt / 2) + (Sin(Math.PI / 180 * (Angle - 45)) * Math.Sqrt(2 * (Wdt ^ 2))) / 2, Loc.Y + (Wdt / 2) - (Cos(Math.PI / 180 * (Angle - 45)) * Math.Sqrt(2 * (Wdt ^ 2))) / 2)
            _Corners(1) = New PointF(Loc.X + (Wdt / 2) + (Sin(Math.PI / 180 * (Angle + 45)) * Math.Sqrt(2 * (Wdt ^ 2))) / 2, Loc.Y + (Wdt / 2) - (Cos(Math.PI / 180 * (Angle + 45)) * Math.Sqrt(2 * (Wdt ^ 2))) / 2)
            _Corners(2) = New PointF(Loc.X + (Wdt / 2) + (Sin(Math.PI / 180 * (Angle - 135)) * Math.Sqrt(2 * (Wdt ^ 2))) / 2, Loc.Y + (Wdt / 2) - (Cos(Math.PI / 180 * (Angle - 135)) * Math.Sqrt(2 * (Wdt ^ 2))) / 2)
        Else
            ' Counter-clockwise uses 360 − Angle, the same rotation mirrored, so Angle 90 here
            ' puts the first corner at the bottom-left.
            _Corners(0) = New PointF(Loc.X + (Wdt / 2) + (Sin(Math.PI / 180 * ((360 - Angle) - 45)) * Math.Sqrt(2 * (Wdt ^ 2))) / 2, Loc.Y + (Wdt / 2) - (Cos(Math.PI / 180 * ((360 - Angle) - 45)) * Math.Sqrt(2 * (Wdt ^ 2))) / 2)
            _Corners(1) = New PointF(Loc.X + (Wdt / 2) + (Sin(Math.PI / 180 * ((360 - Angle) + 45)) * Math.Sqrt(2 * (Wdt ^ 2))) / 2, Loc.Y + (Wdt / 2) - (Cos(Math.PI / 180 * ((360 - Angle) + 45)) * Math.Sqrt(2 * (Wdt ^ 2))) / 2)
            _Corners(2) = New PointF(Loc.X + (Wdt / 2) + (Sin(Math.PI / 180 * ((360 - Angle) - 135)) * Math.Sqrt(2 * (Wdt ^ 2))) / 2, Loc.Y + (Wdt / 2) - (Cos(Math.PI / 180 * ((360 - Angle) - 135)) * Math.Sqrt(2 * (Wdt ^ 2))) / 2)
        End If
        Return _Corners
    End Function

    ''' <summary>
    ''' Shuffles Src with Src.Length × 4 swaps of two positions drawn from AppRnd.Next(FirstChar +
    ''' 1, LastChar), so the character at FirstChar never moves.
    ''' </summary>
    Function ScrambleThis(ByVal Src As String, ByVal FirstChar As Integer, ByVal LastChar As Integer) As String
        Dim tmp As String = ""
        Dim sPos As Integer = 0, ePos As Integer = 0
        Dim wrd As String = Src

        ' Src comes back unchanged when LastChar − FirstChar is under 3, Src is shorter than three
        ' characters, or the range leaves Src. This includes the −1 and 1000 markers the callers
        ' pass when a word has no letters or only one. Example: "cat" with 1 and 3 is returned as
        ' is.
        If LastChar - FirstChar <= 2 Or Src.Length < 3 Or FirstChar < 1 Or LastChar > Src.Length Then
            wrd = Src
        Else
            For i As Integer = 1 To (Src.Length * 4) Step 1
                sPos = AppRnd.Next(FirstChar + 1, LastChar)
                ePos = AppRnd.Next(FirstChar + 1, LastChar)
                tmp = Mid(wrd, sPos, 1)
                Mid(wrd, sPos, 1) = Mid(wrd, ePos, 1)
                Mid(wrd, ePos, 1) = tmp
            Next
        End If
        Return wrd
    End Function
    ''' <summary>
    ''' Shared by TextScrambler and RenderText. The VovelsOff modes replace matched characters with
    ''' a period and never touch the first or last character of the word.
    ''' </summary>
    Public Enum TextScramble As Integer
        Plain = 0
        FirstVovelsOff = 1
        LastVovelsOff = 2
        AllVovelsOff = 3
        Scrambled = 4
    End Enum
    ''' <summary>
    ''' Applies one TextScramble mode to a single token. Leading and trailing characters not in
    ''' Alphabet are split off as strBegin and StrEnd, only the part between is changed, and the
    ''' three parts are joined again.
    ''' </summary>
    Function TextScrambler(ByVal strWord As String, ByVal ScrambleMode As TextScramble) As String
        Dim wrd As String = ""
        Dim _pos_A As Integer = 0, _pos_Z As Integer = 0
        Dim strBegin As String = "", StrEnd As String = ""
        Dim StrInput As String = strWord

        'Extract Begining and cut off junk
        For i As Integer = 1 To StrInput.Length Step 1
            ' Example: if brackets are not in Alphabet, "(word)," gives strBegin "(" and leaves
            ' "word),". The loop below then splits that into "word" and StrEnd "),".
            If InStr(Alphabet, Mid(StrInput, i, 1)) > 0 Then
                If i = 1 Then
                    strBegin = ""
                    Exit For
                Else
                    strBegin = Mid(StrInput, 1, i - 1)
                    StrInput = Mid(StrInput, i)
                    Exit For
                End If
            End If
        Next

        'Extract End and cut off junk
        For i As Integer = StrInput.Length To 1 Step -1
            If InStr(Alphabet, Mid(StrInput, i, 1)) > 0 Then
                If i = StrInput.Length Then
                    StrEnd = ""
                    Exit For
                Else
                    StrEnd = Mid(StrInput, i + 1)
                    StrInput = Mid(StrInput, 1, i)
                    Exit For
                End If
            End If
        Next

        'Parse words
        Select Case ScrambleMode

            Case TextScramble.Plain
                wrd = StrInput

            Case TextScramble.FirstVovelsOff
                wrd = StrInput
                ' Only positions 2 to Length − 1 are checked, so the first and last characters
                ' stay. Exit For masks just the first match.
                For i As Integer = 2 To wrd.Length - 1 Step 1
                    If InStr(Vovels, Mid(wrd, i, 1)) > 0 Then
                        Mid(wrd, i, 1) = "."
                        Exit For
                    End If
                Next

            Case TextScramble.LastVovelsOff
                wrd = StrInput
                ' Scans backwards, so only the last matching inner character is masked.
                For i As Integer = wrd.Length - 1 To 2 Step -1
                    If InStr(Vovels, Mid(wrd, i, 1)) > 0 Then
                        Mid(wrd, i, 1) = "."
                        Exit For
                    End If
                Next

            Case TextScramble.AllVovelsOff
                wrd = StrInput
                ' Masks every inner match; a word of two characters or fewer has no inner
                ' positions and is left unchanged.
                For i As Integer = 2 To wrd.Length - 1 Step 1
                    If InStr(Vovels, Mid(wrd, i, 1)) > 0 Then
                        Mid(wrd, i, 1) = "."
                    End If
                Next

            Case TextScramble.Scrambled
                wrd = StrInput
                ' Finds the first run of Alphabet characters: _pos_A is its first position and
                ' _pos_Z its last, and the scan stops at the next non-letter. Example: if the
                ' apostrophe is not in Alphabet, "don't" gives 1 and 3, too short for
                ' ScrambleThis, so the word returns unchanged.
                _pos_A = -1 : _pos_Z = 1000
                For i As Integer = 1 To wrd.Length Step 1
                    If InStr(Alphabet, Mid(wrd, i, 1)) > 0 AndAlso _pos_A = -1 Then
                        _pos_A = i
                    ElseIf InStr(Alphabet, Mid(wrd, i, 1)) > 0 AndAlso _pos_A <> -1 Then
                        _pos_Z = i
                    ElseIf _pos_A <> -1 Then
                        Exit For
                    End If
                Next
                wrd = ScrambleThis(wrd, _pos_A, _pos_Z)
        End Select

        Return strBegin & wrd & StrEnd
    End Function
    ''' <summary>
    ''' Returns a Wdt × Hgt ARGB bitmap with SrcTxt drawn in TextColor using FontFamily at the size
    ''' found below. The Graphics and Font are disposed before returning; the bitmap belongs to the
    ''' caller.
    ''' </summary>
    Function RenderText(ByVal SrcTxt As String, ByVal Wdt As Single, ByVal Hgt As Single, ByVal FontFamily As String, ByVal TextColor As SolidBrush, Optional ByVal DrawLines As Boolean = False, Optional ByVal Scrambling As TextScramble = Graphic.TextScramble.Plain) As Bitmap
        Dim Canvas As New Bitmap(Wdt, Hgt, PixelFormat.Format32bppArgb)
        Dim g As Graphics = Graphics.FromImage(Canvas)
        Dim fntP As Font
        Dim sText As String = ""
        Dim sBlended() As String, _S() As SizeF, sBlendedString As String
        Dim sp_hgt As Single = 0.0, sp_wth As Single = 0.0, sLine As String = ""
        Dim LineFeed As Boolean = False, fLineFeed As Boolean = False
        Dim _LocCurrent As New PointF(0, 0)

        Dim sPartBufer() As String, lngW As Single
        Dim GapWidth As Single = 0.0, TrialSize As Single = 100.0

        Dim prefix As String = "", postfix As String = "", singleword As String = ""


        Select Case Scrambling

            Case TextScramble.Plain
                sText = SrcTxt

            Case TextScramble.FirstVovelsOff

                ' Each CRLF becomes CRLF plus a space, so splitting on spaces ends a word at every
                ' line break. The break stays attached to the word before it, and the extra space
                ' is removed again after the loop.
                ReDim sBlended(SrcTxt.Replace(vbCrLf, vbCrLf & " ").Split(" ").Count - 1)
                sBlended = SrcTxt.Replace(vbCrLf, vbCrLf & " ").Split(" ")
                For i As Integer = 0 To sBlended.Length - 1 Step 1

                    prefix = ""
                    postfix = ""
                    singleword = sBlended(i)

                    ' Same prefix and postfix split as in TextScrambler, applied to each
                    ' space-separated word.
                    For sc As Integer = 1 To singleword.Length Step 1
                        If InStr(Alphabet, Mid(singleword, sc, 1)) > 0 Then
                            If sc = 1 Then
                                prefix = "" : Exit For
                            Else
                                prefix = Mid(singleword, 1, sc - 1) : singleword = Mid(singleword, sc) : Exit For
                            End If
                        End If
                    Next

                    For sc As Integer = singleword.Length To 1 Step -1
                        If InStr(Alphabet, Mid(singleword, sc, 1)) > 0 Then
                            If sc = singleword.Length Then
                                postfix = "" : Exit For
                            Else
                                postfix = Mid(singleword, sc + 1)
                                singleword = Mid(singleword, 1, sc)
                                Exit For
                            End If
                        End If
                    Next

                    sBlendedString = singleword

                    For w As Integer = 2 To sBlendedString.Length - 1 Step 1
                        If InStr(Vovels, Mid(sBlendedString, w, 1)) > 0 Then
                            Mid(sBlendedString, w, 1) = "." : Exit For
                        End If
                    Next
                    ' Runs of spaces give empty words, which are kept, so the original spacing
                    ' survives; Trim below drops the final added space.
                    sText &= prefix & sBlendedString & postfix & " "

                Next
                sText = sText.Replace(vbCrLf & " ", vbCrLf)
                sText = Trim(sText)

            ' This case and the two after it repeat the split and the prefix and postfix handling;
            ' they differ only in how the inner letters are changed.
            Case TextScramble.LastVovelsOff
                ReDim sBlended(SrcTxt.Replace(vbCrLf, vbCrLf & " ").Split(" ").Count - 1)
                sBlended = SrcTxt.Replace(vbCrLf, vbCrLf & " ").Split(" ")
                For i As Integer = 0 To sBlended.Length - 1 Step 1

                    prefix = ""
                    postfix = ""
                    singleword = sBlended(i)

                    For sc As Integer = 1 To singleword.Length Step 1
                        If InStr(Alphabet, Mid(singleword, sc, 1)) > 0 Then
                            If sc = 1 Then
                                prefix = "" : Exit For
                            Else
                                prefix = Mid(sBlended(i), 1, sc - 1) : singleword = Mid(sBlended(i), sc) : Exit For
                            End If
                        End If
                    Next

                    For sc As Integer = singleword.Length To 1 Step -1
                        If InStr(Alphabet, Mid(singleword, sc, 1)) > 0 Then
                            If sc = singleword.Length Then
                                postfix = "" : Exit For
                            Else
                                postfix = Mid(singleword, sc + 1)
                                singleword = Mid(singleword, 1, sc)
                                Exit For
                            End If
                        End If
                    Next

                    sBlendedString = singleword
                    ' A backward scan masks only the last inner match.
                    For w As Integer = sBlendedString.Length - 1 To 2 Step -1
                        If InStr(Vovels, Mid(sBlendedString, w, 1)) > 0 Then
                            Mid(sBlendedString, w, 1) = "." : Exit For
                        End If
                    Next

                    sText &= prefix & sBlendedString & postfix & " "

                Next
                sText = sText.Replace(vbCrLf & " ", vbCrLf)
                sText = Trim(sText)

            Case TextScramble.AllVovelsOff
                ReDim sBlended(SrcTxt.Replace(vbCrLf, vbCrLf & " ").Split(" ").Count - 1)
                sBlended = SrcTxt.Replace(vbCrLf, vbCrLf & " ").Split(" ")
                For i As Integer = 0 To sBlended.Length - 1 Step 1

                    prefix = ""
                    postfix = ""
                    singleword = sBlended(i)

                    For sc As Integer = 1 To singleword.Length Step 1
                        If InStr(Alphabet, Mid(singleword, sc, 1)) > 0 Then
                            If sc = 1 Then
                                prefix = "" : Exit For
                            Else
                                prefix = Mid(sBlended(i), 1, sc - 1) : singleword = Mid(sBlended(i), sc) : Exit For
                            End If
                        End If
                    Next

                    For sc As Integer = singleword.Length To 1 Step -1
                        If InStr(Alphabet, Mid(singleword, sc, 1)) > 0 Then
                            If sc = singleword.Length Then
                                postfix = "" : Exit For
                            Else
                                postfix = Mid(singleword, sc + 1)
                                singleword = Mid(singleword, 1, sc)
                                Exit For
                            End If
                        End If
                    Next

                    sBlendedString = singleword
                    For w As Integer = 2 To sBlendedString.Length - 1 Step 1
                        ' No Exit For here, so all inner matches are masked.
                        If InStr(Vovels, Mid(sBlendedString, w, 1)) > 0 Then Mid(sBlendedString, w, 1) = "."
                    Next

                    sText &= prefix & sBlendedString & postfix & " "
                Next
                sText = sText.Replace(vbCrLf & " ", vbCrLf)
                sText = Trim(sText)

            Case TextScramble.Scrambled
                Dim _pos_A As Integer = -1, _pos_Z As Integer = 1000

                ReDim sBlended(SrcTxt.Replace(vbCrLf, vbCrLf & " ").Split(" ").Count - 1)
                sBlended = SrcTxt.Replace(vbCrLf, vbCrLf & " ").Split(" ")
                For i As Integer = 0 To sBlended.Length - 1 Step 1

                    prefix = ""
                    postfix = ""
                    singleword = sBlended(i)

                    For sc As Integer = 1 To singleword.Length Step 1
                        If InStr(Alphabet, Mid(singleword, sc, 1)) > 0 Then
                            If sc = 1 Then
                                prefix = "" : Exit For
                            Else
                                prefix = Mid(sBlended(i), 1, sc - 1) : singleword = Mid(sBlended(i), sc) : Exit For
                            End If
                        End If
                    Next

                    For sc As Integer = singleword.Length To 1 Step -1
                        If InStr(Alphabet, Mid(singleword, sc, 1)) > 0 Then
                            If sc = singleword.Length Then
                                postfix = "" : Exit For
                            Else
                                postfix = Mid(singleword, sc + 1)
                                singleword = Mid(singleword, 1, sc)
                                Exit For
                            End If
                        End If
                    Next

                    sBlendedString = singleword

                    ' Reset for each word; run detection works as in TextScrambler.
                    _pos_A = -1 : _pos_Z = 1000
                    For si As Integer = 1 To sBlendedString.Length Step 1
                        If InStr(Alphabet, Mid(sBlendedString, si, 1)) > 0 AndAlso _pos_A = -1 Then
                            _pos_A = si
                        ElseIf InStr(Alphabet, Mid(sBlendedString, si, 1)) > 0 AndAlso _pos_A <> -1 Then
                            _pos_Z = si
                        ElseIf _pos_A <> -1 Then
                            Exit For
                        End If
                    Next

                    ' Words shorter than three letters are kept as they are. Longer ones go
                    ' through ScrambleThis, which still leaves them alone when their first letter
                    ' run is too short.
                    If sBlendedString.Length < 3 Then
                        sText &= prefix & singleword & postfix & " "
                    Else
                        sText &= prefix & ScrambleThis(sBlendedString, _pos_A, _pos_Z) & postfix & " "
                    End If
                Next
                sText = sText.Replace(vbCrLf & " ", vbCrLf)
                sText = Trim(sText)

        End Select


        ' Binary search over font sizes 0 to 200. Example: if trial 100 is too tall, maxSize
        ' becomes 100; if trial 50 then fits, minSize becomes 50 and the next trial is 75. After
        ' ten halvings the interval is about 0.2 wide.
        Dim minSize As Single = 0, maxSize As Single = 200, Iterations As Integer = 0

        Do
            TrialSize = (maxSize + minSize) / 2
            ' The previous trial's font is disposed before a new one replaces it; the last one is
            ' kept for drawing.
            If fntP IsNot Nothing Then fntP.Dispose()
            fntP = New Font(FontFamily, TrialSize)
            ' CalculateHeight is passed the text, the trial font and Wdt; the height it reports is
            ' compared with Hgt.
            HeightCalculator.CalculateHeight(g, sText, fntP, Wdt)

            If HeightCalculator.CalculatedTextHeight > Hgt Then
                maxSize = TrialSize
            ElseIf HeightCalculator.CalculatedTextHeight < Hgt Then
                minSize = TrialSize
            Else
                Exit Do
            End If
            Iterations += 1

            ' After ten trials the search stops at the first size whose text fits. Sizes still too
            ' tall keep it going, up to a limit of 100 trials, and an exact match ends it at once.
            If Iterations > 10 AndAlso HeightCalculator.CalculatedTextHeight < Hgt Then
                Exit Do
            End If
            If Iterations > 100 Then Exit Do
            ' DoEvents keeps the window responsive during the search. The values read after the
            ' loop come from the last CalculateHeight call on the shared HeightCalculator.
            Application.DoEvents()
        Loop

        ' Spreads the unused height over the lines. Example: Hgt 300, a measured height of 280 and
        ' 4 lines of standard height 70 give a line step of 75.
        sp_hgt = HeightCalculator.StandardLineHeight + (Hgt - HeightCalculator.CalculatedTextHeight) / HeightCalculator.LineCount
        sp_wth = HeightCalculator.StandardSpaceWidth
        ' Layout uses the words and sizes as HeightCalculator split them, not sText.
        ' SplitWordSizes must have one entry per word, in the same order.
        sBlended = DirectCast(HeightCalculator.SplitWords, String())
        _S = DirectCast(HeightCalculator.SplitWordSizes, SizeF())

        _LocCurrent.X = 0 : _LocCurrent.Y = 0 : sLine = ""
        For lines As Integer = 0 To sBlended.Length - 1 Step 1
            ' The next word would pass the right edge. Decrementing the loop counter revisits this
            ' word as the first word of the next line; a word wider than a whole line stays on its
            ' empty line.
            If (_LocCurrent.X + (_S(lines).Width)) > Wdt AndAlso sLine <> "" Then
                LineFeed = True : fLineFeed = True
                lines -= 1
            Else
                sLine &= sBlended(lines) & " "
                _LocCurrent.X = _LocCurrent.X + (_S(lines).Width + sp_wth)
                ' A word carrying a line break ends the line as a hard break. LineFeed is set but
                ' fLineFeed is cleared, so the line is drawn left-aligned rather than justified.
                If InStr(sLine, vbNewLine) > 0 Then LineFeed = True : fLineFeed = False
            End If
            ' A line is flushed on either kind of break or after the last word.
            If LineFeed = True Or lines = sBlended.Length - 1 Then
                _LocCurrent.X = 0
                ' Removes the break characters so they are not drawn.
                sLine = Trim(sLine).Replace(vbCrLf, "")
                If fLineFeed = True Then
                    sPartBufer = sLine.Split(" ")
                    lngW = 0
                    For sIndx As Integer = 0 To sPartBufer.Length - 1 Step 1
                        lngW += g.MeasureString(sPartBufer(sIndx), fntP).Width
                    Next
                    ' Justification shares the width left after all the words between the gaps.
                    ' Example: Wdt 400 and three words totalling 340 give gaps of 30. Math.Max
                    ' keeps a one-word line from dividing by zero; that word is then drawn flush
                    ' right.
                    GapWidth = (Wdt - lngW) / Math.Max(1, sPartBufer.Length - 1)
                    For lngPerfBreak As Integer = 0 To sPartBufer.Length - 2 Step 1
                        S = g.MeasureString(sPartBufer(lngPerfBreak), fntP)
                        g.DrawString(sPartBufer(lngPerfBreak), fntP, TextColor, _LocCurrent)
                        _LocCurrent.X += S.Width + GapWidth
                    Next
                    ' The last word is placed against the right edge by its own width rather than
                    ' by the accumulated gaps, so the right margin stays exact.
                    S = g.MeasureString(sPartBufer(sPartBufer.Length - 1), fntP)
                    g.DrawString(sPartBufer(sPartBufer.Length - 1), fntP, TextColor, New PointF(Wdt - S.Width, _LocCurrent.Y))
                Else
                    ' Hard-break lines and the final line advance Y here and again below, so they
                    ' are followed by an extra line step. A rule is drawn at each step when
                    ' DrawLines is set.
                    g.DrawString(sLine, fntP, TextColor, _LocCurrent)
                    _LocCurrent.Y += sp_hgt
                    If DrawLines = True Then g.DrawLine(StoryLinePen, New Point(0, _LocCurrent.Y), New Point(Wdt, _LocCurrent.Y))
                End If

                sLine = "" : _LocCurrent.X = 0 : _LocCurrent.Y += sp_hgt : If DrawLines = True Then g.DrawLine(StoryLinePen, New Point(0, _LocCurrent.Y), New Point(Wdt, _LocCurrent.Y))
                LineFeed = False : fLineFeed = False
            End If
        Next

        g.Dispose()
        fntP.Dispose()

        Return Canvas
    End Function

End Module
