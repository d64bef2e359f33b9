' Handles mouse, keyboard and click input for the custom-drawn screens of the form. A mouse move
' either drags the logo or walks the visible Guis in GlobalDeclerations.Guis, updating button
' hover flags, the cursor shape, focus sounds and the explanation text shown in the bottom strip.
' A mouse release either lets the logo go or raises ClickRequest for the hovered button under the
' cursor, and ClickHandler then dispatches on that button's name. The key and text handlers
' require at least four characters in both login boxes. The handlers share form fields such as
' CursorHanded, CursorCrossed, ButtonExplanation and GuiExplanation, and they repaint only the
' regions they invalidate.
Partial Public Class AppForm
    Inherits Form

#Region "Public declerations"


#End Region

#Region "Private declerations"




#End Region

    Private Sub HandleMouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseMove

        ' Reset on every move, so it ends True only if this pass finds the cursor over a visible
        ' but disabled button.
        CursorCrossed = False

        If LogoManipulation = True Then
            ' While dragging, the logo sits at LogoDown offset by the cursor. For example,
            ' LogoDown (-20,-10) with the cursor at (100,50) puts the logo at (80,40).
            LogoBounds.Location = New Point(LogoDown.X + e.X, LogoDown.Y + e.Y)

            Invalidate(New Rectangle(LogoBounds.X - 1, LogoBounds.Y - 1, LogoBounds.Width + 2, LogoBounds.Height + 2))
            ' Both the new padded bounds and the previous area are repainted, so no trail is left.
            ' LogoWasHere is then updated for the next move.
            Invalidate(LogoWasHere)

            LogoWasHere = New Rectangle(LogoBounds.X - 1, LogoBounds.Y - 1, LogoBounds.Width + 2, LogoBounds.Height + 2)
        Else

            ' DoneWithSearch marks that some button has decided the explanation in this pass.
            ' HoverCount marks that any button is hovered at the end of its check.
            Dim DoneWithSearch As Boolean = False
            Dim SearchResult As String = ""
            Dim ScreenSearchResult As String = ""
            Dim HoverCount As Boolean = False

            For Each Gui In GlobalDeclerations.Guis

                If Gui.Visible = True Then

                    If Gui.Enabled = True AndAlso Gui.Region.IsVisible(e.Location) Then
                        ' A later Gui under the cursor overwrites an earlier one, so the last
                        ' matching Gui in the list wins.
                        ScreenSearchResult = Gui.Explanation
                    End If

                    If Gui.Enabled = True Then
                        For Each Button In Gui.GuiButtons

                            ' Requiring Hovered = False means the sound, the hand cursor and the
                            ' repaint happen once on entry, not on every move inside the button.
                            If Button.Hovered = False AndAlso
                               Button.Visible = True AndAlso
                               Button.Enabled = True AndAlso
                               ((Button.Region IsNot Nothing AndAlso Button.Region.IsVisible(e.Location)) Or
                               (Button.Path IsNot Nothing AndAlso Button.Path.IsVisible(e.Location))) Then 'Mouse cursor hovered the button

                                Button.Hovered = True

                                Cursor = Cursors.Hand
                                CursorHanded = True

                                If Button.Sprite = False Then PaintSound = "gotfocus00"

                                Invalidate(Button.Bounds)

                                DoneWithSearch = True
                                SearchResult = Button.Explanation

                            ElseIf Button.Hovered = True AndAlso
                                   (Button.Visible = False Or
                                    Button.Enabled = False Or
                                   (Not ((Button.Region IsNot Nothing AndAlso Button.Region.IsVisible(e.Location)) Or
                                         (Button.Path IsNot Nothing AndAlso Button.Path.IsVisible(e.Location))))) Then


                                ' A button hovered earlier in this pass keeps the hand.
                                If HoverCount = False Then Cursor = Cursors.Arrow : CursorHanded = False
                                CursorCrossed = False
                                ' Reached when a hovered button has become hidden or disabled, or
                                ' the cursor has left both its Region and its Path.
                                Button.Hovered = False

                                If Button.Sprite = False Then PaintSound = "lostfocus01"
                                Invalidate(Button.Bounds)

                                ' An explanation already set by an earlier button in this pass is
                                ' kept.
                                If DoneWithSearch = False Then
                                    SearchResult = ""
                                    DoneWithSearch = True
                                End If

                            ElseIf Button.Enabled = False AndAlso
                                   Button.Visible = True AndAlso
                                   ((Button.Region IsNot Nothing AndAlso Button.Region.IsVisible(e.Location)) Or
                                    (Button.Path IsNot Nothing AndAlso Button.Path.IsVisible(e.Location))) Then
                                ' A disabled button under the cursor shows the No cursor and still
                                ' gets its explanation. CursorCrossed stops the final check from
                                ' resetting the cursor to Arrow.
                                CursorCrossed = True
                                Cursor = Cursors.No

                                DoneWithSearch = True
                                SearchResult = Button.Explanation
                            End If

                            ' This also counts buttons that stayed hovered from earlier moves, not
                            ' only ones entered now.
                            If Button.Hovered = True Then HoverCount = True

                        Next
                    End If

                End If

            Next

            ' With nothing hovered and nothing decided, the button explanation is forced empty.
            ' Because of this, the Gui branch below runs only while a button stays hovered from an
            ' earlier move and nothing changed this pass.
            If HoverCount = False AndAlso DoneWithSearch = False Then
                SearchResult = ""
                DoneWithSearch = True
            End If

            If DoneWithSearch = True And SearchResult <> ButtonExplanation Then
                ExplainButton(SearchResult)

                GuiExplanation = ""
            ElseIf DoneWithSearch = True Then
                GuiExplanation = ""
            ElseIf ScreenSearchResult <> GuiExplanation Then
                ExplainGui(ScreenSearchResult)
            End If

            ' The cursor falls back to Arrow unless a hovered button or a disabled button claimed
            ' it.
            If CursorCrossed = False AndAlso CursorHanded = False Then Cursor = Cursors.Arrow

        End If

    End Sub

    Private Sub HandleMouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseUp

        If LogoManipulation = True Then
            ' Releasing the logo starts its free motion with LogoAcceleration 0.99. Exiting here
            ' means the same release cannot also click a button.
            LogoMoving = True
            LogoAcceleration = 0.99
            LogoManipulation = False

            Exit Sub
        End If

        For Each Gui In GlobalDeclerations.Guis
            If Gui.Visible = True Then
                If Gui.Enabled = True AndAlso Gui.Region.IsVisible(e.Location) Then
                    For Each Button In Gui.GuiButtons
                        ' A click needs the button hovered, visible, enabled and under the release
                        ' point. MouseDownOnButton must also be set and contain the release point,
                        ' so a press and a release over different shapes do nothing.
                        If Button.Hovered = True AndAlso
                           Button.Visible = True AndAlso
                           Button.Enabled = True AndAlso
                           (((Button.Region IsNot Nothing AndAlso Button.Region.IsVisible(e.Location)) Or
                               (Button.Path IsNot Nothing AndAlso Button.Path.IsVisible(e.Location))) AndAlso
                           MouseDownOnButton IsNot Nothing AndAlso
                           ((MouseDownOnButton.Region IsNot Nothing AndAlso MouseDownOnButton.Region.IsVisible(e.Location)) Or
                            (MouseDownOnButton.Path IsNot Nothing AndAlso MouseDownOnButton.Path.IsVisible(e.Location)))) Then

                            If Button.CheckButton = True Then
                                Button.Checked = True

                                ' The bound buttons are repainted so that their drawn state
                                ' follows the newly checked button.
                                For Each AnotherButton In Button.BoundButtons
                                    Invalidate(AnotherButton.Bounds)
                                Next
                            End If

                            If Button.Sprite = False Then PaintSound = "select02"

                            Invalidate(Button.Bounds)

                            ' ClickRequest is handled by ClickHandler. The Exit Sub means at most
                            ' one button reacts to a release.
                            RaiseEvent ClickRequest(Button, e)

                            Exit Sub
                        End If
                    Next

                End If
            End If
        Next

        ' Reached only when no click was raised, and it stores the mouse button's name, such as
        ' "Left".
        ClickedButton = e.Button.ToString
    End Sub

    Public Sub HandleKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        ' The Name is read late bound, so any sender with a Name member is accepted.
        Dim SenderIs As Object = sender.name
        If SenderIs = TxtLoginName.Name OrElse
           SenderIs = TxtPassword.Name Then

            ' Only Enter (character 13) acts. A short field gets the focus first, so Enter in the
            ' login box with a three-character password focuses the password box.
            If e.KeyChar <> Chr(13) Then Exit Sub

            If TxtLoginName.Text.Length < 4 Then
                TxtLoginName.Focus()
                Exit Sub
            End If

            If TxtPassword.Text.Length < 4 Then
                TxtPassword.Focus()
                Exit Sub
            End If

            ' Enter in the login box moves to the password box. Enter in the password box, once
            ' both fields pass, raises LoginRequested.
            If sender.Equals(TxtLoginName) Then
                TxtPassword.Focus()
                TxtPassword.SelectAll()
                Exit Sub
            End If

            RaiseEvent LoginRequested(sender, e)

        End If
    End Sub

    Public Sub HandleTextChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim SenderIs As Object = sender.name
        If SenderIs = TxtLoginName.Name OrElse
           SenderIs = TxtPassword.Name Then

            ' BtnLoginAccept changes only on a transition: it is enabled when both fields hold at
            ' least four characters and disabled otherwise.
            If BtnLoginAccept.Enabled = True AndAlso (TxtLoginName.Text.Length < 4 OrElse TxtPassword.Text.Length < 4) Then
                BtnLoginAccept.Enabled = False
                Invalidate(BtnLoginAccept.Bounds)
            ElseIf BtnLoginAccept.Enabled = False AndAlso TxtLoginName.Text.Length >= 4 AndAlso TxtPassword.Text.Length >= 4 Then
                BtnLoginAccept.Enabled = True
                Invalidate(BtnLoginAccept.Bounds)

                ' Moving the cursor one pixel and back, pumping messages each time, lets
                ' HandleMouseMove re-evaluate hover for the newly enabled button without the user
                ' moving the mouse.
                Cursor.Position = New Point(Cursor.Position.X + 1, Cursor.Position.Y + 1)
                Application.DoEvents()
                Cursor.Position = New Point(Cursor.Position.X - 1, Cursor.Position.Y - 1)
                Application.DoEvents()
            End If
        End If
    End Sub

    Private Sub HandlePreviewKeyDown(ByVal sender As Object, ByVal e As PreviewKeyDownEventArgs) Handles Me.PreviewKeyDown
        ' Records the key for code elsewhere to read.
        ClickedKey = e.KeyCode
    End Sub

    ' Mono keeps the focus on a text box hidden with its screen, so the form's own key event does
    ' not come; the key still reaches the form through KeyPreview, and the hidden box must not get it.
    Private Sub HandleHiddenFocusKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If ActiveControl IsNot Nothing AndAlso Not ActiveControl.Visible Then ClickedKey = e.KeyCode : e.SuppressKeyPress = True
    End Sub

    Private Sub ClickHandler(ByVal sender As Object, ByVal e As EventArgs) Handles Me.ClickRequest

        ' The flags and the cursor are reset before dispatch, because the chosen action may
        ' replace the buttons on screen.
        CursorHanded = False
        CursorCrossed = False

        Cursor = Cursors.Arrow

        ' The dispatch is on the clicked button's name string. The Msg cases only set MsgReturn
        ' for whatever waits on it.
        Select Case sender.name
            Case "Login cancelled"
                FadeOut()
            Case "New user request"
                CreateNewUser()
            Case "Forgot password"
                Process.Start(PasswordServer)
            Case "Login request"
                RaiseEvent LoginRequested(sender, e)
            Case "MsgCancel"
                MsgReturn = "cancel"
            Case "MsgNo"
                MsgReturn = "no"
            Case "MsgYes"
                MsgReturn = "yes"
            Case "MsgOk"
                MsgReturn = "ok"
            Case "Menu 0"
                StartRead("Seviye tespit")
            Case "Menu 1"
                ShowStages()
            Case "Menu 10"
                Process.Start(StoreServer)
            Case "Menu 11"
                Process.Start(SupportServer)
            Case "Menu 13"
                Login()
                Invalidate()
            Case "Menu 12"
                ' The intro form runs modally and is disposed before the audio is set and the
                ' whole form is repainted.
                Dim MyIntroForm As New IntroForm
                MyIntroForm.ShowDialog()
                MyIntroForm.Dispose()

                PaintAudio = "groove"

                Invalidate()

            Case "Menu 14"
                FadeOut()
            Case "Menu 15"
                Process.Start(PurchaseServer)
            Case "Menu 16"
                LicenceActivator()
            Case "Menu 17"
                Process.Start(HomePage)
            Case "Menu 2"
                ShowExcercises()
            Case "Menu 6"
                ShowAnket()

            Case Else
                If SpecialKeys() = True Then
                    ' Unmatched names are shown only when SpecialKeys() returns True.
                    MsgBox(sender.name)
                End If
        End Select

        ' Recorded after the action runs.
        ClickedZsButton = sender
    End Sub

    Private Function PrintTimer(ByVal Started As DateTime, ByVal Goal As Long) As Boolean
        Elapsed = Now - Started

        ' The previous pen is disposed before a new one is made, so TimerPen must already hold a
        ' pen.
        TimerPen.Dispose()

        Dim R As Byte = 0
        Dim G As Byte = 0
        Dim B As Byte = 0

        ' ColorStep maps elapsed/Goal onto 0–1280. The first 60% stays green, then red rises, then
        ' green falls, and past Goal the pen is red. For example, with Goal 10000 and 7000 ms
        ' elapsed, ColorStep is 896, giving R 127 and G 255. At 9000 ms it is 1152, giving R 255
        ' and G 127.
        Dim ColorStep As Single = Elapsed.TotalMilliseconds / Goal * 1280

        If Goal <> 0 Then
            If ColorStep < 769 Then
                G = 255
                R = 0
                B = 0
            ElseIf ColorStep <= 1024 Then
                G = 255
                R = 255 - (1024 - Int(ColorStep))
                B = 0
            ElseIf ColorStep <= 1279 Then
                G = 1279 - Int(ColorStep)
                B = 0
                R = 255
            Else
                R = 255
                G = 0
                B = 0
            End If
            TimerPen = New Pen(Color.FromArgb(255, R, G, B), 5 * AppScale.Height)
        Else
            ' A Goal of 0 gives a near-opaque white pen instead of the ramp.
            TimerPen = New Pen(Color.FromArgb(240, 255, 255, 255), 5 * AppScale.Height)
        End If

        ' The text is minutes:seconds.milliseconds, so 75250 ms gives "01:15.250".
        TimerText = Int(Elapsed.TotalMilliseconds / 60000).ToString("00") & ":" & (Int(Elapsed.TotalMilliseconds / 1000) Mod 60).ToString("00") & "." & (Elapsed.TotalMilliseconds Mod 1000).ToString("000")

        ' The padding of 10 covers the pen's width around TimerBounds. The function returns True
        ' in every case.
        Invalidate(New Rectangle(TimerBounds.X - 10, TimerBounds.Y - 10, TimerBounds.Width + 20, TimerBounds.Height + 20))

        Return True
    End Function

    Private Sub ChangeScreenCaption(ByVal NewCaption As String)
        ScreenCaption = NewCaption
        ' Only the caption strip is repainted, which is the top 60 units of the 1920-wide design
        ' scaled by AppScale.
        Invalidate(New Rectangle(0, 0, 1920 * AppScale.Width, 60 * AppScale.Height))
    End Sub


    Private Sub ExplainButton(ByVal Explanation As String)
        ButtonExplanation = Explanation
        ' The button, Gui and control explanations all repaint the same bottom strip, from 1020 to
        ' 1080 in design units.
        Invalidate(New Rectangle(0, 1020 * AppScale.Height, 1920 * AppScale.Width, 60 * AppScale.Height))
    End Sub

    Public Sub ExplainGui(ByVal Explanation As String)
        GuiExplanation = Explanation
        Invalidate(New Rectangle(0, 1020 * AppScale.Height, 1920 * AppScale.Width, 60 * AppScale.Height))
    End Sub

    Public Sub ExplainControl(ByVal sender As Object, ByVal e As EventArgs)
        ' The text comes from the sender's Tag passed through TrText.
        ControlExplanation = TrText(sender.tag)
        Invalidate(New Rectangle(0, 1020 * AppScale.Height, 1920 * AppScale.Width, 60 * AppScale.Height))
    End Sub

    Public Sub UnExplainControl(ByVal sender As Object, ByVal e As EventArgs)
        ' Clearing the text and repainting the strip removes the control explanation.
        ControlExplanation = ""
        Invalidate(New Rectangle(0, 1020 * AppScale.Height, 1920 * AppScale.Width, 60 * AppScale.Height))
    End Sub

End Class
