Imports System.Data
Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' Builds a new-user registration form inside a panel that fills the given parent control, and
''' sends it to the server as stored-procedure calls made through Retrieve. The constructor first
''' loads the city, district, village and school lookup tables while a wait label is shown, then
''' places the fields row by row with a running top coordinate. The city, district and
''' village/school combos are chained: a committed city choice refilters districts, which refilters
''' villages and schools through each table's DefaultView.RowFilter. Save runs CreateUser, which
''' validates the fields, builds a dbo.CreateNewUser command, sets UserCreated, raises
''' UserHasCreated and then tries licence activation. Dispose detaches handlers and tears everything
''' down, and Visible forwards to the main panel.
''' </summary>
Public Class NewUser

    ''' <summary>
    ''' The one container for the whole form; every other top-level control is parented to it, and
    ''' both Visible and Dispose act through it.
    ''' </summary>
    Dim MainPanel As New Panel
    Dim MailAddressLabel As Label, MailAddressText As TextBox, MailAddressInfo As Label
    Dim LoginNameLabel As Label, LoginNameText As TextBox, LoginNameInfo As Label
    Dim PasswordLabel As Label, PasswordText As TextBox, RepassLabel As Label, RepassText As TextBox, PasswordInfo As Label
    Dim NameSurnameLabel As Label, NameSurnameText As TextBox
    Dim GenderLabel As Label, OpGirl As RadioButton, OpBoy As RadioButton
    Dim BirthDayLabel As Label, BirthDayPicker As DateTimePicker
    Dim CountryLabel As Label, CountryCombo As ComboBox
    ''' <summary>
    ''' Raised only from CreateUser, after the server answers "OK", with Nothing for both sender and
    ''' e.
    ''' </summary>
    Public Event UserHasCreated(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' False from the end of the constructor until a successful CreateUser; it decides whether Save
    ''' stays enabled and whether the retry-activation button may be shown.
    ''' </summary>
    Public Property UserCreated As Boolean

    ''' <summary>
    ''' Loaded once in the constructor and kept for the form's life; the combos bound to them show
    ''' only the rows passing each DefaultView.RowFilter.
    ''' </summary>
    Dim CityTable As DataTable,
        DistrictTable As DataTable,
        VillageTable As DataTable,
        SchoolTable As DataTable
    Dim CityLabel As Label, CityCombo As ComboBox,
        DistrictLabel As Label, DistrictCombo As ComboBox,
        VillageLabel As Label, VillageCombo As ComboBox

    Dim OpTeacher As RadioButton, OpStudent As RadioButton, OpOther As RadioButton
    Dim StudentPanel As Panel
    Dim LicenceCheck As CheckBox, LicenceText As MaskedTextBox, LicenceInfo As Label

    Dim SchoolPanel As Panel
    Dim SchoolCombo As ComboBox, SchoolLabel As Label
    Dim GradeLabel As Label, GradeCombo As ComboBox
    Dim ClassLabel As Label, ClassText As TextBox

    Dim SaveButton As Button, ActivateButton As Button
    ''' <summary>
    ''' Widths are computed once from MainPanel.ClientSize while it is docked into Parent, so the
    ''' layout follows the parent's size at construction and is not recomputed on later resizes.
    ''' </summary>
    Sub New(ByVal Parent As Control)

        DoubleBuffer(MainPanel, True)

        Dim SmallFont As New Font("Calibri", 10)
        Dim MediumItalic As New Font("Calibri", 10, FontStyle.Italic)

        ' CursorPos is the running top of the next row: each row is placed at CursorPos, then
        ' CursorPos moves to that row's bottom plus LineIncrement (2), or LineIncrement*5 (10)
        ' between groups; a 22-pixel textbox at top 5 puts the next row at 5+22+2 = 29.
        Dim CursorPos As Long = 5, LineIncrement As Long = 2
        Dim WaitLabel As Label

        With MainPanel
            .Padding = New Padding(5)
            .Parent = Parent
            .Dock = DockStyle.Fill
            .BringToFront()
        End With

        ' Fills the panel while the four lookups run, and is disposed before any field is added.
        WaitLabel = New Label
        With WaitLabel
            .Parent = MainPanel
            .AutoSize = False
            .Dock = DockStyle.Fill
            .Font = SmallFont
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = "Veriler yüklenirken lütfen bekleyin" & vbNewLine & vbNewLine & "Bu işlem bir kaç dakika sürebilir"
        End With

        ' Lets the wait label paint before the blocking Retrieve calls; without it the label would
        ' be gone before it was ever drawn.
        Application.DoEvents()
        ' The column arrays name the result columns that later code reads: CityID, DistrictID and
        ' SchoolID for filters and the insert, and the *Name columns as display members; villages
        ' carry no ID, so the village is later sent as text.
        CityTable = Retrieve("dbo.InstallerRegions N'city'", {"CityID", "CityName"})
        DistrictTable = Retrieve("dbo.InstallerRegions N'district'", {"DistrictID", "CityID", "DistrictName"})
        VillageTable = Retrieve("dbo.InstallerRegions N'village'", {"DistrictID", "VillageName"})
        SchoolTable = Retrieve("dbo.InstallerSchools", {"SchoolID", "SchoolName", "DistrictID"})

        ' "1=0" matches no row, so the dependent lists start empty until FilterDistricts sets real
        ' filters once the combos are bound.
        VillageTable.DefaultView.RowFilter = "1=0"
        DistrictTable.DefaultView.RowFilter = "1=0"
        SchoolTable.DefaultView.RowFilter = "1=0"

        WaitLabel.Dispose()
        WaitLabel = Nothing

        'Email
        MailAddressText = New TextBox
        ' Each textbox is created before its label so the label can copy the textbox Height, which
        ' WinForms derives from the font.
        With MailAddressText
            .Font = SmallFont
            .Parent = MainPanel
            .Top = CursorPos
            .Left = 155
            .Width = 200
            .MaxLength = 50
        End With

        MailAddressLabel = New Label
        With MailAddressLabel
            .Parent = MainPanel
            .Font = SmallFont
            .TextAlign = ContentAlignment.MiddleRight
            .Text = "e-Posta adresiniz"
            .BackColor = Color.FromArgb(252, 252, 252)
            .Height = MailAddressText.Height
            .Top = CursorPos
            .Left = 5
            .Width = 150
        End With

        ' Info labels take the rest of the row: Width = client width − Left − 5, so with a client
        ' width of 800 this is 800 − 355 − 5 = 440.
        MailAddressInfo = New Label
        With MailAddressInfo
            .Parent = MainPanel
            .Font = MediumItalic
            .Padding = New Padding(5, 0, 0, 0)
            .TextAlign = ContentAlignment.MiddleLeft
            .Text = "Bu alana e-posta adresinizi giriniz."
            .BackColor = Color.FromArgb(252, 252, 252)
            .ForeColor = Color.Maroon
            .Height = MailAddressText.Height
            .Top = CursorPos
            .Left = 355
            .Width = .Parent.ClientSize.Width - .Left - 5
        End With
        ' Next row starts just below this textbox, 2 pixels down.
        CursorPos = MailAddressText.Top + MailAddressText.Height + LineIncrement
        'End Email

        'Login Name
        LoginNameText = New TextBox
        With LoginNameText
            .Font = SmallFont
            .Parent = MainPanel
            .Top = CursorPos
            .Left = 155
            .Width = 200
            .MaxLength = 50
        End With

        LoginNameLabel = New Label
        With LoginNameLabel
            .Parent = MainPanel
            .Font = SmallFont
            .TextAlign = ContentAlignment.MiddleRight
            .Text = "Kullanıcı adı belirtin"
            .BackColor = Color.FromArgb(252, 252, 252)
            .Height = LoginNameText.Height
            .Top = CursorPos
            .Left = 5
            .Width = 150
        End With

        LoginNameInfo = New Label
        With LoginNameInfo
            .Parent = MainPanel
            .Font = MediumItalic
            .Padding = New Padding(5, 0, 0, 0)
            .TextAlign = ContentAlignment.MiddleLeft
            .Text = "BÜYÜK/küçük harfe dUyArLıDıR. (en az 4 karakter)"
            .BackColor = Color.FromArgb(252, 252, 252)
            .ForeColor = Color.Maroon
            .Height = LoginNameText.Height
            .Top = CursorPos
            .Left = 355
            .Width = .Parent.ClientSize.Width - .Left - 5
        End With
        CursorPos = LoginNameText.Top + LoginNameText.Height + LineIncrement
        'End Login Name

        'Password
        PasswordText = New TextBox
        ' Password and repeat boxes share one row, each 80 wide, so the repeat label and box are
        ' placed from the password box's right edge.
        With PasswordText
            .Font = SmallFont
            .Parent = MainPanel
            .Top = CursorPos
            .Left = 155
            .Width = 80
            .MaxLength = 50
            .UseSystemPasswordChar = True
        End With

        PasswordLabel = New Label
        With PasswordLabel
            .Parent = MainPanel
            .Font = SmallFont
            .TextAlign = ContentAlignment.MiddleRight
            .Text = "Parola belirleyin"
            .BackColor = Color.FromArgb(252, 252, 252)
            .Height = PasswordText.Height
            .Top = CursorPos
            .Left = 5
            .Width = 150
        End With

        RepassLabel = New Label
        With RepassLabel
            .Parent = MainPanel
            .Font = SmallFont
            .TextAlign = ContentAlignment.MiddleRight
            .Text = "Parolanızı tekrar girin"
            .BackColor = Color.FromArgb(252, 252, 252)
            .Height = PasswordText.Height
            .Top = CursorPos
            ' Chained left edges: 155 + 80 = 235 for this label, 235 + 150 = 385 for RepassText,
            ' and 385 + 80 = 465 for PasswordInfo.
            .Left = PasswordText.Left + PasswordText.Width
            .Width = 150
        End With

        RepassText = New TextBox
        With RepassText
            .Font = SmallFont
            .Parent = MainPanel
            .Top = CursorPos
            .Left = RepassLabel.Left + RepassLabel.Width
            .Width = 80
            .MaxLength = 50
            .UseSystemPasswordChar = True
        End With

        PasswordInfo = New Label
        With PasswordInfo
            .Parent = MainPanel
            .Font = MediumItalic
            .Padding = New Padding(5, 0, 0, 0)
            .TextAlign = ContentAlignment.MiddleLeft
            .Text = "En az 4 karakter, BÜYÜK/küçük dUyArLıdır"
            .BackColor = Color.FromArgb(252, 252, 252)
            .ForeColor = Color.Maroon
            .Height = LoginNameText.Height
            .Top = CursorPos
            .Left = RepassText.Left + RepassText.Width
            .Width = .Parent.ClientSize.Width - .Left - 5
        End With

        ' The wider 10-pixel gap separates the account fields from the personal fields.
        CursorPos = PasswordText.Top + PasswordText.Height + LineIncrement * 5
        'End Password

        'Name Surname
        NameSurnameText = New TextBox
        With NameSurnameText
            .Font = SmallFont
            .Parent = MainPanel
            .Top = CursorPos
            .Left = 155
            .Width = 200
            .MaxLength = 50
        End With

        NameSurnameLabel = New Label
        With NameSurnameLabel
            .Parent = MainPanel
            .Font = SmallFont
            .TextAlign = ContentAlignment.MiddleRight
            .Text = "Adınız ve Soyadınız"
            .BackColor = Color.FromArgb(252, 252, 252)
            .Height = NameSurnameText.Height
            .Top = CursorPos
            .Left = 5
            .Width = 150
        End With

        GenderLabel = New Label
        With GenderLabel
            .Parent = MainPanel
            .Font = SmallFont
            .TextAlign = ContentAlignment.MiddleRight
            .Text = "Cinsiyetiniz"
            .BackColor = Color.FromArgb(252, 252, 252)
            .Height = NameSurnameText.Height
            .Top = CursorPos
            .Left = NameSurnameText.Left + NameSurnameText.Width
            .Width = 150
        End With

        ' The gender buttons share MainPanel as parent, so they form one mutually exclusive group
        ' apart from the role buttons in StudentPanel; neither starts checked, and CreateUser
        ' rejects the form until one is.
        OpBoy = New RadioButton
        With OpBoy
            .Parent = MainPanel
            .Font = SmallFont
            .TextAlign = ContentAlignment.MiddleLeft
            .Padding = New Padding(5, 0, 0, 0)
            .AutoSize = False
            .Text = "Erkek"
            .BackColor = Color.FromArgb(252, 252, 252)
            .Height = NameSurnameText.Height
            .Top = CursorPos
            .Left = GenderLabel.Left + GenderLabel.Width
            .Width = 80
        End With

        OpGirl = New RadioButton
        With OpGirl
            .Parent = MainPanel
            .Font = SmallFont
            .TextAlign = ContentAlignment.MiddleLeft
            .Padding = New Padding(5, 0, 0, 0)
            .AutoSize = False
            .Text = "Kız"
            .BackColor = Color.FromArgb(252, 252, 252)
            .Height = NameSurnameText.Height
            .Top = CursorPos
            .Left = OpBoy.Left + OpBoy.Width
            .Width = .Parent.ClientSize.Width - .Left - 5
        End With

        CursorPos = NameSurnameText.Top + NameSurnameText.Height + LineIncrement


        BirthDayPicker = New DateTimePicker
        With BirthDayPicker
            .Font = SmallFont
            .Parent = MainPanel
            .Top = CursorPos
            .Left = 155
            .Width = 200
            ' Shows day.month.year followed by the weekday name, with the weekday taken from the
            ' current culture.
            .Format = DateTimePickerFormat.Custom
            .CustomFormat = "dd.MM.yyyy, dddd"
        End With

        BirthDayLabel = New Label
        With BirthDayLabel
            .Parent = MainPanel
            .Font = SmallFont
            .TextAlign = ContentAlignment.MiddleRight
            .Text = "Doğum tarihiniz"
            .BackColor = Color.FromArgb(252, 252, 252)
            .Height = NameSurnameText.Height
            .Top = CursorPos
            .Left = 5
            .Width = 150
        End With

        CountryLabel = New Label
        With CountryLabel
            .Parent = MainPanel
            .Font = SmallFont
            .TextAlign = ContentAlignment.MiddleRight
            .Text = "Yaşadığınız ülke"
            .BackColor = Color.FromArgb(252, 252, 252)
            .Height = NameSurnameText.Height
            .Top = CursorPos
            .Left = BirthDayPicker.Left + BirthDayPicker.Width
            .Width = 150
        End With

        ' A single fixed, disabled entry; the country is not part of the command that CreateUser
        ' sends.
        CountryCombo = New ComboBox
        With CountryCombo
            .Parent = MainPanel
            .Font = SmallFont
            .Items.Add("Türkiye")
            .Text = "Türkiye"
            .Enabled = False
            .DropDownStyle = ComboBoxStyle.DropDownList
            .Top = CursorPos
            .Left = CountryLabel.Left + CountryLabel.Width
            .Width = .Parent.ClientSize.Width - .Left - 5
        End With
        CursorPos = BirthDayPicker.Top + BirthDayPicker.Height + LineIncrement * 5

        'Student or other
        StudentPanel = New Panel
        DoubleBuffer(StudentPanel, True)
        With StudentPanel
            .Parent = MainPanel
            .Left = 5
            .Width = .Parent.ClientSize.Width - .Left - 5
            .Top = CursorPos
            .Height = 30
            .BackColor = Color.FromArgb(252, 252, 252)
        End With

        ' The three role buttons sit in StudentPanel, so they are their own radio group drawn as
        ' toggle buttons; OpStudent starts checked, which is why the school panel starts visible.
        OpStudent = New RadioButton
        With OpStudent
            .Parent = StudentPanel
            .Appearance = Appearance.Button
            ' Docking runs from the back of the z-order forward, so bringing each button to the
            ' front in turn docks Student leftmost, Teacher beside it, and Other filling the rest;
            ' each docked-left width is the panel width / 3 rounded, e.g. 790 / 3 → 263.
            .Dock = DockStyle.Left
            .TextAlign = ContentAlignment.MiddleCenter
            .Width = CInt(.Parent.Width / 3)
            .Checked = True
            .Font = SmallFont
            .Text = "Öğrenciyim"
            .BringToFront()
            ' Checked is set before the handler is attached, so construction never runs
            ' ArrangeStudent; afterwards all three buttons share the handler.
            AddHandler .CheckedChanged, AddressOf ArrangeStudent
        End With

        OpTeacher = New RadioButton
        With OpTeacher
            .Parent = StudentPanel
            .Appearance = Appearance.Button
            .Dock = DockStyle.Left
            .TextAlign = ContentAlignment.MiddleCenter
            .Width = CInt(.Parent.Width / 3)
            .Checked = False
            .Font = SmallFont
            .Text = "Öğretmenim"
            .BringToFront()
            AddHandler .CheckedChanged, AddressOf ArrangeStudent
        End With

        OpOther = New RadioButton
        With OpOther
            .Parent = StudentPanel
            .Appearance = Appearance.Button
            ' Fill takes whatever width the two left-docked buttons leave, so the Width set here
            ' has no effect on layout.
            .Dock = DockStyle.Fill
            .TextAlign = ContentAlignment.MiddleCenter
            .Width = CInt(.Parent.Width / 3)
            .Checked = False
            .Font = SmallFont
            .Text = "Öğrenci veya Öğretmen değilim"
            .BringToFront()
            AddHandler .CheckedChanged, AddressOf ArrangeStudent
        End With

        CursorPos = StudentPanel.Top + StudentPanel.Height + LineIncrement * 5
        'End Student or other


        'Okul
        CityCombo = New ComboBox
        ' SelectionChangeCommitted fires only for a user's choice, not for data-binding or code
        ' changes, so the cascade is started by hand after the combos are built.
        With CityCombo
            .Parent = MainPanel
            .Font = SmallFont
            ' With no ValueMember set, SelectedValue is the bound DataRowView, which is why
            ' FilterDistricts and CreateUser index it by column name.
            .DataSource = CityTable
            .DisplayMember = "CityName"
            .DropDownStyle = ComboBoxStyle.DropDownList
            .Top = CursorPos
            .Left = 125
            .Width = 130
            AddHandler .SelectionChangeCommitted, AddressOf FilterDistricts
        End With

        CityLabel = New Label
        With CityLabel
            .Parent = MainPanel
            .Font = SmallFont
            .TextAlign = ContentAlignment.MiddleRight
            .Text = "Okul ili"
            .BackColor = Color.FromArgb(252, 252, 252)
            .Height = NameSurnameText.Height
            .Top = CursorPos
            .Left = 5
            .Width = 120
        End With

        DistrictLabel = New Label
        With DistrictLabel
            .Parent = MainPanel
            .Font = SmallFont
            .TextAlign = ContentAlignment.MiddleRight
            .Text = "Okul ilçesi"
            .BackColor = Color.FromArgb(252, 252, 252)
            .Height = NameSurnameText.Height
            .Top = CursorPos
            .Left = CityCombo.Left + CityCombo.Width
            .Width = 120
        End With

        DistrictCombo = New ComboBox
        With DistrictCombo
            .Parent = MainPanel
            .Font = SmallFont
            .DataSource = DistrictTable
            .DisplayMember = "DistrictName"
            .DropDownStyle = ComboBoxStyle.DropDownList
            .Top = CursorPos
            .Left = DistrictLabel.Left + DistrictLabel.Width
            .Width = 130
            AddHandler .SelectionChangeCommitted, AddressOf FilterVillages
        End With


        VillageLabel = New Label
        With VillageLabel
            .Parent = MainPanel
            .Font = SmallFont
            .TextAlign = ContentAlignment.MiddleRight
            .Text = "Mahalleniz"
            .BackColor = Color.FromArgb(252, 252, 252)
            .Height = NameSurnameText.Height
            .Top = CursorPos
            .Left = DistrictCombo.Left + DistrictCombo.Width
            .Width = 80
        End With

        ' DropDown style lets the user type a village that is not in the filtered list; CreateUser
        ' sends VillageCombo.Text either way.
        VillageCombo = New ComboBox
        With VillageCombo
            .Parent = MainPanel
            .Font = SmallFont
            .DataSource = VillageTable
            .DisplayMember = "VillageName"
            .DropDownStyle = ComboBoxStyle.DropDown
            .Top = CursorPos
            .Left = VillageLabel.Left + VillageLabel.Width
            .Width = .Parent.ClientSize.Width - .Left - 5
        End With

        ' Applies the first city's filter to districts, then villages and schools, replacing the
        ' initial "1=0" filters.
        FilterDistricts(Nothing, Nothing)

        'School
        CursorPos = CityCombo.Top + CityCombo.Height + LineIncrement * 5

        'School Panel
        SchoolPanel = New Panel
        DoubleBuffer(SchoolPanel, True)
        With SchoolPanel
            .Parent = MainPanel
            .Top = CursorPos
            .Left = 5
            .Width = .Parent.ClientSize.Width - .Left - 5
            .Height = CityCombo.Height
        End With

        ' In the school row, SchoolLabel and SchoolCombo are brought to the front while the four
        ' right-docked controls are each sent to the back, so the row reads: school label, school
        ' combo, grade label, grade combo, class label, class box.
        SchoolLabel = New Label
        With SchoolLabel
            .Parent = SchoolPanel
            .Font = SmallFont
            .TextAlign = ContentAlignment.MiddleRight
            .Text = "Okulunuz"
            .BackColor = Color.FromArgb(252, 252, 252)
            .Height = MailAddressText.Height
            .Dock = DockStyle.Left
            .Width = 150
            .BringToFront()
        End With

        SchoolCombo = New ComboBox
        With SchoolCombo
            .Parent = SchoolPanel
            .Font = SmallFont
            .DataSource = SchoolTable
            .DisplayMember = "SchoolName"
            .DropDownStyle = ComboBoxStyle.DropDownList
            .Dock = DockStyle.Fill
            .BringToFront()
        End With

        GradeLabel = New Label
        With GradeLabel
            .Parent = SchoolPanel
            .Font = SmallFont
            .TextAlign = ContentAlignment.MiddleRight
            .Text = "Sınıf"
            .BackColor = Color.FromArgb(252, 252, 252)
            .Height = MailAddressText.Height
            .Dock = DockStyle.Right
            .Width = 50
            .SendToBack()
        End With

        GradeCombo = New ComboBox
        With GradeCombo
            .Parent = SchoolPanel
            .Font = SmallFont
            ' Grades are strings "1" to "12" with no initial selection; an untouched combo has
            ' empty Text, which CreateUser turns into "0".
            .Items.Add("1")
            .Items.Add("2")
            .Items.Add("3")
            .Items.Add("4")
            .Items.Add("5")
            .Items.Add("6")
            .Items.Add("7")
            .Items.Add("8")
            .Items.Add("9")
            .Items.Add("10")
            .Items.Add("11")
            .Items.Add("12")
            .DropDownStyle = ComboBoxStyle.DropDownList
            .Dock = DockStyle.Right
            .Width = 50
            .SendToBack()
        End With

        ClassLabel = New Label
        With ClassLabel
            .Parent = SchoolPanel
            .Font = SmallFont
            .TextAlign = ContentAlignment.MiddleRight
            .Text = "Şube"
            .BackColor = Color.FromArgb(252, 252, 252)
            .Height = MailAddressText.Height
            .Dock = DockStyle.Right
            .Width = 50
            .SendToBack()
        End With

        ClassText = New TextBox
        With ClassText
            .Parent = SchoolPanel
            .Font = New Font("Calibri", 9)
            .Dock = DockStyle.Right
            .Width = 50
            .SendToBack()
        End With

        'End School Panel

        CursorPos = SchoolPanel.Top + SchoolPanel.Height + LineIncrement * 5
        'End School

        'Licence
        LicenceText = New MaskedTextBox
        ' Each & is a required character slot: five groups of five separated by hyphens, 25 slots
        ' plus 4 literals = 29, matching MaxLength. With the default text mask format, Text
        ' includes the hyphens when sent.
        With LicenceText
            .Parent = MainPanel
            .Font = New Font("Courier New", 10, FontStyle.Bold)
            .Mask = "&&&&&-&&&&&-&&&&&-&&&&&-&&&&&"
            .Top = CursorPos
            .Left = 155
            .Width = 240
            .MaxLength = 29
            .Text = ""
            ' Enabled only while LicenceCheck is ticked; LicenceChecked keeps the two in step and
            ' clears the key when unticked.
            .Enabled = False
        End With

        LicenceCheck = New CheckBox
        With LicenceCheck
            .Parent = MainPanel
            .Font = SmallFont
            .TextAlign = ContentAlignment.MiddleLeft
            .Padding = New Padding(5, 0, 0, 0)
            .AutoSize = False
            .Text = "Lisans anahtarım var"
            .BackColor = Color.FromArgb(252, 252, 252)
            .Height = LicenceText.Height
            .Top = LicenceText.Top
            .Left = 5
            .Width = 150
            .Checked = False
            AddHandler .CheckedChanged, AddressOf LicenceChecked

        End With

        LicenceInfo = New Label
        With LicenceInfo
            .Parent = MainPanel
            .Font = MediumItalic
            .Padding = New Padding(5, 0, 0, 0)
            .TextAlign = ContentAlignment.MiddleLeft
            .Text = "Lisans anahtarınız yoksa tanıtım modunda kullanabilirsiniz"
            .BackColor = Color.FromArgb(252, 252, 252)
            .ForeColor = Color.Maroon
            .Height = LicenceText.Height
            .Top = LicenceText.Top
            .Left = LicenceText.Left + LicenceText.Width
            .Width = .Parent.ClientSize.Width - .Left - 5
        End With

        CursorPos = LicenceText.Top + LicenceText.Height + LineIncrement * 10
        'End Licence

        'Save & Activate Button
        SaveButton = New Button
        ' Right-aligned and stretched from CursorPos down to 5 pixels above the panel's bottom, so
        ' it takes whatever height the rows above leave.
        With SaveButton
            .Parent = MainPanel
            .Top = CursorPos
            .Height = .Parent.Height - .Top - 5
            .Width = 150
            .Left = .Parent.Width - .Width - 5
            .Text = "Kaydet"
            AddHandler .Click, AddressOf CreateUser
        End With

        ActivateButton = New Button
        With ActivateButton
            .Parent = MainPanel
            ' Hidden until an activation attempt fails or LicenceChecked shows it for an already
            ' created user; clicking it reruns ActivateLicence with the current key.
            .Visible = False
            .Top = CursorPos
            .Height = .Parent.Height - .Top - 5
            .Width = 250
            .Left = 5
            .Text = "Lisans etkinleştirmeyi tekrar dene"
            AddHandler .Click, AddressOf ActivateLicence
        End With

        'End Save & Activate Button

        UserCreated = False
    End Sub

    ''' <summary>
    ''' Validates in a fixed order and stops at the first failing field, focusing it; only when all
    ''' pass is the create command sent. Save and the login name are disabled while this runs and
    ''' stay disabled after a successful create, so the same account is not submitted twice.
    ''' </summary>
    Private Sub CreateUser(ByVal sender As Object, ByVal e As System.EventArgs)
        SaveButton.Enabled = False
        LoginNameText.Enabled = False

        ' Login names shorter than 4 characters are rejected, so "abc" fails and "abcd" passes;
        ' the login box is re-enabled right away so focus can land in it.
        If LoginNameText.Text.Length < 4 Then
            LoginNameText.Enabled = True
            LoginNameText.Focus()

        ElseIf PasswordText.Text.Length < 4 Then
            PasswordText.Focus()

        ElseIf PasswordText.Text <> RepassText.Text Then
            MsgBox("Girdiğiniz parolalar birbirini tutmuyor!",
                   vbOKOnly + vbExclamation,
                   "Parola hatası")
            RepassText.Focus()

        ElseIf BirthDayPicker.Value.Year > Now.Year - 5 Then
            MsgBox("Lütfen geçerli bir doğum tarihi giriniz!",
                   vbOKOnly + vbExclamation,
                   "Geçersiz doğum tarihi")

            BirthDayPicker.Focus()

        ElseIf (OpBoy.Checked Or OpGirl.Checked) = False Then
            OpBoy.Focus()

        Else
            'insert
            Dim MyInsert As String = "dbo.CreateNewUser "
            MyInsert &= "N'" & MailAddressText.Text.Replace("'", "''") & "',"
            MyInsert &= "N'" & LoginNameText.Text.Replace("'", "''") & "',"
            MyInsert &= "N'" & PasswordText.Text.Replace("'", "''") & "',"

            MyInsert &= "N'" & NameSurnameText.Text.Replace("'", "''") & "',"
            MyInsert &= "N'" & NameSurnameText.Text.Replace("'", "''") & "',"

            If OpBoy.Checked Then
                MyInsert &= "N'Erkek',"
            Else
                MyInsert &= "N'Kız',"
            End If

            ' ISO yyyy-MM-dd gives a date literal that does not depend on the current culture.
            MyInsert &= "'" & BirthDayPicker.Value.ToString("yyyy-MM-dd") & "',"

            ' The leading "0" makes a missing value read as 0 and leaves a real ID numerically
            ' unchanged, e.g. ID 34 becomes "034"; the district row comes from the DataRowView in
            ' SelectedValue.
            MyInsert += "0" & DistrictCombo.SelectedValue("DistrictID") & ","
            MyInsert &= "N'" & VillageCombo.Text.Replace("'", "''") & "',"

            ' For "other" users, school, grade and class are always sent as 0, 0 and an empty
            ' string, whatever the hidden school panel still holds.
            If OpOther.Checked Then
                MyInsert &= "0,"
            Else
                MyInsert += "0" & SchoolCombo.SelectedValue("SchoolID") & ","
            End If

            If OpOther.Checked Then
                MyInsert += "0,"
            Else
                MyInsert += "0" & GradeCombo.Text & ","
            End If

            If OpOther.Checked Then
                MyInsert &= "N''"
            Else
                MyInsert &= "N'" & ClassText.Text.Replace("'", "''") & "'"
            End If

            ' Retrieve is called without column names, and only the first cell of the first row is
            ' read as the status; any value other than "OK" takes the failure branch.
            Dim MyTable As DataTable = Retrieve(MyInsert, Nothing)
            If MyTable.Rows(0)(0) = "OK" Then
                UserCreated = True
                RaiseEvent UserHasCreated(Nothing, Nothing)
                MsgBox("Kullanıcı başarıyla oluşturuldu.",
                       vbOKOnly + MsgBoxStyle.Information,
                       "Kullanıcı kaydı başarılı")
            Else
                MsgBox("Kullanıcı oluşturulamadı. Seçtiğiniz kullanıcı adı kullanımda olabilir. " &
                       "Lütfen başka bir kullanıcı adı seçerek yeniden deneyin.",
                       vbOKOnly + vbExclamation,
                       "Kullanıcı kaydı oluşturulamadı")
                LoginNameText.Enabled = True
            End If
            MyTable.Dispose() : MyTable = Nothing

            ' Activation runs only after a successful create; ActivateLicence itself returns at
            ' once when no licence key was requested.
            If UserCreated Then ActivateLicence(Nothing, Nothing)
        End If

        ' Re-enables the login box and Save after a failed validation or insert, but keeps both
        ' disabled once the user exists.
        LoginNameText.Enabled = Not UserCreated
        SaveButton.Enabled = Not UserCreated

    End Sub

    ''' <summary>
    ''' Called after a successful CreateUser and by the retry button. It sends the login name and
    ''' key text, and only a first cell of "SUCCESS" counts as activated; any other value is shown
    ''' to the user as the error message and the retry button is shown.
    ''' </summary>
    Private Sub ActivateLicence(ByVal sender As Object, ByVal e As System.EventArgs)

        If LicenceCheck.Checked = False Then
            Exit Sub
        End If

        Dim MyTable As DataTable = Retrieve(
            "dbo.ActivateLicence N'" & LoginNameText.Text.Replace("'", "''") & "',N'" & LicenceText.Text.Replace("'", "''") & "'", Nothing
        )

        If MyTable.Rows(0)(0) = "SUCCESS" Then
            ActivateButton.Visible = False
            LicenceText.Enabled = False
            ' Disabling the check box also keeps LicenceChecked from showing the retry button
            ' again after a successful activation.
            LicenceCheck.Enabled = False

            MsgBox("Lisansınız başarıyla etkinleştirildi.",
                   vbOKOnly + vbInformation,
                   "Lisans etkinleştirmesi başarılı")

        Else
            ActivateButton.Visible = True
            MsgBox(MyTable.Rows(0)(0),
                   vbOKOnly + vbExclamation,
                   "Lisans kaydı başarısız")
        End If

        MyTable.Dispose() : MyTable = Nothing

    End Sub

    ''' <summary>
    ''' Ticking enables the key box and unticking clears it. The retry button shows only when the
    ''' box is ticked, the user already exists and the box is still enabled, that is, activation has
    ''' not yet succeeded.
    ''' </summary>
    Private Sub LicenceChecked(ByVal sender As Object, ByVal e As System.EventArgs)
        LicenceText.Enabled = LicenceCheck.Checked
        If LicenceText.Enabled = False Then
            LicenceText.Text = ""
        End If
        ActivateButton.Visible = LicenceCheck.Checked And UserCreated And LicenceCheck.Enabled

        ' Focus with the caret at the start, so typing fills the mask from its first slot.
        If LicenceText.Enabled Then
            LicenceText.Focus()
            LicenceText.SelectionStart = 0
            LicenceText.SelectionLength = 0
        End If
    End Sub

    ''' <summary>
    ''' Switching radio buttons raises CheckedChanged on both the button turning off and the one
    ''' turning on; sender's Checked is read late-bound, and the unchecked sender is skipped, so the
    ''' work runs once per switch.
    ''' </summary>
    Private Sub ArrangeStudent(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not sender.checked Then
            Exit Sub
        End If

        ' For "other" users the city and district labels refer to where they live rather than to
        ' their school; the same combos still feed the district ID in the insert.
        If OpOther.Checked Then
            CityLabel.Text = "Oturduğunuz il"
            DistrictLabel.Text = "Oturduğunuz ilçe"
        Else
            CityLabel.Text = "Okul ili"
            DistrictLabel.Text = "Okul ilçesi"
        End If

        ' Only "other" hides the school row; students and teachers both see it.
        SchoolPanel.Visible = Not OpOther.Checked

    End Sub

    ''' <summary>
    ''' Filters districts to the selected city's row, e.g. a city row with CityID 6 gives
    ''' "CityID=6", then restores a selection and cascades to villages and schools. It runs on the
    ''' user's committed choice and once from the constructor.
    ''' </summary>
    Private Sub FilterDistricts(ByVal sender As Object, ByVal e As System.EventArgs)
        DistrictTable.DefaultView.RowFilter = "CityID=" & CityCombo.SelectedValue("CityID")
        SelectFirst(DistrictCombo)
        FilterVillages(Nothing, Nothing)
    End Sub

    Private Sub FilterVillages(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Village and school tables both carry DistrictID, so the same "DistrictID=n" filter
        ' string serves both views.
        VillageTable.DefaultView.RowFilter = "DistrictID=" & DistrictCombo.SelectedValue("DistrictID")
        SchoolTable.DefaultView.RowFilter = VillageTable.DefaultView.RowFilter
        SelectFirst(SchoolCombo)
    End Sub

    ''' <summary>
    ''' A combo whose filtered list was empty keeps no selection when rows come back under Mono;
    ''' this selects the first row, as Windows does.
    ''' </summary>
    Private Sub SelectFirst(ByVal Combo As ComboBox)
        ' Leaves any existing selection alone and does nothing for an empty list, so only a combo
        ' left with no selection after refiltering is moved to its first row.
        If Combo IsNot Nothing AndAlso Combo.SelectedIndex < 0 AndAlso Combo.Items.Count > 0 Then Combo.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Detaches each event handler before disposing its control, disposes the lookup tables, and
    ''' disposes MainPanel last. Every field is set to Nothing, so after this the Visible getter
    ''' returns True and its setter does nothing.
    ''' </summary>
    Sub Dispose()
        RemoveHandler ActivateButton.Click, AddressOf ActivateLicence
        ActivateButton.Dispose() : ActivateButton = Nothing
        RemoveHandler SaveButton.Click, AddressOf CreateUser
        SaveButton.Dispose() : SaveButton = Nothing

        GradeLabel.Dispose() : GradeLabel = Nothing
        GradeCombo.Dispose() : GradeCombo = Nothing
        ClassLabel.Dispose() : ClassLabel = Nothing
        ClassText.Dispose() : ClassText = Nothing
        SchoolCombo.Dispose() : SchoolCombo = Nothing
        SchoolLabel.Dispose() : SchoolLabel = Nothing

        LicenceInfo.Dispose() : LicenceInfo = Nothing
        LicenceText.Dispose() : LicenceText = Nothing
        RemoveHandler LicenceCheck.CheckedChanged, AddressOf LicenceChecked
        LicenceCheck.Dispose() : LicenceCheck = Nothing

        RemoveHandler OpTeacher.CheckedChanged, AddressOf ArrangeStudent
        OpTeacher.Dispose() : OpTeacher = Nothing
        RemoveHandler OpStudent.CheckedChanged, AddressOf ArrangeStudent
        OpStudent.Dispose() : OpStudent = Nothing
        RemoveHandler OpOther.CheckedChanged, AddressOf ArrangeStudent
        OpOther.Dispose() : OpOther = Nothing
        StudentPanel.Dispose() : StudentPanel = Nothing

        SchoolTable.Dispose() : SchoolTable = Nothing
        CityTable.Dispose() : CityTable = Nothing
        DistrictTable.Dispose() : DistrictTable = Nothing
        VillageTable.Dispose() : VillageTable = Nothing

        CityLabel.Dispose() : CityLabel = Nothing
        RemoveHandler CityCombo.SelectionChangeCommitted, AddressOf FilterDistricts
        CityCombo.Dispose() : CityCombo = Nothing
        DistrictLabel.Dispose() : DistrictLabel = Nothing
        RemoveHandler DistrictCombo.SelectionChangeCommitted, AddressOf FilterVillages
        DistrictCombo.Dispose() : DistrictCombo = Nothing
        VillageLabel.Dispose() : VillageLabel = Nothing
        VillageCombo.Dispose() : VillageCombo = Nothing

        BirthDayLabel.Dispose() : BirthDayLabel = Nothing
        BirthDayPicker.Dispose() : BirthDayPicker = Nothing
        CountryLabel.Dispose() : CountryLabel = Nothing
        CountryCombo.Dispose() : CountryCombo = Nothing

        NameSurnameLabel.Dispose() : NameSurnameLabel = Nothing
        NameSurnameText.Dispose() : NameSurnameText = Nothing

        GenderLabel.Dispose() : GenderLabel = Nothing
        OpBoy.Dispose() : OpBoy = Nothing
        OpGirl.Dispose() : OpGirl = Nothing

        PasswordInfo.Dispose() : PasswordInfo = Nothing
        RepassText.Dispose() : RepassText = Nothing
        RepassLabel.Dispose() : RepassLabel = Nothing
        PasswordText.Dispose() : PasswordText = Nothing
        PasswordLabel.Dispose() : PasswordLabel = Nothing

        LoginNameInfo.Dispose() : LoginNameInfo = Nothing
        LoginNameText.Dispose() : LoginNameText = Nothing
        LoginNameLabel.Dispose() : LoginNameLabel = Nothing

        MailAddressInfo.Dispose() : MailAddressInfo = Nothing
        MailAddressText.Dispose() : MailAddressText = Nothing
        MailAddressLabel.Dispose() : MailAddressLabel = Nothing

        MainPanel.Dispose() : MainPanel = Nothing
    End Sub

    ''' <summary>
    ''' Declared without a type, so it is Object-typed; it forwards to MainPanel, and the getter
    ''' reports True once MainPanel has been disposed and cleared.
    ''' </summary>
    Public Property Visible
        Get
            If MainPanel IsNot Nothing Then
                Return MainPanel.Visible
            Else
                Return True
            End If
        End Get
        Set(ByVal value)
            If MainPanel IsNot Nothing Then
                MainPanel.Visible = value
            End If
        End Set
    End Property

End Class
