Imports System.Net.Mail

Partial Public Class AppForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the four-step sign-up wizard as one blocking method. Each step shows its Gui, then
    ''' polls ClickedZsButton while pumping messages with DoEvents, so the method does not return
    ''' until the user saves or goes back to login. "Previous" jumps back to the prior step's label
    ''' with GoTo, and any other button advances.
    ''' </summary>
    Private Sub CreateNewUser()
        Dim IsOK As Boolean
        ChangeScreenCaption(TrText(3))
        ' Fields are cleared and tinted light red on every entry, so a new wizard never inherits a
        ' previous attempt; the validators below repaint each field green once its value passes.
        TxtMailAddress.Text = ""
        TxtUserName.Text = ""
        TxtUserPassword.Text = ""
        TxtUserPasswordC.Text = ""

        TxtUserName.backcolor = Color.FromArgb(255, 200, 200)
        TxtMailAddress.backcolor = Color.FromArgb(255, 200, 200)
        TxtUserPassword.backcolor = Color.FromArgb(255, 200, 200)
        TxtUserPasswordC.backcolor = Color.FromArgb(255, 200, 200)

        TxtFullName.Text = ""
        TxtNickName.Text = ""
        CmbGender.Text = ""
        DtpBirthDay.Value = now()

        IsOK = True
' Step 1 collects the mail address, user name and password pair. "Previous" here leaves the wizard
' for the login screen.
CreateNewUserL:
        HideGuis()
        For Each item As ZsButton In GuiNewUser1.GuiButtons
            item.Visible = True
            item.Enabled = True
        Next
        GuiNewUser1.Visible = True
        GuiNewUser1.Enabled = True
        ' The Gui is painted through DoEvents before its child controls are made visible.
        Me.Invalidate()
        application.DoEvents()
        For Each item As Control In GuiNewUser1.GuiControls
            item.Visible = True
            item.Enabled = True
        Next
        TxtMailAddress.Focus()

        ' ClickedZsButton is cleared here and is not assigned inside this loop, so the loop spins,
        ' pumping messages, until a button click sets it elsewhere.
        ClickedZsButton = Nothing
        While clickedZsButton Is Nothing
            ' Step validity is read back from the field colours: only the exact green (200, 255,
            ' 200) that the validators assign counts, so any field still light red or red keeps
            ' Next disabled.
            IsOK = TxtUserName.backcolor = Color.FromArgb(200, 255, 200) _
                  And TxtMailAddress.backcolor = Color.FromArgb(200, 255, 200) _
                  And TxtUserPassword.backcolor = Color.FromArgb(200, 255, 200) _
                  And TxtUserPasswordC.backcolor = Color.FromArgb(200, 255, 200)
            ' Enabled is written and the button area invalidated only when the value changes,
            ' which avoids a repaint on every pass of the busy loop.
            If Not BtnNext1.enabled = IsOK Then
                BtnNext1.enabled = IsOK
                Me.Invalidate(BtnNext1.Bounds)
            End If
            application.DoEvents()
        End While
        If clickedZsButton.Name = "Previous" Then
            Login()
            Exit Sub
        End If

' Step 2 collects the full name, nickname, gender and birth date.
NewUserStep2:
        HideGuis()
        For Each item As ZsButton In GuiNewUser2.GuiButtons
            item.Visible = True
            item.Enabled = True
        Next
        GuiNewUser2.Visible = True
        GuiNewUser2.Enabled = True
        me.Invalidate()
        application.DoEvents()
        For Each item As Control In GuiNewUser2.GuiControls
            item.Visible = True
            item.Enabled = True
        Next
        TxtFullName.Focus()
        ClickedZsButton = Nothing
        While clickedZsButton Is Nothing
            IsOK = TxtFullName.backcolor = Color.FromArgb(200, 255, 200) _
                  And TxtNickName.backcolor = Color.FromArgb(200, 255, 200) _
                  And CmbGender.Text <> "" _
                  And (Now - DtpBirthDay.Value).TotalDays > 1800

            If Not BtnNext2.enabled = IsOK Then
                BtnNext2.enabled = IsOK
                Me.Invalidate(BtnNext2.Bounds)
            End If
            application.DoEvents()
        End While
        ' GoTo restarts step 1 without clearing its fields, so earlier input stays on screen.
        If ClickedZsButton.Name = "Previous" Then GoTo CreateNewUserL

