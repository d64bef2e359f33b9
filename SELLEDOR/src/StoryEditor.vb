' A form for editing reading stories, each with ten true/false questions. It lists stories in a
' grid, loads the picked one into the text boxes and radio buttons, counts words, letters and
' vowels in the story text, cleans up characters and punctuation, and saves the story and then
' each question through stored procedures. Data flows from RefreshStories into the grid, from a
' grid click through GetStory into the controls, and back out through BtSave_Click. Edits raise
' Flagger, which sets ChangeMade so the load and new-story actions can ask before discarding work.
' StartEditor must fill the three row arrays before any other method touches them, since every
' method indexes them 0 to 9.
Partial Public Class StoryEditor
    ''' <summary>
    ''' Holds the grid's data source; the previous table is disposed on each refresh before it is
    ''' replaced.
    ''' </summary>
    Dim StoryListTable As DataTable
    ''' <summary>
    ''' Set by Flagger on any edit and cleared after load, reset or save, so it means the controls
    ''' differ from what was last loaded or saved.
    ''' </summary>
    Dim ChangeMade As Boolean = False
    ''' <summary>
    ''' Questions, Trues and Falses are parallel: index i in all three is the same question row, and
    ''' each question box keeps its database id in AccessibleName.
    ''' </summary>
    Dim Questions(9) As TextBox
    Dim Trues(9) As RadioButton
    Dim Falses(9) As RadioButton
    ''' <summary>
    ''' True when the loaded theme held the marker TASLAK, or after a reset; BtSave_Click then puts
    ''' "TASLAK " back in front of the theme it sends.
    ''' </summary>
    Dim IsTemplate As Boolean = True
    ''' <summary>
    ''' Shared by the story text, caption and every question box; replaced and resized only by the
    ''' Ctrl+wheel handler.
    ''' </summary>
    Dim StoryFont As Font
    Dim StoryFontSize As Single = 9
    Private Sub StartEditor(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The arrays are filled first, because the refresh, the handler loop and ResetAll all
        ' index them.
        Questions(0) = dbQ0
        Questions(1) = dbQ1
        Questions(2) = dbQ2
        Questions(3) = dbQ3
        Questions(4) = dbQ4
        Questions(5) = dbQ5
        Questions(6) = dbQ6
        Questions(7) = dbQ7
        Questions(8) = dbQ8
        Questions(9) = dbQ9
        Trues(0) = dbT0
        Trues(1) = dbT1
        Trues(2) = dbT2
        Trues(3) = dbT3
        Trues(4) = dbT4
        Trues(5) = dbT5
        Trues(6) = dbT6
        Trues(7) = dbT7
        Trues(8) = dbT8
        Trues(9) = dbT9
        Falses(0) = dbF0
        Falses(1) = dbF1
        Falses(2) = dbF2
        Falses(3) = dbF3
        Falses(4) = dbF4
        Falses(5) = dbF5
        Falses(6) = dbF6
        Falses(7) = dbF7
        Falses(8) = dbF8
        Falses(9) = dbF9
        RefreshStories(Nothing, Nothing)
        AddHandler dbStoryTheme.TextChanged, AddressOf Flagger
        AddHandler dbStoryCaption.TextChanged, AddressOf Flagger
        AddHandler dbStoryText.TextChanged, AddressOf Flagger
        For i As Integer = 0 To 9
            AddHandler Questions(i).TextChanged, AddressOf Flagger
            AddHandler Trues(i).CheckedChanged, AddressOf Flagger
            AddHandler Falses(i).CheckedChanged, AddressOf Flagger
        Next
        ResetAll()
        StoryFont = New Font("Calibri", StoryFontSize)
        dbStoryText.Font = StoryFont
        ChangeMade = False
    End Sub
    Private Sub Flagger(sender As Object, e As EventArgs)
        ' Only a change to the story text recounts; other fields just mark the form as changed.
        If sender IsNot Nothing AndAlso sender.Equals(dbStoryText) Then Calculate()
        ChangeMade = True
    End Sub
    Private Sub ResetAll()
        ' When SpecialKeys() returns True the form is moved and sized to fixed coordinates.
        If (SpecialKeys() = True) Then
            Me.Left = 1920
            Me.Top = 1080
            Me.Width = 1920
            Me.Height = 1040
        End If
        dbStoryID.Text = ""
        lbWC.Text = ""
        lbSC.Text = ""
        lbLC.Text = ""
        dbStoryCaption.Text = ""
        dbStoryText.Text = ""
        For i As Integer = 0 To 9
            Questions(i).Text = ""
            ' An empty AccessibleName makes BtSave_Click send question id 0.
            Questions(i).AccessibleName = ""
            Trues(i).Checked = False
            Falses(i).Checked = False
        Next
        ChangeMade = False
        IsTemplate = True
    End Sub
    Private Sub RefreshStories(sender As Object, e As EventArgs) Handles btRefresh.Click
        If StoryListTable IsNot Nothing Then StoryListTable.Dispose()
        ' Quotes in the strings are doubled so they stay inside the N'...' literals of the
        ' command.
        StoryListTable = Database.Retrieve("dbo.GetStoryList N'" + SelledorUsr.Replace("'", "''") + "',N'" + SelledorPwd.Replace("'", "''") + "'", Nothing)
        StoryList.DataSource = StoryListTable
        ' Columns 0 to 4 are addressed by position, so the procedure must return at least five
        ' columns in this order.
        With StoryList
            .Columns(0).DefaultCellStyle.Format = "N0"
            .Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            .Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            .Columns(3).DefaultCellStyle.Format = "N0"
            .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            .Columns(4).DefaultCellStyle.Format = "N0"
            .Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        End With
        Dim StoryCount As Integer = 0
        For Each row As DataRow In StoryListTable.Rows
            ' A row counts as edited when column 4 is above zero. For example, 12 such rows out of
            ' 30 give 40.00 in the title.
            If row(4) > 0 Then StoryCount += 1
        Next
        Dim Percent As Single = StoryCount / StoryListTable.Rows.Count * 100
        Me.Text = "Metin Editörü : " + CStr(StoryCount) & " / " & StoryList.Rows.Count.ToString("#,##0") & " Metin editlendi ( % " & Percent.ToString("#0.00") & " tamamlandı )"
    End Sub
    Private Sub Calculate()
        ' Runs of spaces are collapsed first, so each remaining space splits two words: words are
        ' spaces plus one, and letters are every other character, punctuation included.
        Dim aText As String = Trim(dbStoryText.Text)
        While InStr(aText, "  ") > 0
            aText = aText.Replace("  ", " ")
        End While
        Dim WordCount As Integer = 0
        Dim StoryVovels As Integer = 0
        Dim LetterCount As Integer = 0
        ' Example: "Bir  gün" collapses to "Bir gün", giving 2 words, 6 letters and 2 vowels (i
        ' and ü).
        If Len(aText) > 0 Then WordCount = 1
        For i As Integer = 1 To Len(aText)
            If Mid(aText, i, 1) = " " Then
                WordCount += 1
            Else
                LetterCount += 1
            End If
            ' Vowels are matched against the Turkish vowel set, in both cases, including dotted
            ' and dotless i.
            If InStr("AEIİOÖUÜaeıioöuü", Mid(aText, i, 1)) > 0 Then StoryVovels += 1
        Next
        lbWC.Text = CStr(WordCount)
        lbSC.Text = CStr(StoryVovels)
        lbLC.Text = CStr(LetterCount)
    End Sub
    Private Sub Splitter1_DoubleClick(sender As Object, e As EventArgs) Handles Splitter1.DoubleClick
        ' Double-clicking the splitter toggles the list between 50 and 600 pixels wide.
        If StoryList.Width > 50 Then
            StoryList.Width = 50
        Else
            StoryList.Width = 600
        End If
    End Sub
    Private Sub StoryList_CellContentClick(sender As Object, e As EventArgs) Handles StoryList.DoubleClick, StoryList.CellContentClick
        If StoryList.CurrentCell Is Nothing Then Exit Sub
        If ChangeMade Then
            If MsgBox("Yaptığınız değişiklikleri kaydetmediniz. Devam etmek istiyor musunuz?", MsgBoxStyle.YesNo, "Değişiklikler kaydedilmedi") = MsgBoxResult.No Then Exit Sub
        End If
        ' The story id comes from column 0 of the current grid row. The result must hold at least
        ' ten rows: row 0 also carries the story fields in columns 0 to 3, and each row i carries
        ' question i with its id in column 7, text in 8 and truth flag in 9.
        Dim aRes As DataTable = Database.Retrieve("dbo.GetStory N'" + SelledorUsr.Replace("'", "''") + "',N'" + SelledorPwd.Replace("'", "''") + "',N'" + AppLang.Replace("'", "''") + "'," & CLng(StoryList.CurrentRow.Cells(0).Value).ToString(), Nothing)
        If InStr(aRes.Rows(0)(1), "TASLAK") > 0 Then
            IsTemplate = True
        Else
            IsTemplate = False
        End If
        dbStoryID.Text = aRes.Rows(0)(0)
        ' The "TASLAK " prefix is taken off for display and is added back on save through
        ' IsTemplate.
        dbStoryTheme.Text = Replace(aRes.Rows(0)(1), "TASLAK ", "")
        dbStoryCaption.Text = aRes.Rows(0)(2)
        dbStoryText.Text = aRes.Rows(0)(3)
        For i As Integer = 0 To 9
            Questions(i).Text = aRes.Rows(i)(8)
            Questions(i).AccessibleName = aRes.Rows(i)(7)
            If CBool(aRes.Rows(i)(9)) Then
                Trues(i).Checked = True
            Else
                Falses(i).Checked = True
            End If
        Next
        ' Filling the controls fired Flagger, so the flag is cleared only after loading.
        ChangeMade = False
    End Sub
    Private Sub BtPreview_Click(sender As Object, e As EventArgs) Handles btPreview.Click
        If dbStoryID.Text = "" Then Exit Sub
        Dim Scram As Graphic.TextScramble
        ' The combo text picks the scramble mode; any text not matched previews plain text.
        Select Case cbScrambling.Text
            Case "İlk Sesli Harfler Eksik"
                Scram = Graphic.TextScramble.FirstVovelsOff
            Case "Son Sesli Harfler Eksik"
                Scram = Graphic.TextScramble.LastVovelsOff
            Case "Tüm Sesli Harfler Eksik"
                Scram = Graphic.TextScramble.AllVovelsOff
            Case "Karışık Harfli Kelimeler"
                Scram = Graphic.TextScramble.Scrambled
            Case Else
                Scram = Graphic.TextScramble.Plain
        End Select
        AppForm.StartCustomRead("Seviye tespit", Scram, CLng(Val(dbStoryID.Text)), Me)
    End Sub
    Private Sub BtNew_Click(sender As Object, e As EventArgs) Handles btNew.Click
        If ChangeMade Then
            If MsgBox("Yaptığınız değişiklikleri kaydetmediniz. Devam etmek istiyor musunuz?", MsgBoxStyle.YesNo, "Değişiklikler kaydedilmedi") = MsgBoxResult.No Then Exit Sub
        End If
        ResetAll()
        ' Clipboard text becomes the new caption; any clipboard error is ignored and leaves the
        ' caption empty.
        Try
            dbStoryCaption.Text = Clipboard.GetText()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub DbStoryText_MouseWheel(sender As Object, e As MouseEventArgs) Handles dbStoryText.MouseWheel
        Dim MoveStep As Integer = 1
        ' The zoom step is 1, doubled by Shift and again by Alt. Example: Ctrl+Shift+Alt wheel up
        ' from 9 gives 13, and the size stays within 8 to 40.
        If My.Computer.Keyboard.ShiftKeyDown Then MoveStep = MoveStep * 2
        If My.Computer.Keyboard.AltKeyDown Then MoveStep = MoveStep * 2
        If My.Computer.Keyboard.CtrlKeyDown Then
            If e.Delta > 0 Then
                StoryFontSize = Math.Min(40, StoryFontSize + MoveStep)
            Else
                StoryFontSize = Math.Max(8, StoryFontSize - MoveStep)
            End If
            ' The old font is disposed and the new one is assigned to every text control right
            ' away.
            StoryFont.Dispose()
            StoryFont = New Font("Calibri", StoryFontSize)
            dbStoryText.Font = StoryFont
            dbStoryCaption.Font = StoryFont
            ' Containers are resized to fit the taller controls; Panel6 becomes the sum of its
            ' children's heights plus its bottom padding.
            dbStoryCaption.Parent.Height = dbStoryCaption.Height + dbStoryCaption.Parent.Padding.Bottom + Label4.Height
            For i As Integer = 0 To 9
                Questions(i).Font = StoryFont
                Questions(i).Parent.Height = Questions(i).Height + Questions(i).Parent.Padding.Bottom
                Trues(i).Font = StoryFont
                Falses(i).Font = StoryFont
            Next
            Dim TotalHeight As Integer = 0
            For Each PanelControl As Control In Panel6.Controls
                TotalHeight += PanelControl.Height
            Next
            TotalHeight += Panel6.Padding.Bottom
            Panel6.Height = TotalHeight
        End If
    End Sub
    Private Sub BtSave_Click(sender As Object, e As EventArgs) Handles btSave.Click
        Dim SQLCom As String = ""
        ' Prefixing "0" turns an empty id into 0; the id the procedure returns in row 0, column 0
        ' is written back and used for every question below.
        SQLCom = "dbo.SaveStory " + CLng(Val("0" & dbStoryID.Text)).ToString() + ",N'"
        If IsTemplate Then
            SQLCom = SQLCom + "TASLAK "
        End If
        SQLCom = SQLCom + dbStoryTheme.Text.Replace("'", "''") + "',N'"
        SQLCom = SQLCom + dbStoryCaption.Text.Replace("'", "''") + "',N'"
        SQLCom = SQLCom + dbStoryText.Text.Replace("'", "''") + "',"
        ' The counts are sent as the labels show them, so Calculate must have filled them.
        SQLCom = SQLCom + lbWC.Text + ","
        SQLCom = SQLCom + lbSC.Text + ","
        SQLCom = SQLCom + lbLC.Text + ",N'"
        SQLCom = SQLCom + SelledorUsr.Replace("'", "''") + "',N'"
        SQLCom = SQLCom + SelledorPwd.Replace("'", "''") + "'"
        Dim aRes As DataTable = Database.Retrieve(SQLCom, Nothing)
        dbStoryID.Text = aRes.Rows(0)(0)
        aRes.Dispose()
        For i As Integer = 0 To 9
            ' Each question is sent with its own id, an empty one becoming 0, together with the
            ' story id and its truth flag as 1 or 0.
            SQLCom = "dbo.SaveQuestion " + CLng(Val("0" & Questions(i).AccessibleName)).ToString() + "," + CLng(Val("0" & dbStoryID.Text)).ToString() + ", N'"
            SQLCom = SQLCom + Questions(i).Text.Replace("'", "''") + "',"
            If Trues(i).Checked Then
                SQLCom = SQLCom + "1,N'"
            Else
                SQLCom = SQLCom + "0,N'"
            End If
            SQLCom = SQLCom + SelledorUsr.Replace("'", "''") + "',N'"
            SQLCom = SQLCom + SelledorPwd.Replace("'", "''") + "'"
            aRes = Database.Retrieve(SQLCom, Nothing)
            ' The question's id is kept, so the next save updates it instead of adding it again.
            Questions(i).AccessibleName = aRes.Rows(0)(0)
            aRes.Dispose()
        Next
        ' The grid is reloaded so the edited count and the title reflect the save.
        RefreshStories(Nothing, Nothing)
        ChangeMade = False
    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' The caption is also upper-cased; tabs in the story text become spaces before cleaning.
        dbStoryCaption.Text = UCase(CheckText(dbStoryCaption.Text))
        dbStoryText.Text = CheckText(Trim(dbStoryText.Text).Replace(Chr(9), " "))
        For i As Integer = 0 To 9
            Questions(i).Text = CheckText(Questions(i).Text)
        Next

        If SpecialKeys() Then

            ' 1001 random swaps of two distinct rows shuffle the question text and answers. The
            ' ids in AccessibleName stay in place, so a later save stores the moved text under
            ' each position's id.
            For i As Integer = 0 To 1000
                Dim aInt As Integer = AppRnd.Next(0, 10000) Mod 10
                Dim bInt As Integer
                While aInt = bInt
                    bInt = AppRnd.Next(0, 10000) Mod 10
                End While
                Dim tmpQ As String
                Dim tmpTrue As Boolean
                Dim tmpFalse As Boolean
                tmpQ = Questions(aInt).Text
                tmpTrue = Trues(aInt).Checked
                tmpFalse = Falses(aInt).Checked
                Questions(aInt).Text = Questions(bInt).Text
                Trues(aInt).Checked = Trues(bInt).Checked
                Falses(aInt).Checked = Falses(bInt).Checked
                Questions(bInt).Text = tmpQ
                Trues(bInt).Checked = tmpTrue
                Falses(bInt).Checked = tmpFalse
            Next
        End If

        ' CheckText's own counts are not returned, so the labels are refreshed here.
        Calculate()

    End Sub
    ''' <summary>
    ''' Cleans a string in three passes: characters outside the allowed set are mapped, straight
    ''' double quotes become guillemets, and spacing around punctuation is normalized. Line breaks
    ''' are allowed and kept.
    ''' </summary>
    Private Function CheckText(Src As String) As String
        Dim Dst As String = Trim(Src).Replace(Chr(9), " ")
        ' The map is a string of pairs such as "<Â><A>", read from a stored setting so added
        ' entries persist.
        Dim CodeToReplace As String = Setting.MySetting("tobereplaced", "<Â><A><Ê><E><Î><İ><Ô><O><Û><U><â><a><ê><e><î><i><ô><o><û><u>")
        Dim AllowedChars As String = "qwertyuıopğüasdfghjklşizxcvbnmöçQWERTYUIOPĞÜASDFGHJKLŞİZXCVBNMÖÇ !'%" & Chr(34) & "/()=?-+,.;:<>*1234567890«»" & vbCrLf
        Dim Location As Integer = 0
        Dim NewChar As String = ""
        For i As Integer = 1 To Dst.Length
            If InStr(AllowedChars, Mid(Dst, i, 1)) = 0 Then
                ' Unmapped characters are asked for once; the new pair is appended, stored and
                ' read back.
                Location = InStr(CodeToReplace, "<" & Mid(Dst, i, 1) & ">")
                If Location = 0 Then
                    ' Asked again until the replacement is made of allowed characters, or is empty,
                    ' so the scan below cannot meet it again.
                    Do
                        NewChar = InputBox("[ " & Mid(Dst, i, 1) & " ] yerine konulacak karakter", "Bilinmeyen Karakter")
                    Loop Until NewChar.All(Function(C) InStr(AllowedChars, C) > 0)
                    CodeToReplace = CodeToReplace + "<" & Mid(Dst, i, 1) & "><" & NewChar & ">"
                    Setting.MySetting("tobereplaced", "ÂAÊEÎİÔOÛUâaêeîiôoûu") = CodeToReplace
                    CodeToReplace = Setting.MySetting("tobereplaced", "ÂAÊEÎİÔOÛUâaêeîiôoûu")
                End If
                ' Extraction after "<c>": skip to the next "<" and take up to ">". For "<Â><A>"
                ' this yields "A". An empty replacement yields "" and the character is deleted.
                Location = InStr(CodeToReplace, "<" & Mid(Dst, i, 1) & ">")
                NewChar = Mid(CodeToReplace, Location + 1)
                Location = InStr(NewChar, "<")
                NewChar = Mid(NewChar, Location + 1)
                Location = InStr(NewChar, ">")
                NewChar = Mid(NewChar, 1, Location - 1)
                ' Replace changes every occurrence of the character at once, and the scan is moved
                ' back to the start of the string.
                Dst = Dst.Replace(Mid(Dst, i, 1), NewChar)
                i = 1
            End If
        Next

        Dim InQuot As Boolean = False
        Dim NewDst As String = ""
        For i As Integer = 1 To Len(Dst)
            ' Quotes alternate: the first becomes «, the next », and so on.
            If Mid(Dst, i, 1) = Chr(34) Then
                If InQuot Then
                    NewDst = NewDst + "»"
                    InQuot = False
                Else
                    NewDst = NewDst + "«"
                    InQuot = True
                End If
            Else
                NewDst = NewDst + Mid(Dst, i, 1)
            End If
        Next
        Dst = NewDst
        ' Punctuation is first padded with spaces, then spaces before closing marks and after «
        ' and ( are removed. Each Replace pass strips one space per match, so the 100 passes also
        ' handle longer runs. Example: "a ,b" becomes "a, b".
        Dst = Replace(Dst, ".", " . ")
        Dst = Replace(Dst, ",", " , ")
        Dst = Replace(Dst, ";", " ; ")
        Dst = Replace(Dst, ":", " : ")
        Dst = Replace(Dst, "!", " ! ")
        Dst = Replace(Dst, "?", " ? ")
        Dst = Replace(Dst, "«", " « ")
        Dst = Replace(Dst, "»", " » ")
        For i As Integer = 1 To 100
            Dst = Replace(Dst, " .", ".")
            Dst = Replace(Dst, " ,", ",")
            Dst = Replace(Dst, " ;", ";")
            Dst = Replace(Dst, " :", ":")
            Dst = Replace(Dst, " !", "!")
            Dst = Replace(Dst, " ?", "?")
            Dst = Replace(Dst, "« ", "«")
            Dst = Replace(Dst, " »", "»")
            Dst = Replace(Dst, "( ", "(")
            Dst = Replace(Dst, " )", ")")
        Next
        While InStr(Dst, "  ") > 0
            Dst = Dst.Replace("  ", " ")
        End While
        Dim WordCount As Integer = 0
        Dim StoryVovels As Integer = 0
        Dim LetterCount As Integer = 0
        If Len(Dst) > 0 Then WordCount = 1
        For i As Integer = 1 To Len(Dst)
            If Mid(Dst, i, 1) = " " Then
                WordCount += 1
            Else
                LetterCount += 1
            End If
            If InStr("AEIİOÖUÜaeıioöuü", Mid(Dst, i, 1)) > 0 Then StoryVovels += 1
        Next
        Return Trim(Dst)
    End Function
    Private Sub Label14_Click(sender As Object, e As EventArgs) Handles Label14.Click
        Dim aText As String
        Dim Location As Integer = 0
        Dim aCount As Integer = 0
        Dim aStartLetter As Integer = 0
        Try
            ' A trailing line break lets the last pasted question end like the others.
            aText = Clipboard.GetText & vbCrLf
            While aCount < 10
                ' Each pass takes text from the first letter in the remaining text up to the first
                ' period as one question, then drops everything through the first CR of a line
                ' break, filling at most ten boxes.
                Location = InStr(aText, ".")
                If Location = 0 Then Exit While
                For i As Integer = 1 To Len(aText)
                    If InStr("qwertyuıopğüasdfghjklşizxcvbnmöçQWERTYUIOPĞÜASDFGHJKLŞİZXCVBNMÖÇ", Mid(aText, i, 1)) > 0 Then
                        aStartLetter = i
                        Exit For
                    End If
                Next
                Questions(aCount).Text = Trim(Mid(aText, aStartLetter, Location - aStartLetter + 1))
                aCount += 1
                Location = InStr(aText, vbCrLf)
                aText = Mid(aText, Location + 1)
            End While
        Catch ex As Exception
            MsgBox("Geçersiz Format", MsgBoxStyle.Exclamation, "Soruda Geçersiz Format")
        End Try
    End Sub
    Private Sub StoryListPaint(sender As Object, e As DataGridViewRowPrePaintEventArgs) Handles StoryList.RowPrePaint
        ' Rows whose column 2 contains "(ÖE)" are painted light red.
        If InStr(StoryList.Rows(e.RowIndex).Cells(2).Value, "(ÖE)") > 0 Then
            StoryList.Rows(e.RowIndex).DefaultCellStyle.BackColor = Color.FromArgb(255, 255, 200, 200)
        End If
    End Sub
End Class
