' Builds the stage-selection screen and routes the player's choice to the matching activity.
' ShowStages loads the user's progress and sets each stage button's enabled state and star status.
' It then waits in a DoEvents loop until a button or Escape is chosen. Two-character stage IDs go
' to StartGame, which starts a game or records a checkpoint and, for P1, P2, P3 and GR, calls
' ShowCert before showing the stages again. Longer IDs are sent by their fourth character to the
' reading or pop activities.
Imports System.Web
Imports System.IO
Imports System.Data.OleDb

Partial Public Class AppForm
    Inherits Form

    Private Sub ShowStages()
        Dim Has28 As Boolean = False

        UnDoneFlag = False

        ' The form is repainted and messages are pumped before the database call, so the old
        ' screen is cleared while the query runs.
        HideGuis()
        Me.Invalidate()
        Application.DoEvents()
        LogoVisible = False

        FormTimer.Enabled = True

        ChangeScreenCaption(TrText(54))

        ' Single quotes in the user name and password are doubled so each value stays inside its
        ' N'' literal.
        Dim MyGSP As DataTable = Database.Retrieve("dbo.GetUserProgress N'" + SelledorUsr.Replace("'", "''") + "',N'" + SelledorPwd.Replace("'", "''") + "'", Nothing)

        ' Every button is made visible first. A button with no matching progress row keeps
        ' whatever Enabled and StageStatus it had before.
        For Each MyButton In GuiStages.GuiButtons
            MyButton.Visible = True
        Next
        ' Rows are read in the order the procedure returns them. Once one stage is DISABLED, every
        ' later matching stage is disabled whatever its own status, so the stages unlock in
        ' sequence.
        Dim DisabledFound As Boolean = False
        For Each MyRow As DataRow In MyGSP.Rows
            For Each MyButton In GuiStages.GuiButtons
                If MyButton.StageID = MyRow.Item(0) Then
                    If DisabledFound Then
                        'this stage should have been disabled 
                        MyButton.Enabled = False
                        Exit For
                    End If
                    Select Case MyRow.Item(1)
                        Case "DISABLED"
                            MyButton.Enabled = False
                            DisabledFound = True
                        Case "ENABLED"
                            MyButton.Enabled = True
                            MyButton.StageStatus = ZsButton.StageSituations.Undone
                        Case "COMPLETED"
                            MyButton.Enabled = True
                            MyButton.StageStatus = ZsButton.StageSituations.Completed
                            ' Only the plain COMPLETED status on GR counts toward Has28. The
                            ' COMPLETED0 to COMPLETED5 star statuses on GR leave it False.
                            If MyButton.StageID = "GR" Then
                                Has28 = True
                            End If

                        Case "COMPLETED0"
                            MyButton.Enabled = True
                            MyButton.StageStatus = ZsButton.StageSituations.Star0
                        Case "COMPLETED1"
                            MyButton.Enabled = True
                            MyButton.StageStatus = ZsButton.StageSituations.Star1
                        Case "COMPLETED2"
                            MyButton.Enabled = True
                            MyButton.StageStatus = ZsButton.StageSituations.Star2
                        Case "COMPLETED3"
                            MyButton.Enabled = True
                            MyButton.StageStatus = ZsButton.StageSituations.Star3
                        Case "COMPLETED4"
                            MyButton.Enabled = True
                            MyButton.StageStatus = ZsButton.StageSituations.Star4
                        Case "COMPLETED5"
                            MyButton.Enabled = True
                            MyButton.StageStatus = ZsButton.StageSituations.Star5
                    End Select
                    Exit For
                End If
            Next
        Next
        GuiStages.Enabled = True
        GuiStages.Visible = True
        Me.Invalidate()

        ' UnDoneFlag stays True until GR is completed. While it is True, stages that already have
        ' a status cannot be replayed.
        UnDoneFlag = Not Has28

        ' The testuser account is never held back by the replay rule.
        If SelledorUsr = "testuser" Then UnDoneFlag = False

        Do

            ClickedZsButton = Nothing
            ClickedKey = Keys.None
            ' This busy-waits on ClickedKey and ClickedZsButton, which are reset just above, so
            ' only a click or key press made after this point ends the wait.
            Do Until ClickedKey = Keys.Escape Or ClickedZsButton IsNot Nothing
                Application.DoEvents()
            Loop

            If ClickedKey = Keys.Escape Then
                ShowMenu()
                Exit Sub
            End If

            ' Two-character IDs are handled by StartGame. Any other ID is dispatched on its fourth
            ' character, so an ID whose fourth character is 5 goes to StartPopWord.
            If ClickedZsButton.StageID.Length = 2 Then
                StartGame(ClickedZsButton.StageID)
                Exit Sub
            Else
                Select Case Mid(ClickedZsButton.StageID, 4, 1)
                    Case "1", "2", "7", "8"
                        ' A blocked replay shows the message and loops back to wait for another
                        ' choice. Every other branch leaves the sub.
                        If UnDoneFlag And ClickedZsButton.StageStatus <> 0 Then
                            ShowMessenger("Önce diğer aşamaları tamamlayın.", "Bu etapı tekrar etmek için önce tüm aşamaları tamamlamanız gereklidir." & vbCrLf & "28 aşamayı da tamamladıktan sonra istediğiniz okuma etaplarını yeniden yapabilirsiniz.")
                        Else
                            StartRead(ClickedZsButton.StageID)
                            Exit Sub
                        End If
                    Case "3", "4"
                        StartPopObject(ClickedZsButton.StageID)
                        Exit Sub
                    Case "5", "6"
                        If UnDoneFlag And ClickedZsButton.StageStatus <> 0 Then
                            ShowMessenger("Önce diğer aşamaları tamamlayın.", "Bu etapı tekrar etmek için önce tüm aşamaları tamamlamanız gereklidir." & vbCrLf & "28 aşamayı da tamamladıktan sonra istediğiniz okuma etaplarını yeniden yapabilirsiniz.")
                        Else
                            StartPopWord(ClickedZsButton.StageID)
                            Exit Sub
                        End If
                    ' An ID whose fourth character is not 1 to 8 leaves the sub without starting
                    ' anything or showing the menu.
                    Case Else
                        Exit Sub
                End Select

            End If
        Loop

    End Sub

    ''' <summary>
    ''' Shows Title and Message in a modal dialog and then returns focus to this form. The result is
    ''' always True.
    ''' </summary>
    Private Function ShowMessenger(ByVal Title As String, ByVal Message As String) As Boolean
        Dim MyM As New MessengerForm
        MyM.Label1.Text = Title
        MyM.Label2.Text = Message
        MyM.ShowDialog()
        Focus()
        MyM.Dispose()
        Return True
    End Function

    Private Sub StartGame(ByVal StageID As String)
        Select Case StageID
            ' Each block of seven stage numbers maps to one game type. The numeric argument and
            ' GuiStages are passed to RunGame unchanged.
            Case "01", "02", "03", "04", "05", "06", "07"
                RunGame("findobject", StageID, 322, GuiStages)
            Case "08", "09", "10", "11", "12", "13", "14"
                RunGame("catchnumbers", StageID, 371, GuiStages)
            Case "15", "16", "17", "18", "19", "20", "21" 'numbersquare
                RunGame("numbersquare", StageID, 375, GuiStages)
            Case "22", "23", "24", "25", "26", "27", "28"
                RunGame("matchobject", StageID, 366, GuiStages)

            ' The checkpoint stages record zero stars, show the certificate and then rebuild the
            ' stage screen. ShowStages then runs its own wait loop inside this call.
            Case "P1", "P2", "P3", "GR"
                Dim MyGSP As DataTable = Database.Retrieve("dbo.SetUserStars N'" + SelledorUsr.Replace("'", "''") + "',N'" + SelledorPwd.Replace("'", "''") + "',N'" + StageID.Replace("'", "''") + "',0", Nothing)
                MyGSP.Dispose()

                ShowCert(StageID)
                ShowStages()

            ' Any other two-character ID is recorded with zero stars and the stages are shown
            ' again, with no game and no certificate.
            Case Else
                Dim MyGSP As DataTable = Database.Retrieve("dbo.SetUserStars N'" + SelledorUsr.Replace("'", "''") + "',N'" + SelledorPwd.Replace("'", "''") + "',N'" + StageID.Replace("'", "''") + "',0", Nothing)
                MyGSP.Dispose()

                ShowStages()
        End Select

    End Sub

    ''' <summary>
    ''' The certificate is drawn on a 3840x2160 canvas using one quadrant of the chests image. The
    ''' user's name and certificate date are added, the result is saved under the user's Documents
    ''' folder, and it is shown modally.
    ''' </summary>
    Private Function ShowCert(ByVal StageID As String) As DialogResult
        Dim MyChestSource As Bitmap = CType(Image.FromFile(GdiPath(AppRoot + "res\chests.zsi")), Bitmap)
        Dim PrintArea As New Bitmap(3840, 2160, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        Dim MyG As Graphics = Graphics.FromImage(PrintArea)
        Dim MySrcR As New Rectangle
        Dim MyRes As DataTable = Database.Retrieve("dbo.GetUserCert N'" + SelledorUsr.Replace("'", "''") + "',N'" + StageID.Replace("'", "''") + "'", Nothing)
        ' The date printed on the certificate comes from the first row returned by GetUserCert.
        ' The current time is used only in the file name.
        Dim MyDate As Date = CDate(MyRes.Rows(0).Item(0))
        Dim MyCertTitle As String = ""
        MyRes.Dispose()
        Select Case StageID
            Case "P1"
                ' P1, P2, P3 and GR take the top-left, top-right, bottom-left and bottom-right
                ' 3840x2160 quadrant of the source image. Any other ID leaves MySrcR empty and the
                ' title blank.
                MySrcR = New Rectangle(0, 0, 3840, 2160)
                MyCertTitle = "SELLEDOR 1. Kur başarı belgesi (" + Now.ToString("yyyy-MM-dd HH-mm") + ")"
            Case "P2"
                MySrcR = New Rectangle(3840, 0, 3840, 2160)
                MyCertTitle = "SELLEDOR 2. Kur başarı belgesi (" + Now.ToString("yyyy-MM-dd HH-mm") + ")"
            Case "P3"
                MySrcR = New Rectangle(0, 2160, 3840, 2160)
                MyCertTitle = "SELLEDOR 3. Kur başarı belgesi (" + Now.ToString("yyyy-MM-dd HH-mm") + ")"
            Case "GR"
                MySrcR = New Rectangle(3840, 2160, 3840, 2160)
                MyCertTitle = "SELLEDOR Mezuniyet Diploması (" + Now.ToString("yyyy-MM-dd HH-mm") + ")"
        End Select
        MyG.DrawImage(MyChestSource, New Rectangle(0, 0, 3840, 2160), MySrcR, GraphicsUnit.Pixel)
        MyRes = Database.Retrieve("dbo.GetUserStats N'" + SelledorUsr.Replace("'", "''") + "'", Nothing)
        ' The first column of GetUserStats is converted to proper case before it is drawn as the
        ' name.
        Dim MyName As String = StrConv(MyRes.Rows(0).Item(0).ToString, VbStrConv.ProperCase)
        Dim MyF As New Font("Arial", 150, FontStyle.Bold)

        Dim MyGfxSize As SizeF = MyG.MeasureString(MyName, MyF)
        ' This centres the name horizontally. For example, a measured width of 1200 gives StartX =
        ' (3840 - 1200) / 2 = 1320.
        Dim StartX = (3840 - MyGfxSize.Width) / 2

        MyG.DrawString(MyName, MyF, Brushes.DarkBlue, New PointF(StartX, 700))
        Using DateFont As New Font("Arial", 60)
            MyG.DrawString(MyDate.ToString("dd.MM.yyyy"), DateFont, Brushes.Black, New Point(280, 1750))
        End Using

        Dim MyC As New CertForm
        MyC.BackgroundImage = PrintArea

        ' The folder is created on first use.
        If Not Directory.Exists(My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\SELLEDOR Sertifikaları") Then
            Directory.CreateDirectory(My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\SELLEDOR Sertifikaları")
        End If
        ' The title includes the time only to the minute. An older file with the same name is
        ' deleted before saving, so a second certificate for the same stage in the same minute
        ' replaces the first.
        If File.Exists(My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\SELLEDOR Sertifikaları\" & MyCertTitle & ".jpg") Then
            File.Delete(My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\SELLEDOR Sertifikaları\" & MyCertTitle & ".jpg")
        End If
        PrintArea.Save(GdiPath(My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\SELLEDOR Sertifikaları\" & MyCertTitle & ".jpg"))
        MyC.TopMost = True
        ' The certificate form is kept on top and given the application's bounds before it is
        ' shown modally.
        MyC.Bounds = AppBounds
        MyC.ShowDialog()
        Focus()
        MyC.Dispose()
        ' The bitmaps, graphics object, font and table are disposed only after the dialog closes,
        ' because the form uses PrintArea as its background.
        MyRes.Dispose()
        MyG.Dispose()
        MyChestSource.Dispose()
        PrintArea.Dispose()
        MyF.Dispose()
        Return DialogResult.OK

    End Function

End Class
