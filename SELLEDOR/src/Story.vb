
''' <summary>
''' Holds one story with exactly ten true/false questions, indexed 0 to 9. The expected order is
''' LoadStory, then Given for each question, then Commit.
''' </summary>
Public Class Story

    Private StoryStage As String
    Private StoryID As Long
    Private StoryCaption As String
    Private StoryText As String
    Private StoryTheme As String
    Private StoryWordCount As Integer
    Private StorySyllableCount As Integer
    Private StoryLetterCount As Integer
    Private StoryGoal As Long
    Private StoryReadCount As Long
    Private StoryQuestions(9) As String
    Private StoryQuestionIds(9) As Long
    Private StoryAnswers(9) As String
    Private StoryWPM As Long = 0
    Private StoryLPM As Long = 0
    Private StorySPM As Long = 0
    Private GivenAnswers(9) As Boolean
    Private Answered(9) As Boolean
    Private Success As Boolean
    Private ComprehensionRating As Integer
    Private ReadingRating As Integer
    Private StoryWPMGoal As Long = 0
    Private StorySPMGoal As Long = 0
    Private StoryLPMGoal As Long = 0
    Private StoryReadTime As Long = 0

    ''' <summary>
    ''' The result must have at least ten rows. Story fields come from row 0, and question i comes
    ''' from columns 7 to 9 of row i. An ID above 0 asks for that story, as the story editor does;
    ''' otherwise the server chooses. This function always returns True.
    ''' </summary>
    Public Function LoadStory(ByVal StageID As String, Optional ByVal ID As Long = 0) As Boolean
        Dim Table As DataTable = Database.Retrieve(String.Format("dbo.GetStory N'{0}',N'{1}',N'{2}'", SelledorUsr.Replace("'", "''"), SelledorPwd.Replace("'", "''"), AppLang.Replace("'", "''")) & If(ID > 0, "," & ID, ""), Nothing)
        StoryStage = StageID
        With Table.Rows(0)
            StoryID = .Item(0)
            StoryTheme = .Item(1)
            StoryCaption = .Item(2)
            StoryText = .Item(3)
            StoryLetterCount = .Item(4)
            StorySyllableCount = .Item(5)
            StoryWordCount = .Item(6)
            StoryReadCount = .Item(10)

            ' Copy question 
            For i As Integer = 0 To 9
                ' Clearing Answered means all ten questions must be answered again before Commit
                ' or Comprehension act.
                Answered(i) = False
                With Table.Rows(i)
                    StoryQuestionIds(i) = .Item(7)
                    StoryQuestions(i) = .Item(8)
                    StoryAnswers(i) = .Item(9)
                End With
            Next

            Table.Dispose()
            ' If we are dealing with a diagnostic story then we dont have goals
            If StageID = "Seviye tespit" Then
                StoryGoal = 0
                StoryWPMGoal = 0
                StorySPMGoal = 0
                StoryLPMGoal = 0
            Else
                ' Calculate goal by fetching and calculating the user goals
                Table = Database.Retrieve(String.Format("dbo.GetUserGoals N'{0}',N'{1}'", SelledorUsr.Replace("'", "''"), SelledorPwd.Replace("'", "''")), Nothing)
                Dim WpmGoal As Single = Table.Rows(0).Item(0)
                Dim SpmGoal As Single = Table.Rows(0).Item(1)
                Dim LpmGoal As Single = Table.Rows(0).Item(2)
                Table.Dispose()
                StoryWPMGoal = LpmGoal
                StorySPMGoal = SpmGoal
                StoryLPMGoal = WpmGoal

                ' Convert the WPM,SPM,LPM goal to time goal
                WpmGoal = (StoryLetterCount * 60000I) / WpmGoal
                SpmGoal = (StorySyllableCount * 60000I) / SpmGoal
                LpmGoal = (StoryWordCount * 60000I) / LpmGoal

                ' Get Minimum goal for the representative understloood goal
                StoryGoal = Math.Min(Math.Min(WpmGoal, SpmGoal), LpmGoal)

            End If

        End With

        Return True
    End Function

    ''' <summary>
    ''' Does nothing unless all ten questions have been answered, so an unfinished reading is never
    ''' submitted.
    ''' </summary>
    Public Sub Commit(ByVal ReadTimeMs As Long, Optional ByVal TextReading As Boolean = True)
        ' Make sure that the reading time for the read is at least 90% of the goal
        ' This is done to protect the student from possible abuse (unwanted behavior)
        If Completed = False Then Exit Sub
        ' With a 30000 ms goal, any time under 27000 ms counts as 27000 ms.
        ReadTimeMs = Math.Max(ReadTimeMs, StoryGoal * 0.9)

        ' Copy reading attributes
        If TextReading = True Then StoryReadTime = ReadTimeMs Else StoryReadTime = StoryGoal

        ' Calculate answer information
        Dim Answers As String = "", ValidInfo As Long
        ' Each question adds "(Q=id <expected>=<given>)". The id is padded by the literal format,
        ' so 12345 becomes "000 012 345".
        For i As Integer = 0 To 9
            ' StoryAnswers holds strings, so the text is converted to Boolean here. Text that is
            ' neither a Boolean nor a number throws.
            If StoryAnswers(i) Then
                Answers &= "(Q=" & StoryQuestionIds(i).ToString("000 000 000") & " <T>="
            Else
                Answers &= "(Q=" & StoryQuestionIds(i).ToString("000 000 000") & " <F>="
            End If

            If (GivenAnswers(i)) Then
                Answers &= "<T>)"
            Else
                Answers &= "<F>)"
            End If
        Next

        ' Get WPM,SPM QPM values
        If TextReading = True Then StoryWPM = 60000I / ReadTimeMs * StoryWordCount Else StoryWPM = StoryWPMGoal
        If TextReading = True Then StorySPM = 60000I / ReadTimeMs * StorySyllableCount Else StorySPM = StorySPMGoal
        If TextReading = True Then StoryLPM = 60000I / ReadTimeMs * StoryLetterCount Else StoryLPM = StoryLPMGoal

        ValidInfo = (StoryGoal * 1.25)

        ' Get reading rating
        If StoryReadTime > StoryGoal * 1.45 Then
            ReadingRating = 0
        ElseIf StoryReadTime > StoryGoal * 1.4 Then
            ReadingRating = 1
        ElseIf StoryReadTime > StoryGoal * 1.35 Then
            ReadingRating = 2
        ElseIf StoryReadTime > StoryGoal * 1.3 Then
            ReadingRating = 3
        ElseIf StoryReadTime > StoryGoal * 1.25 Then
            ReadingRating = 4
        ElseIf StoryReadTime > StoryGoal * 1.2 Then
            ReadingRating = 5
        ElseIf StoryReadTime > StoryGoal * 1.15 Then
            ReadingRating = 6
        ElseIf StoryReadTime > StoryGoal * 1.1 Then
            ReadingRating = 7
        ElseIf StoryReadTime > StoryGoal * 1.05 Then
            ReadingRating = 8
        ElseIf StoryReadTime > StoryGoal * 1.0 Then
            ReadingRating = 9
        Else
            ReadingRating = 10
        End If
        If StoryGoal = 0 Then ReadingRating = 10

        ' Get reading success based on reading and comprehension
        ' This is important becasue we still will deliver the content but we might show a sad face on score screen 
        ' This is required for teachers to allow oppurtunity to user to catch up with the text subject without falling any gap.
        ' If reading speed is below 5 start then we are still fine since the slower the better the knowledge obtained in teachers POV 
        Success = ((If(ReadingRating >= 5 Or StoryGoal = 0, True, False)) Or True)
        ' After this line, Success is true exactly when at least seven of the ten answers are
        ' correct.
        Success = Success And Comprehension >= 7

        ' Get comprehension rating and make sure comprehension rating is above 0 ( minus values does not make sense )
        ComprehensionRating = Comprehension - 5

        Dim Table As DataTable = Nothing
        Dim CMD As String = ""
        CMD = "dbo.SubmitReadingPerformance N'{0}',N'{1}',N'{2}',{3},{4},{5},{6},{7},N'{8}'"
        ' Answers holds only digits, spaces, brackets, "<", ">", "=", "T", "F" and "Q", so it
        ' contains no quote.
        CMD = String.Format(CMD, SelledorUsr.Replace("'", "''"), SelledorPwd.Replace("'", "''"), StoryStage.Replace("'", "''"), StoryID, WPM.ToString("#0"), LPM.ToString("#0"), SPM.ToString("#0"), Comprehension.ToString("#0"), Answers)
        ' Results are submitted before stars are set. If this call throws, no stars are written.
        Table = Database.Retrieve(CMD, Nothing)
        Table.Dispose()

        ' If the stories completed and success score is good then set the stars
        If Success = True Then
            Table = Database.Retrieve(String.Format("dbo.SetUserStars N'{0}',N'{1}',N'{2}',{3}", SelledorUsr.Replace("'", "''"), SelledorPwd.Replace("'", "''"), StoryStage.Replace("'", "''"), OverAllStars), Nothing)
            Table.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Uses the ID from the last LoadStory. Before any load this is 0.
    ''' </summary>
    Public Sub Cancel()
        ' Cancel current story by deleting the marked entry in the database
        Dim Table As DataTable = Database.Retrieve(String.Format("dbo.CancelRead N'{0}',N'{1}',{2}", SelledorUsr.Replace("'", "''"), SelledorPwd.Replace("'", "''"), StoryID), Nothing)
        Table.Dispose()
    End Sub

    ''' <summary>
    ''' True only once Given has been set for every index 0 to 9.
    ''' </summary>
    Public ReadOnly Property Completed As Boolean
        Get
            Dim R As Boolean = True
            For i As Integer = 0 To 9
                R = R And Answered(i)
            Next
            Return R
        End Get
    End Property
    Public ReadOnly Property Stage As String
        Get
            Return StoryStage
        End Get
    End Property

    Public ReadOnly Property ID As Long
        Get
            Return StoryID
        End Get
    End Property

    Public ReadOnly Property Caption As String
        Get
            Return StoryCaption
        End Get
    End Property

    Public ReadOnly Property Text As String
        Get
            Return StoryText
        End Get
    End Property
    Public ReadOnly Property Theme As String
        Get
            Return StoryTheme
        End Get
    End Property

    Public ReadOnly Property WordCount As Integer
        Get
            Return StoryWordCount
        End Get
    End Property

    Public ReadOnly Property SyllableCount As Integer
        Get
            Return StorySyllableCount
        End Get
    End Property

    Public ReadOnly Property LetterCount As Integer
        Get
            Return StoryLetterCount
        End Get
    End Property

    Public ReadOnly Property Goal As Long
        Get
            Return StoryGoal
        End Get
    End Property

    Public ReadOnly Property ReadCount As Long
        Get
            Return StoryReadCount
        End Get
    End Property

    ''' <summary>
    ''' An index above 9 throws. The same index rule applies to Question, Answer and Given.
    ''' </summary>
    Default Public ReadOnly Property QuestionID(ByVal QID As Byte) As Long
        Get
            Return StoryQuestionIds(QID)
        End Get
    End Property

    Public ReadOnly Property Question(ByVal QID As Byte) As String
        Get
            Return StoryQuestions(QID)
        End Get
    End Property
    Public ReadOnly Property Answer(ByVal QID) As Boolean
        Get
            Return StoryAnswers(QID)
        End Get
    End Property

    ''' <summary>
    ''' Setting an answer again overwrites it, and the question still counts as answered once.
    ''' </summary>
    Public WriteOnly Property Given(ByVal QID As Byte) As Boolean
        Set(ByVal value As Boolean)
            GivenAnswers(QID) = value
            Answered(QID) = True
        End Set
    End Property

    ''' <summary>
    ''' Returns -1 until every question is answered, otherwise 0 to 10.
    ''' </summary>
    Public ReadOnly Property Comprehension As Integer
        Get
            If Completed = False Then Return -1
            Dim Corrects As Integer = 0
            For i As Integer = 0 To 9
                If StoryAnswers(i) = GivenAnswers(i) Then Corrects += 1
            Next
            Return Corrects
        End Get
    End Property

    Public ReadOnly Property Succeeded As Boolean
        Get
            Return Success
        End Get
    End Property

    Public ReadOnly Property ComprehensionStars As Integer
        Get
            ' ComprehensionRating is Comprehension - 5, so 4 correct is stored as -1 and shown
            ' here as 0.
            Return Math.Max(ComprehensionRating, 0)
        End Get
    End Property

    Public ReadOnly Property ReadingStars As Integer
        Get
            Return ReadingRating
        End Get
    End Property

    Public ReadOnly Property WPMGoal As Long
        Get
            Return StoryWPMGoal
        End Get
    End Property

    Public ReadOnly Property SPMGoal As Long
        Get
            Return StorySPMGoal
        End Get
    End Property

    Public ReadOnly Property LPMGoal As Long
        Get
            Return StoryLPMGoal
        End Get
    End Property

    Public ReadOnly Property LPM As Long
        Get
            Return StoryLPM
        End Get
    End Property
    Public ReadOnly Property SPM As Long
        Get
            Return StorySPM
        End Get
    End Property
    Public ReadOnly Property WPM As Long
        Get
            Return StoryWPM
        End Get
    End Property
    Public ReadOnly Property ReadTime As Long
        Get
            Return StoryReadTime
        End Get
    End Property
    ''' <summary>
    ''' Reading 10 with comprehension 10 gives Int(7 + 3) - 5 = 5. Reading 5 with comprehension 7
    ''' gives Int(3.5 + 2.1) - 5 = 0. The result is therefore 0 to 5.
    ''' </summary>
    Public ReadOnly Property OverAllStars As Integer
        Get
            ' If user couldn't pass threshold or he couldn't read faste enough then go for overall star as zero
            If ReadingRating < 5 Or Comprehension < 7 Then Return 0 Else Return Math.Max(0, Int(ReadingRating * 0.7 + Comprehension * 0.3) - 5)
        End Get
    End Property
End Class
