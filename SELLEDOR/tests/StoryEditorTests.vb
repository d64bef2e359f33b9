Imports System.Windows.Forms
Imports SELLEDOR.GlobalDeclerations

''' <summary>
''' The story editor, opened as a screen of the running program: it lists the stories, saves a new
''' one with its ten questions, loads it back from the list and previews it as a reading.
''' </summary>
Public Class StoryEditorTests
    Inherits OnTestThread

    <Fact>
    Public Sub EditorSavesLoadsAndPreviewsAStory()
        Boot()
        AppFormTests.NewAccount("editor1")
        Run((Function() GuiLogin.Visible, Sub() LogIn("editor1", "parola")))
        Dim Editor As New SELLEDOR.StoryEditor
        Editor.Show()
        Dim Listed As Integer = Editor.StoryList.Rows.Count
        Assert.True(Listed > 0)

        Editor.btNew.PerformClick()
        Editor.dbStoryTheme.Text = "Deneme"
        Editor.dbStoryCaption.Text = "KISA METİN"
        Editor.dbStoryText.Text = "Ali okula gitti. Ayşe kitap okudu."
        Dim Boxes = Enumerable.Range(0, 10).Select(Function(i) Editor.Controls.Find("dbQ" & i, True).Single()).ToList()
        For i As Integer = 0 To 9
            Boxes(i).Text = "Soru " & i
            CType(Editor.Controls.Find(If(i Mod 2 = 0, "dbT", "dbF") & i, True).Single(), RadioButton).Checked = True
        Next
        Editor.btSave.PerformClick()
        Dim StoryID As Long = CLng(Editor.dbStoryID.Text)
        Assert.Equal(Listed + 1, Editor.StoryList.Rows.Count)
        Dim Saved As Data.DataTable = SELLEDOR.Database.Retrieve("dbo.GetStory N'editor1',N'parola',N'TR'," & StoryID)
        Assert.Equal(Enumerable.Range(0, 10).Select(Function(i) "Soru " & i), Saved.Rows.Cast(Of Data.DataRow)().Select(Function(R) CStr(R(8))))
        Assert.Equal(Enumerable.Range(0, 10).Select(Function(i) i Mod 2 = 0), Saved.Rows.Cast(Of Data.DataRow)().Select(Function(R) CBool(R(9))))
        Assert.Equal("TASLAK Deneme", Saved.Rows(0)(1))
        ' A question changed and saved again is that question changed, not one more.
        Boxes(0).Text = "Soru 0 değişti"
        Editor.btSave.PerformClick()
        Assert.Equal("Soru 0 değişti", SELLEDOR.Database.Retrieve("dbo.GetStory N'editor1',N'parola',N'TR'," & StoryID).Rows(0)(8))

        ' Loading another story and then this one from the list fills the fields back.
        Editor.btNew.PerformClick()
        Editor.StoryList.CurrentCell = Editor.StoryList.Rows.Cast(Of DataGridViewRow)().First(Function(R) CLng(R.Cells(0).Value) = StoryID).Cells(0)
        GetType(SELLEDOR.StoryEditor).GetMethod("StoryList_CellContentClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Editor, {Nothing, EventArgs.Empty})
        Assert.Equal("KISA METİN", Editor.dbStoryCaption.Text)
        Assert.Equal("Soru 9", Boxes(9).Text)

        ' The preview reads this story as a level test does, then comes back to the editor.
        Editor.cbScrambling.Text = "Karışık Harfli Kelimeler"
        Dim Steps As New List(Of (Ready As Func(Of Boolean), Act As Action)) From {
            (Function() Editor.Visible, Sub() Editor.btPreview.PerformClick()),
            (Function() GuiMsgBox.Visible, Sub()
                                               Assert.False(Editor.Visible)
                                               Click("MsgOk")
                                           End Sub)}
        Steps.AddRange(AppFormTests.ReadAndAnswer())
        Run(Steps.ToArray())
        Assert.Equal(StoryID, CLng(SELLEDOR.Database.Retrieve("dbo.GetLastReadingPerformance N'editor1',N'parola'").Rows(0)(2)))
        Assert.True(Editor.Visible)

        ' Cleaning asks what an unknown character becomes; a reply that is not allowed itself is
        ' asked again.
        Dim Replies As New Queue(Of String)({"€", "e"})
        Dim Answerer As New Timer With {.Interval = 50}
        AddHandler Answerer.Tick, Sub()
                                      For Each Asking As Form In Application.OpenForms.Cast(Of Form)().Where(Function(F) F.Modal AndAlso F.Visible AndAlso F.Text = "Bilinmeyen Karakter").ToList()
                                          Asking.Controls.OfType(Of TextBox)().Single().Text = Replies.Dequeue()
                                          Asking.Controls.OfType(Of Button)().First(Function(B) B.Text = "OK").PerformClick()
                                      Next
                                  End Sub
        Answerer.Start()
        Editor.dbStoryText.Text = "Ali okula gitti€"
        Editor.Button1.PerformClick()
        Answerer.Dispose()
        Assert.Equal("Ali okula gittie", Editor.dbStoryText.Text)
        Assert.Empty(Replies)
        Editor.Dispose()
    End Sub

End Class
