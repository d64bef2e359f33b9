' Estimates how tall a string will be when word-wrapped to a given width, measuring each
' space-separated word with the supplied Graphics and font. CalculateHeight must run first: it
' fills the word and size arrays, the space size and the line count, which the read-only
' properties then return.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Public Class DrawStringCalculator
    Private Words() As String
    Private WordSizes() As SizeF
    Private StandardSpaceSize As SizeF
    Private CalculatedHeight As Single
    Private NumberOfLines As Integer

    Public Function CalculateHeight(ByVal Grp As Graphics, ByVal Txt As String, ByVal Fnt As Font, ByVal Wdt As Single) As Single
        ' A space is added after each newline so the newline stays at the end of the word before
        ' it. For example, "a" & vbNewLine & "b" splits into "a" & vbNewLine and "b", and the
        ' first word then triggers a line break.
        ReDim Words(0 To Txt.Replace(vbNewLine, vbNewLine & " ").Split(" ").Count - 1)
        ReDim WordSizes(0 To Words.Count - 1)
        Words = Txt.Replace(vbNewLine, vbNewLine & " ").Split(" ")
        StandardSpaceSize = Grp.MeasureString(" ", Fnt)
        Dim TotalPoint As PointF = New Point(0, 0)
        NumberOfLines = 1
        Dim NewLineCounter As Integer = 0
        For w As Integer = 0 To Words.Length - 1
            WordSizes(w) = Grp.MeasureString(Words(w).Replace(vbNewLine, ""), Fnt)
            ' A word that would pass the width moves to a new line and is retried. After ten wraps
            ' in a row the word is placed anyway, so a word wider than Wdt adds ten lines instead
            ' of looping forever.
            If TotalPoint.X + WordSizes(w).Width > Wdt AndAlso NewLineCounter < 10 Then
                TotalPoint.X = 0
                TotalPoint.Y += StandardSpaceSize.Height
                NumberOfLines += 1
                NewLineCounter += 1
                ' Decrementing the loop variable makes Next revisit this same word on the new
                ' line.
                w -= 1
            Else
                NewLineCounter = 0
                TotalPoint.X += (WordSizes(w).Width + StandardSpaceSize.Width)
                If InStr(Words(w), vbNewLine) > 0 Then
                    TotalPoint.X = 0
                    ' A word ending in a newline advances two line heights and counts two lines.
                    TotalPoint.Y += StandardSpaceSize.Height * 2
                    NumberOfLines += 2
                End If
            End If
        Next
        ' Height is the top of the last line plus one line height. For example, three wrapped
        ' lines of height 15 give Y = 30 and a result of 45.
        CalculatedHeight = TotalPoint.Y + StandardSpaceSize.Height
        Return CalculatedHeight
    End Function

    Public ReadOnly Property StandardLineHeight As Single
        Get
            Return StandardSpaceSize.Height
        End Get
    End Property

    Public ReadOnly Property StandardSpaceWidth As Single
        Get
            Return StandardSpaceSize.Width
        End Get
    End Property

    Public ReadOnly Property CalculatedTextHeight As Single
        Get
            Return CalculatedHeight
        End Get
    End Property

    Public ReadOnly Property LineCount As Integer
        Get
            Return NumberOfLines
        End Get
    End Property

    ''' <summary>
    ''' These words keep their newline characters, but their sizes were measured without them.
    ''' </summary>
    Public ReadOnly Property SplitWords As Array
        Get
            Return Words
        End Get
    End Property

    Public ReadOnly Property SplitWordSizes As Array
        Get
            Return WordSizes
        End Get
    End Property

End Class