' Step 3 collects the location: country, city and district need any text, and the village needs at
' least two characters.
NewUserStep3:
        HideGuis()
        For Each item As ZsButton In GuiNewUser3.GuiButtons
            item.Visible = True
            item.Enabled = True
        Next
        GuiNewUser3.Visible = True
        GuiNewUser3.Enabled = True
        me.Invalidate()
        application.DoEvents()
        For Each item As Control In GuiNewUser3.GuiControls
            item.Visible = True
            item.Enabled = True
        Next
        CmbCountry.Focus()
        clickedZsButton = Nothing
        While ClickedZsButton Is Nothing
            IsOK = CmbCountry.Text.Length > 0 _
                 And CmbCity.Text.Length > 0 _
                 And CmbDistrict.Text.Length > 0 _
                 And TxtVillage.Text.Length > 1
            If Not BtnNext3.enabled = IsOK Then
                BtnNext3.enabled = IsOK
                Me.Invalidate(BtnNext3.Bounds)
            End If
            application.DoEvents()
        End While
        If clickedZsButton.Name = "Previous" Then GoTo NewUserStep2

        ' Step 4 and the save run inside a loop, so a failed save or an invalid grade shows this
        ' step again instead of leaving the wizard.
        Do
            HideGuis()
            For Each item As ZsButton In GuiNewUser4.GuiButtons
                item.Visible = True
                item.Enabled = True
            Next
            GuiNewUser4.Visible = True
            GuiNewUser4.Enabled = True
            me.Invalidate()
            application.DoEvents()
            For Each item As Control In GuiNewUser4.GuiControls
                item.Visible = True
                item.Enabled = True
            Next
            ' Calling the handler directly syncs the enabled state of the school fields with the
            ' current selection before the user touches the combo.
            IsStudent(Nothing, nothing)
            CmbIsStudent.focus()
            clickedZsButton = Nothing
            while clickedZsButton Is Nothing
                ' And binds tighter than Or, so this reads as (student selected AND school name
                ' over 2 chars AND digit-only grade AND non-empty class) OR (any selection over 2
                ' chars that is not a student).
                IsOK = CmbIsStudent.Text.Length > 2 _
                       and CmbIsStudent.SelectedValue("IsStudent") = "YES" _
                       and CmbSchoolName.text.length > 2 _
                       and IsDigitsOnly(TxtGrade.Text) _
                       and TxtClass.text.Length > 0 _
                        or (CmbIsStudent.Text.Length > 2 _
                            and not CmbIsStudent.SelectedValue("IsStudent") = "YES")
                If not BtnSave4.enabled = isok Then
                    BtnSave4.enabled = isok
                    me.Invalidate(BtnSave4.bounds)
                end if
                application.DoEvents()
            end while
            If clickedZsButton.Name = "Previous" Then GoTo NewUserStep3
            ' The grade is checked again on save; a non-digit grade returns to the top of the loop
            ' and redraws step 4.
            If CmbIsStudent.Text.Length > 2 _
                and CmbIsStudent.SelectedValue("IsStudent") = "YES" _
                and Not IsDigitsOnly(TxtGrade.Text) Then Continue Do

            Dim sql, lClass As String
            ' The stored procedure takes twelve placeholders. {7}, {9} and {10} are inserted
            ' unquoted as numbers, {6} as a plain date literal, and the rest as Unicode strings.
            sql = "dbo.CreateNewUser N'{0}',N'{1}',N'{2}',N'{3}',N'{4}',N'{5}','{6}',{7},N'{8}',{9},{10},N'{11}'"
            ' Doubling each apostrophe keeps the value inside its single-quoted literal.
            lClass = TxtClass.Text.Replace("'", "''")
            ' Choosing that particular combo option appends the marker "(Ö)" to the class text.
            If CmbIsStudent.Text = "Öğretmenim" Then lClass &= "(Ö)"
            If CmbIsStudent.Text.Length > 2 _
                and CmbIsStudent.SelectedValue("IsStudent") = "YES" Then
                sql = String.Format(sql, _
                                    TxtMailAddress.Text.Replace("'", "''"), _
                                    TxtUserName.Text.Replace("'", "''"), _
                                    TxtUserPassword.Text.Replace("'", "''"), _
                                    TxtFullName.Text.Replace("'", "''"), _
                                    TxtNickName.Text.Replace("'", "''"), _
                                    CmbGender.SelectedValue("GenderID").Replace("'", "''"), _
                                    DtpBirthDay.Value.ToString("yyyy-MM-dd"), _
                                    CmbDistrict.SelectedValue("DistrictID"), _
                                    TxtVillage.Text.Replace("'", "''"), _
                                    CmbSchoolName.SelectedValue("SchoolID"), _
                                    TxtGrade.Text, _
                                    lClass)
            else
                ' Non-students send school 0, grade 0 and an empty class.
                sql = String.Format(sql, _
                                    TxtMailAddress.Text.Replace("'", "''"), _
                                    TxtUserName.Text.Replace("'", "''"), _
                                    TxtUserPassword.Text.Replace("'", "''"), _
                                    TxtFullName.Text.Replace("'", "''"), _
                                    TxtNickName.Text.Replace("'", "''"), _
                                    CmbGender.SelectedValue("GenderID").Replace("'", "''"), _
                                    DtpBirthDay.Value.ToString("yyyy-MM-dd"), _
                                    CmbDistrict.SelectedValue("DistrictID"), _
                                    TxtVillage.Text.Replace("'", "''"), _
                                    "0", _
                                    "0", _
                                    "")
            end if
            Dim ds As DataTable = Database.Retrieve(Sql, Nothing)
            ' The first cell of the first row must read "OK"; on a Web connection the save is
            ' treated as successful whatever comes back.
            If ds.Rows(0)(0) = "OK" Or Database.ConnType = Database.ConnectionTypes.Web Then
                ShowMessage(TrText(41), TrText(42), "ok")
                Login()
                Exit Do
            End If
            ' Any other result shows the failure message, and the loop redisplays step 4 with the
            ' entered data still in place.
            ShowMessage(TrText(43), TrText(44), "ok")
        Loop
    End Sub
    ''' <summary>
    ''' The password needs at least 4 characters. The confirmation turns green only when it matches
    ''' exactly and is itself at least 4 long, so "abc" typed in both fields leaves both red.
    ''' </summary>
    Public Sub IsValidPass(ByVal sender As Object, ByVal e As System.EventArgs)
        If TxtUserPassword.Text.Length < 4 Then
            TxtUserPassword.BackColor = Color.FromArgb(255, 100, 100)
        Else
            TxtUserPassword.backcolor = Color.FromArgb(200, 255, 200)
        End If
        If TxtUserPasswordC.Text = TxtUserPassword.Text _
            AndAlso TxtUserPasswordC.Text.Length >= 4 Then
            TxtUserPasswordC.BackColor = Color.FromArgb(200, 255, 200)
        Else
            TxtUserPasswordC.BackColor = Color.FromArgb(255, 100, 100)
        End If
    End Sub
    ''' <summary>
    ''' MailAddress throws on text it cannot parse, including empty text, and the exception is the
    ''' invalid signal. sender is late bound, so any control with Text and BackColor works.
    ''' </summary>
    Public Sub IsValidEmail(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim testAddress As MailAddress = New MailAddress(sender.text)
            sender.backcolor = Color.FromArgb(200, 255, 200)
        Catch
            sender.backcolor = Color.FromArgb(255, 100, 100)
        End Try
    End Sub
    ''' <summary>
    ''' Names under 4 characters are rejected without a database call. Otherwise the procedure's
    ''' first cell must be exactly "NOT EXISTS" for the field to turn green.
    ''' </summary>
    Public Sub UserExists(ByVal sender As Object, ByVal e As System.EventArgs)
        If sender.text.length < 4 Then
            sender.backcolor = Color.FromArgb(255, 100, 100)
        Else
            Dim ds As DataTable = Database.Retrieve("IsExistingUser N'" & sender.text.replace("'", "''") & "'", Nothing)
            Dim IsExists As String = ds.Rows(0)(0)
            ds.Dispose()
            If IsExists = "NOT EXISTS" Then
                sender.backcolor = Color.FromArgb(200, 255, 200)
            Else
                sender.backcolor = Color.FromArgb(255, 100, 100)
            End If
        End If
    End Sub
    Public Sub IsValidNameSurname(ByVal sender As Object, ByVal e As System.EventArgs)
        ' InStr returns 0 when the trimmed text has no space, so "abcde" fails while "ab cd" (5
        ' characters with a space) passes. A leading or trailing space alone does not count.
        If sender.Text.Length < 5 Or InStr(Trim(sender.text), " ") = 0 Then
            sender.BackColor = Color.FromArgb(255, 100, 100)
        Else
            sender.BackColor = Color.FromArgb(200, 255, 200)
        End If
    End Sub
    Public Sub IsValidNickName(ByVal sender As Object, ByVal e As System.EventArgs)
        If sender.Text.Length < 4 Then
            sender.BackColor = Color.FromArgb(255, 100, 100)
        Else
            sender.BackColor = Color.FromArgb(200, 255, 200)
        End If
    End Sub
    ''' <summary>
    ''' The location combos cascade: a country selection loads its cities in the app language, a
    ''' city loads its districts and a district loads its schools, each by rebinding DataSource and
    ''' naming the column to display.
    ''' </summary>
    Public Sub FillCities(ByVal sender As Object, ByVal e As System.EventArgs)
        CmbCity.DataSource = Database.Retrieve("dbo.citylist " & CmbCountry.SelectedValue("CountryID") & ",N'" & AppLang & "'", New String() {"CityID", "CityCode", "CityName"})
        CmbCity.DisplayMember = "CityName"
    End Sub
    Public Sub FillDistricts(ByVal sender As Object, ByVal e As System.EventArgs)
        CmbDistrict.DataSource = Database.Retrieve("dbo.districtlist " & CmbCity.SelectedValue("CityID"), New String() {"DistrictID", "CityCode", "DistrictName"})
        CmbDistrict.DisplayMember = "DistrictName"
    End Sub
    Public Sub FillSchools(ByVal sender As Object, ByVal e As System.EventArgs)
        CmbSchoolName.DataSource = Database.Retrieve("dbo.schoollist " & CmbDistrict.SelectedValue("DistrictID"), New String() {"SchoolID", "SchoolName"})
        CmbSchoolName.DisplayMember = "SchoolName"
    End Sub
    ''' <summary>
    ''' Requires at least two characters, matching the step 3 check of Length &gt; 1.
    ''' </summary>
    Public Sub IsValidVillage(ByVal sender As Object, ByVal e As System.EventArgs)
        If sender.Text.Length < 2 Then
            sender.BackColor = Color.FromArgb(255, 100, 100)
        Else
            sender.BackColor = Color.FromArgb(200, 255, 200)
        End If
    End Sub
    ''' <summary>
    ''' School name, grade and class are enabled only when the combo shows more than two characters
    ''' and the selected row's IsStudent column equals "YES".
    ''' </summary>
    Public Sub IsStudent(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim isok As Boolean
        isok = CmbIsStudent.Text.Length > 2 _
               And CmbIsStudent.SelectedValue("IsStudent") = "YES"

        CmbSchoolName.Enabled = isok
        TxtGrade.Enabled = isok
        TxtClass.Enabled = isok
    End Sub
    ''' <summary>
    ''' Returns True only for a non-empty string of ASCII digits 0–9: "12" passes, while "" and "1a"
    ''' fail, and other Unicode digits are rejected too.
    ''' </summary>
    Private Shared Function IsDigitsOnly(ByVal value As String) As Boolean
        If String.IsNullOrEmpty(value) Then Return False
        For Each c As Char In value
            If c < "0"c OrElse c > "9"c Then Return False
        Next
        Return True
    End Function
    ''' <summary>
    ''' Backspace and Tab pass untouched. Every other character not in the digit list has its
    ''' KeyChar overwritten, so the typed character is replaced.
    ''' </summary>
    Public Sub NumericInput(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If e.KeyChar = ChrW(Keys.Back) Or e.KeyChar = ChrW(Keys.Tab) Then Exit Sub
        If InStr("0123456789", e.KeyChar) = 0 Then e.KeyChar = CChar("")
    End Sub
    ''' <summary>
    ''' Shows the dialog modally, returns focus to this form afterwards and then releases the
    ''' dialog.
    ''' </summary>
    Private Sub ShowAnket()
        Dim AF As AnketForm = New AnketForm
        AF.ShowDialog(Me)
        Focus()
        AF.Dispose()
    End Sub

    ''' <summary>
    ''' Hides and disables every Gui and every control it owns, plus the logo, then invalidates the
    ''' whole form. Each screen calls this before showing its own Gui, so only one is active.
    ''' </summary>
    Private Sub HideGuis()
        LogoVisible = False
        For Each myGui As Gui In Guis
            myGui.Enabled = False
            myGui.Visible = False
            For Each mice As Control In myGui.GuiControls
                mice.Visible = False
                mice.Enabled = False
            Next
        Next
        Me.Invalidate()
    End Sub
End Class
