<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StoryEditor
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.StoryList = New System.Windows.Forms.DataGridView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.dbStoryText = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Panel17 = New System.Windows.Forms.Panel()
        Me.dbQ9 = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.dbT9 = New System.Windows.Forms.RadioButton()
        Me.dbF9 = New System.Windows.Forms.RadioButton()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Panel16 = New System.Windows.Forms.Panel()
        Me.dbQ8 = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.dbT8 = New System.Windows.Forms.RadioButton()
        Me.dbF8 = New System.Windows.Forms.RadioButton()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Panel15 = New System.Windows.Forms.Panel()
        Me.dbQ7 = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.dbT7 = New System.Windows.Forms.RadioButton()
        Me.dbF7 = New System.Windows.Forms.RadioButton()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Panel14 = New System.Windows.Forms.Panel()
        Me.dbQ6 = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.dbT6 = New System.Windows.Forms.RadioButton()
        Me.dbF6 = New System.Windows.Forms.RadioButton()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Panel13 = New System.Windows.Forms.Panel()
        Me.dbQ5 = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.dbT5 = New System.Windows.Forms.RadioButton()
        Me.dbF5 = New System.Windows.Forms.RadioButton()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Panel12 = New System.Windows.Forms.Panel()
        Me.dbQ4 = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.dbT4 = New System.Windows.Forms.RadioButton()
        Me.dbF4 = New System.Windows.Forms.RadioButton()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Panel11 = New System.Windows.Forms.Panel()
        Me.dbQ3 = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.dbT3 = New System.Windows.Forms.RadioButton()
        Me.dbF3 = New System.Windows.Forms.RadioButton()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.dbQ2 = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.dbT2 = New System.Windows.Forms.RadioButton()
        Me.dbF2 = New System.Windows.Forms.RadioButton()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.dbQ1 = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.dbT1 = New System.Windows.Forms.RadioButton()
        Me.dbF1 = New System.Windows.Forms.RadioButton()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.dbQ0 = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.dbT0 = New System.Windows.Forms.RadioButton()
        Me.dbF0 = New System.Windows.Forms.RadioButton()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.dbStoryCaption = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.btRefresh = New System.Windows.Forms.Button()
        Me.lbLC = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.lbSC = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lbWC = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.dbStoryTheme = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.dbStoryID = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel18 = New System.Windows.Forms.Panel()
        Me.btPreview = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Panel19 = New System.Windows.Forms.Panel()
        Me.cbScrambling = New System.Windows.Forms.ComboBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.btNew = New System.Windows.Forms.Button()
        Me.btSave = New System.Windows.Forms.Button()
        CType(Me.StoryList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel17.SuspendLayout()
        Me.Panel16.SuspendLayout()
        Me.Panel15.SuspendLayout()
        Me.Panel14.SuspendLayout()
        Me.Panel13.SuspendLayout()
        Me.Panel12.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.Panel10.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel18.SuspendLayout()
        Me.Panel19.SuspendLayout()
        Me.SuspendLayout()
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.Color.Black
        Me.Splitter1.Location = New System.Drawing.Point(600, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(5, 681)
        Me.Splitter1.TabIndex = 0
        Me.Splitter1.TabStop = False
        '
        'StoryList
        '
        Me.StoryList.AllowUserToAddRows = False
        Me.StoryList.AllowUserToDeleteRows = False
        Me.StoryList.AllowUserToOrderColumns = True
        Me.StoryList.AllowUserToResizeRows = False
        Me.StoryList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.StoryList.Dock = System.Windows.Forms.DockStyle.Left
        Me.StoryList.Location = New System.Drawing.Point(0, 0)
        Me.StoryList.MultiSelect = False
        Me.StoryList.Name = "StoryList"
        Me.StoryList.ReadOnly = True
        Me.StoryList.RowHeadersVisible = False
        Me.StoryList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.StoryList.Size = New System.Drawing.Size(600, 681)
        Me.StoryList.TabIndex = 1
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Panel4)
        Me.Panel1.Controls.Add(Me.Panel6)
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Controls.Add(Me.Panel5)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.Panel18)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(605, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(5)
        Me.Panel1.Size = New System.Drawing.Size(659, 681)
        Me.Panel1.TabIndex = 2
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.dbStoryText)
        Me.Panel4.Controls.Add(Me.Label5)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(5, 100)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.Panel4.Size = New System.Drawing.Size(649, 260)
        Me.Panel4.TabIndex = 2
        '
        'dbStoryText
        '
        Me.dbStoryText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dbStoryText.Location = New System.Drawing.Point(0, 20)
        Me.dbStoryText.Multiline = True
        Me.dbStoryText.Name = "dbStoryText"
        Me.dbStoryText.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.dbStoryText.Size = New System.Drawing.Size(649, 235)
        Me.dbStoryText.TabIndex = 5
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.RoyalBlue
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(0, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(649, 20)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "Hikaye Metni"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.Panel17)
        Me.Panel6.Controls.Add(Me.Panel16)
        Me.Panel6.Controls.Add(Me.Panel15)
        Me.Panel6.Controls.Add(Me.Panel14)
        Me.Panel6.Controls.Add(Me.Panel13)
        Me.Panel6.Controls.Add(Me.Panel12)
        Me.Panel6.Controls.Add(Me.Panel11)
        Me.Panel6.Controls.Add(Me.Panel10)
        Me.Panel6.Controls.Add(Me.Panel9)
        Me.Panel6.Controls.Add(Me.Panel7)
        Me.Panel6.Controls.Add(Me.Panel8)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel6.Location = New System.Drawing.Point(5, 360)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.Panel6.Size = New System.Drawing.Size(649, 275)
        Me.Panel6.TabIndex = 4
        '
        'Panel17
        '
        Me.Panel17.Controls.Add(Me.dbQ9)
        Me.Panel17.Controls.Add(Me.Label33)
        Me.Panel17.Controls.Add(Me.dbT9)
        Me.Panel17.Controls.Add(Me.dbF9)
        Me.Panel17.Controls.Add(Me.Label34)
        Me.Panel17.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel17.Location = New System.Drawing.Point(0, 250)
        Me.Panel17.Name = "Panel17"
        Me.Panel17.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.Panel17.Size = New System.Drawing.Size(649, 25)
        Me.Panel17.TabIndex = 14
        '
        'dbQ9
        '
        Me.dbQ9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dbQ9.Location = New System.Drawing.Point(30, 0)
        Me.dbQ9.Name = "dbQ9"
        Me.dbQ9.Size = New System.Drawing.Size(544, 20)
        Me.dbQ9.TabIndex = 5
        '
        'Label33
        '
        Me.Label33.BackColor = System.Drawing.Color.Transparent
        Me.Label33.Dock = System.Windows.Forms.DockStyle.Right
        Me.Label33.Location = New System.Drawing.Point(574, 0)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(10, 20)
        Me.Label33.TabIndex = 8
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dbT9
        '
        Me.dbT9.AutoSize = True
        Me.dbT9.Dock = System.Windows.Forms.DockStyle.Right
        Me.dbT9.Location = New System.Drawing.Point(584, 0)
        Me.dbT9.Name = "dbT9"
        Me.dbT9.Size = New System.Drawing.Size(33, 20)
        Me.dbT9.TabIndex = 7
        Me.dbT9.TabStop = True
        Me.dbT9.Text = "D"
        Me.dbT9.UseVisualStyleBackColor = True
        '
        'dbF9
        '
        Me.dbF9.AutoSize = True
        Me.dbF9.Dock = System.Windows.Forms.DockStyle.Right
        Me.dbF9.Location = New System.Drawing.Point(617, 0)
        Me.dbF9.Name = "dbF9"
        Me.dbF9.Size = New System.Drawing.Size(32, 20)
        Me.dbF9.TabIndex = 6
        Me.dbF9.TabStop = True
        Me.dbF9.Text = "Y"
        Me.dbF9.UseVisualStyleBackColor = True
        '
        'Label34
        '
        Me.Label34.BackColor = System.Drawing.Color.RoyalBlue
        Me.Label34.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label34.ForeColor = System.Drawing.Color.White
        Me.Label34.Location = New System.Drawing.Point(0, 0)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(30, 20)
        Me.Label34.TabIndex = 0
        Me.Label34.Text = "10."
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel16
        '
        Me.Panel16.Controls.Add(Me.dbQ8)
        Me.Panel16.Controls.Add(Me.Label31)
        Me.Panel16.Controls.Add(Me.dbT8)
        Me.Panel16.Controls.Add(Me.dbF8)
        Me.Panel16.Controls.Add(Me.Label32)
        Me.Panel16.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel16.Location = New System.Drawing.Point(0, 225)
        Me.Panel16.Name = "Panel16"
        Me.Panel16.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.Panel16.Size = New System.Drawing.Size(649, 25)
        Me.Panel16.TabIndex = 13
        '
        'dbQ8
        '
        Me.dbQ8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dbQ8.Location = New System.Drawing.Point(30, 0)
        Me.dbQ8.Name = "dbQ8"
        Me.dbQ8.Size = New System.Drawing.Size(544, 20)
        Me.dbQ8.TabIndex = 5
        '
        'Label31
        '
        Me.Label31.BackColor = System.Drawing.Color.Transparent
        Me.Label31.Dock = System.Windows.Forms.DockStyle.Right
        Me.Label31.Location = New System.Drawing.Point(574, 0)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(10, 20)
        Me.Label31.TabIndex = 8
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dbT8
        '
        Me.dbT8.AutoSize = True
        Me.dbT8.Dock = System.Windows.Forms.DockStyle.Right
        Me.dbT8.Location = New System.Drawing.Point(584, 0)
        Me.dbT8.Name = "dbT8"
        Me.dbT8.Size = New System.Drawing.Size(33, 20)
        Me.dbT8.TabIndex = 7
        Me.dbT8.TabStop = True
        Me.dbT8.Text = "D"
        Me.dbT8.UseVisualStyleBackColor = True
        '
        'dbF8
        '
        Me.dbF8.AutoSize = True
        Me.dbF8.Dock = System.Windows.Forms.DockStyle.Right
        Me.dbF8.Location = New System.Drawing.Point(617, 0)
        Me.dbF8.Name = "dbF8"
        Me.dbF8.Size = New System.Drawing.Size(32, 20)
        Me.dbF8.TabIndex = 6
        Me.dbF8.TabStop = True
        Me.dbF8.Text = "Y"
        Me.dbF8.UseVisualStyleBackColor = True
        '
        'Label32
        '
        Me.Label32.BackColor = System.Drawing.Color.RoyalBlue
        Me.Label32.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label32.ForeColor = System.Drawing.Color.White
        Me.Label32.Location = New System.Drawing.Point(0, 0)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(30, 20)
        Me.Label32.TabIndex = 0
        Me.Label32.Text = "9."
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel15
        '
        Me.Panel15.Controls.Add(Me.dbQ7)
        Me.Panel15.Controls.Add(Me.Label29)
        Me.Panel15.Controls.Add(Me.dbT7)
        Me.Panel15.Controls.Add(Me.dbF7)
        Me.Panel15.Controls.Add(Me.Label30)
        Me.Panel15.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel15.Location = New System.Drawing.Point(0, 200)
        Me.Panel15.Name = "Panel15"
        Me.Panel15.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.Panel15.Size = New System.Drawing.Size(649, 25)
        Me.Panel15.TabIndex = 12
        '
        'dbQ7
        '
        Me.dbQ7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dbQ7.Location = New System.Drawing.Point(30, 0)
        Me.dbQ7.Name = "dbQ7"
        Me.dbQ7.Size = New System.Drawing.Size(544, 20)
        Me.dbQ7.TabIndex = 5
        '
        'Label29
        '
        Me.Label29.BackColor = System.Drawing.Color.Transparent
        Me.Label29.Dock = System.Windows.Forms.DockStyle.Right
        Me.Label29.Location = New System.Drawing.Point(574, 0)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(10, 20)
        Me.Label29.TabIndex = 8
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dbT7
        '
        Me.dbT7.AutoSize = True
        Me.dbT7.Dock = System.Windows.Forms.DockStyle.Right
        Me.dbT7.Location = New System.Drawing.Point(584, 0)
        Me.dbT7.Name = "dbT7"
        Me.dbT7.Size = New System.Drawing.Size(33, 20)
        Me.dbT7.TabIndex = 7
        Me.dbT7.TabStop = True
        Me.dbT7.Text = "D"
        Me.dbT7.UseVisualStyleBackColor = True
        '
        'dbF7
        '
        Me.dbF7.AutoSize = True
        Me.dbF7.Dock = System.Windows.Forms.DockStyle.Right
        Me.dbF7.Location = New System.Drawing.Point(617, 0)
        Me.dbF7.Name = "dbF7"
        Me.dbF7.Size = New System.Drawing.Size(32, 20)
        Me.dbF7.TabIndex = 6
        Me.dbF7.TabStop = True
        Me.dbF7.Text = "Y"
        Me.dbF7.UseVisualStyleBackColor = True
        '
        'Label30
        '
        Me.Label30.BackColor = System.Drawing.Color.RoyalBlue
        Me.Label30.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label30.ForeColor = System.Drawing.Color.White
        Me.Label30.Location = New System.Drawing.Point(0, 0)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(30, 20)
        Me.Label30.TabIndex = 0
        Me.Label30.Text = "8."
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel14
        '
        Me.Panel14.Controls.Add(Me.dbQ6)
        Me.Panel14.Controls.Add(Me.Label27)
        Me.Panel14.Controls.Add(Me.dbT6)
        Me.Panel14.Controls.Add(Me.dbF6)
        Me.Panel14.Controls.Add(Me.Label28)
        Me.Panel14.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel14.Location = New System.Drawing.Point(0, 175)
        Me.Panel14.Name = "Panel14"
        Me.Panel14.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.Panel14.Size = New System.Drawing.Size(649, 25)
        Me.Panel14.TabIndex = 11
        '
        'dbQ6
        '
        Me.dbQ6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dbQ6.Location = New System.Drawing.Point(30, 0)
        Me.dbQ6.Name = "dbQ6"
        Me.dbQ6.Size = New System.Drawing.Size(544, 20)
        Me.dbQ6.TabIndex = 5
        '
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.Color.Transparent
        Me.Label27.Dock = System.Windows.Forms.DockStyle.Right
        Me.Label27.Location = New System.Drawing.Point(574, 0)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(10, 20)
        Me.Label27.TabIndex = 8
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dbT6
        '
        Me.dbT6.AutoSize = True
        Me.dbT6.Dock = System.Windows.Forms.DockStyle.Right
        Me.dbT6.Location = New System.Drawing.Point(584, 0)
        Me.dbT6.Name = "dbT6"
        Me.dbT6.Size = New System.Drawing.Size(33, 20)
        Me.dbT6.TabIndex = 7
        Me.dbT6.TabStop = True
        Me.dbT6.Text = "D"
        Me.dbT6.UseVisualStyleBackColor = True
        '
        'dbF6
        '
        Me.dbF6.AutoSize = True
        Me.dbF6.Dock = System.Windows.Forms.DockStyle.Right
        Me.dbF6.Location = New System.Drawing.Point(617, 0)
        Me.dbF6.Name = "dbF6"
        Me.dbF6.Size = New System.Drawing.Size(32, 20)
        Me.dbF6.TabIndex = 6
        Me.dbF6.TabStop = True
        Me.dbF6.Text = "Y"
        Me.dbF6.UseVisualStyleBackColor = True
        '
        'Label28
        '
        Me.Label28.BackColor = System.Drawing.Color.RoyalBlue
        Me.Label28.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label28.ForeColor = System.Drawing.Color.White
        Me.Label28.Location = New System.Drawing.Point(0, 0)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(30, 20)
        Me.Label28.TabIndex = 0
        Me.Label28.Text = "7."
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel13
        '
        Me.Panel13.Controls.Add(Me.dbQ5)
        Me.Panel13.Controls.Add(Me.Label25)
        Me.Panel13.Controls.Add(Me.dbT5)
        Me.Panel13.Controls.Add(Me.dbF5)
        Me.Panel13.Controls.Add(Me.Label26)
        Me.Panel13.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel13.Location = New System.Drawing.Point(0, 150)
        Me.Panel13.Name = "Panel13"
        Me.Panel13.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.Panel13.Size = New System.Drawing.Size(649, 25)
        Me.Panel13.TabIndex = 10
        '
        'dbQ5
        '
        Me.dbQ5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dbQ5.Location = New System.Drawing.Point(30, 0)
        Me.dbQ5.Name = "dbQ5"
        Me.dbQ5.Size = New System.Drawing.Size(544, 20)
        Me.dbQ5.TabIndex = 5
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.Dock = System.Windows.Forms.DockStyle.Right
        Me.Label25.Location = New System.Drawing.Point(574, 0)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(10, 20)
        Me.Label25.TabIndex = 8
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dbT5
        '
        Me.dbT5.AutoSize = True
        Me.dbT5.Dock = System.Windows.Forms.DockStyle.Right
        Me.dbT5.Location = New System.Drawing.Point(584, 0)
        Me.dbT5.Name = "dbT5"
        Me.dbT5.Size = New System.Drawing.Size(33, 20)
        Me.dbT5.TabIndex = 7
        Me.dbT5.TabStop = True
        Me.dbT5.Text = "D"
        Me.dbT5.UseVisualStyleBackColor = True
        '
        'dbF5
        '
        Me.dbF5.AutoSize = True
        Me.dbF5.Dock = System.Windows.Forms.DockStyle.Right
        Me.dbF5.Location = New System.Drawing.Point(617, 0)
        Me.dbF5.Name = "dbF5"
        Me.dbF5.Size = New System.Drawing.Size(32, 20)
        Me.dbF5.TabIndex = 6
        Me.dbF5.TabStop = True
        Me.dbF5.Text = "Y"
        Me.dbF5.UseVisualStyleBackColor = True
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.Color.RoyalBlue
        Me.Label26.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label26.ForeColor = System.Drawing.Color.White
        Me.Label26.Location = New System.Drawing.Point(0, 0)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(30, 20)
        Me.Label26.TabIndex = 0
        Me.Label26.Text = "6."
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel12
        '
        Me.Panel12.Controls.Add(Me.dbQ4)
        Me.Panel12.Controls.Add(Me.Label23)
        Me.Panel12.Controls.Add(Me.dbT4)
        Me.Panel12.Controls.Add(Me.dbF4)
        Me.Panel12.Controls.Add(Me.Label24)
        Me.Panel12.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel12.Location = New System.Drawing.Point(0, 125)
        Me.Panel12.Name = "Panel12"
        Me.Panel12.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.Panel12.Size = New System.Drawing.Size(649, 25)
        Me.Panel12.TabIndex = 9
        '
        'dbQ4
        '
        Me.dbQ4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dbQ4.Location = New System.Drawing.Point(30, 0)
        Me.dbQ4.Name = "dbQ4"
        Me.dbQ4.Size = New System.Drawing.Size(544, 20)
        Me.dbQ4.TabIndex = 5
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.Dock = System.Windows.Forms.DockStyle.Right
        Me.Label23.Location = New System.Drawing.Point(574, 0)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(10, 20)
        Me.Label23.TabIndex = 8
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dbT4
        '
        Me.dbT4.AutoSize = True
        Me.dbT4.Dock = System.Windows.Forms.DockStyle.Right
        Me.dbT4.Location = New System.Drawing.Point(584, 0)
        Me.dbT4.Name = "dbT4"
        Me.dbT4.Size = New System.Drawing.Size(33, 20)
        Me.dbT4.TabIndex = 7
        Me.dbT4.TabStop = True
        Me.dbT4.Text = "D"
        Me.dbT4.UseVisualStyleBackColor = True
        '
        'dbF4
        '
        Me.dbF4.AutoSize = True
        Me.dbF4.Dock = System.Windows.Forms.DockStyle.Right
        Me.dbF4.Location = New System.Drawing.Point(617, 0)
        Me.dbF4.Name = "dbF4"
        Me.dbF4.Size = New System.Drawing.Size(32, 20)
        Me.dbF4.TabIndex = 6
        Me.dbF4.TabStop = True
        Me.dbF4.Text = "Y"
        Me.dbF4.UseVisualStyleBackColor = True
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.RoyalBlue
        Me.Label24.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label24.ForeColor = System.Drawing.Color.White
        Me.Label24.Location = New System.Drawing.Point(0, 0)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(30, 20)
        Me.Label24.TabIndex = 0
        Me.Label24.Text = "5."
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel11
        '
        Me.Panel11.Controls.Add(Me.dbQ3)
        Me.Panel11.Controls.Add(Me.Label21)
        Me.Panel11.Controls.Add(Me.dbT3)
        Me.Panel11.Controls.Add(Me.dbF3)
        Me.Panel11.Controls.Add(Me.Label22)
        Me.Panel11.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel11.Location = New System.Drawing.Point(0, 100)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.Panel11.Size = New System.Drawing.Size(649, 25)
        Me.Panel11.TabIndex = 8
        '
        'dbQ3
        '
        Me.dbQ3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dbQ3.Location = New System.Drawing.Point(30, 0)
        Me.dbQ3.Name = "dbQ3"
        Me.dbQ3.Size = New System.Drawing.Size(544, 20)
        Me.dbQ3.TabIndex = 5
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.Dock = System.Windows.Forms.DockStyle.Right
        Me.Label21.Location = New System.Drawing.Point(574, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(10, 20)
        Me.Label21.TabIndex = 8
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dbT3
        '
        Me.dbT3.AutoSize = True
        Me.dbT3.Dock = System.Windows.Forms.DockStyle.Right
        Me.dbT3.Location = New System.Drawing.Point(584, 0)
        Me.dbT3.Name = "dbT3"
        Me.dbT3.Size = New System.Drawing.Size(33, 20)
        Me.dbT3.TabIndex = 7
        Me.dbT3.TabStop = True
        Me.dbT3.Text = "D"
        Me.dbT3.UseVisualStyleBackColor = True
        '
        'dbF3
        '
        Me.dbF3.AutoSize = True
        Me.dbF3.Dock = System.Windows.Forms.DockStyle.Right
        Me.dbF3.Location = New System.Drawing.Point(617, 0)
        Me.dbF3.Name = "dbF3"
        Me.dbF3.Size = New System.Drawing.Size(32, 20)
        Me.dbF3.TabIndex = 6
        Me.dbF3.TabStop = True
        Me.dbF3.Text = "Y"
        Me.dbF3.UseVisualStyleBackColor = True
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.RoyalBlue
        Me.Label22.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label22.ForeColor = System.Drawing.Color.White
        Me.Label22.Location = New System.Drawing.Point(0, 0)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(30, 20)
        Me.Label22.TabIndex = 0
        Me.Label22.Text = "4."
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel10
        '
        Me.Panel10.Controls.Add(Me.dbQ2)
        Me.Panel10.Controls.Add(Me.Label19)
        Me.Panel10.Controls.Add(Me.dbT2)
        Me.Panel10.Controls.Add(Me.dbF2)
        Me.Panel10.Controls.Add(Me.Label20)
        Me.Panel10.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel10.Location = New System.Drawing.Point(0, 75)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.Panel10.Size = New System.Drawing.Size(649, 25)
        Me.Panel10.TabIndex = 7
        '
        'dbQ2
        '
        Me.dbQ2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dbQ2.Location = New System.Drawing.Point(30, 0)
        Me.dbQ2.Name = "dbQ2"
        Me.dbQ2.Size = New System.Drawing.Size(544, 20)
        Me.dbQ2.TabIndex = 5
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.Dock = System.Windows.Forms.DockStyle.Right
        Me.Label19.Location = New System.Drawing.Point(574, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(10, 20)
        Me.Label19.TabIndex = 8
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dbT2
        '
        Me.dbT2.AutoSize = True
        Me.dbT2.Dock = System.Windows.Forms.DockStyle.Right
        Me.dbT2.Location = New System.Drawing.Point(584, 0)
        Me.dbT2.Name = "dbT2"
        Me.dbT2.Size = New System.Drawing.Size(33, 20)
        Me.dbT2.TabIndex = 7
        Me.dbT2.TabStop = True
        Me.dbT2.Text = "D"
        Me.dbT2.UseVisualStyleBackColor = True
        '
        'dbF2
        '
        Me.dbF2.AutoSize = True
        Me.dbF2.Dock = System.Windows.Forms.DockStyle.Right
        Me.dbF2.Location = New System.Drawing.Point(617, 0)
        Me.dbF2.Name = "dbF2"
        Me.dbF2.Size = New System.Drawing.Size(32, 20)
        Me.dbF2.TabIndex = 6
        Me.dbF2.TabStop = True
        Me.dbF2.Text = "Y"
        Me.dbF2.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.RoyalBlue
        Me.Label20.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label20.ForeColor = System.Drawing.Color.White
        Me.Label20.Location = New System.Drawing.Point(0, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(30, 20)
        Me.Label20.TabIndex = 0
        Me.Label20.Text = "3."
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel9
        '
        Me.Panel9.Controls.Add(Me.dbQ1)
        Me.Panel9.Controls.Add(Me.Label16)
        Me.Panel9.Controls.Add(Me.dbT1)
        Me.Panel9.Controls.Add(Me.dbF1)
        Me.Panel9.Controls.Add(Me.Label17)
        Me.Panel9.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel9.Location = New System.Drawing.Point(0, 50)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.Panel9.Size = New System.Drawing.Size(649, 25)
        Me.Panel9.TabIndex = 6
        '
        'dbQ1
        '
        Me.dbQ1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dbQ1.Location = New System.Drawing.Point(30, 0)
        Me.dbQ1.Name = "dbQ1"
        Me.dbQ1.Size = New System.Drawing.Size(544, 20)
        Me.dbQ1.TabIndex = 5
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Dock = System.Windows.Forms.DockStyle.Right
        Me.Label16.Location = New System.Drawing.Point(574, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(10, 20)
        Me.Label16.TabIndex = 8
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dbT1
        '
        Me.dbT1.AutoSize = True
        Me.dbT1.Dock = System.Windows.Forms.DockStyle.Right
        Me.dbT1.Location = New System.Drawing.Point(584, 0)
        Me.dbT1.Name = "dbT1"
        Me.dbT1.Size = New System.Drawing.Size(33, 20)
        Me.dbT1.TabIndex = 7
        Me.dbT1.TabStop = True
        Me.dbT1.Text = "D"
        Me.dbT1.UseVisualStyleBackColor = True
        '
        'dbF1
        '
        Me.dbF1.AutoSize = True
        Me.dbF1.Dock = System.Windows.Forms.DockStyle.Right
        Me.dbF1.Location = New System.Drawing.Point(617, 0)
        Me.dbF1.Name = "dbF1"
        Me.dbF1.Size = New System.Drawing.Size(32, 20)
        Me.dbF1.TabIndex = 6
        Me.dbF1.TabStop = True
        Me.dbF1.Text = "Y"
        Me.dbF1.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.RoyalBlue
        Me.Label17.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label17.ForeColor = System.Drawing.Color.White
        Me.Label17.Location = New System.Drawing.Point(0, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(30, 20)
        Me.Label17.TabIndex = 0
        Me.Label17.Text = "2."
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.dbQ0)
        Me.Panel7.Controls.Add(Me.Label15)
        Me.Panel7.Controls.Add(Me.dbT0)
        Me.Panel7.Controls.Add(Me.dbF0)
        Me.Panel7.Controls.Add(Me.Label18)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel7.Location = New System.Drawing.Point(0, 25)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.Panel7.Size = New System.Drawing.Size(649, 25)
        Me.Panel7.TabIndex = 4
        '
        'dbQ0
        '
        Me.dbQ0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dbQ0.Location = New System.Drawing.Point(30, 0)
        Me.dbQ0.Name = "dbQ0"
        Me.dbQ0.Size = New System.Drawing.Size(544, 20)
        Me.dbQ0.TabIndex = 5
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Dock = System.Windows.Forms.DockStyle.Right
        Me.Label15.Location = New System.Drawing.Point(574, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(10, 20)
        Me.Label15.TabIndex = 8
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dbT0
        '
        Me.dbT0.AutoSize = True
        Me.dbT0.Dock = System.Windows.Forms.DockStyle.Right
        Me.dbT0.Location = New System.Drawing.Point(584, 0)
        Me.dbT0.Name = "dbT0"
        Me.dbT0.Size = New System.Drawing.Size(33, 20)
        Me.dbT0.TabIndex = 7
        Me.dbT0.TabStop = True
        Me.dbT0.Text = "D"
        Me.dbT0.UseVisualStyleBackColor = True
        '
        'dbF0
        '
        Me.dbF0.AutoSize = True
        Me.dbF0.Dock = System.Windows.Forms.DockStyle.Right
        Me.dbF0.Location = New System.Drawing.Point(617, 0)
        Me.dbF0.Name = "dbF0"
        Me.dbF0.Size = New System.Drawing.Size(32, 20)
        Me.dbF0.TabIndex = 6
        Me.dbF0.TabStop = True
        Me.dbF0.Text = "Y"
        Me.dbF0.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.RoyalBlue
        Me.Label18.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label18.ForeColor = System.Drawing.Color.White
        Me.Label18.Location = New System.Drawing.Point(0, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(30, 20)
        Me.Label18.TabIndex = 0
        Me.Label18.Text = "1."
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel8
        '
        Me.Panel8.AutoSize = True
        Me.Panel8.Controls.Add(Me.Label14)
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel8.Location = New System.Drawing.Point(0, 0)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.Panel8.Size = New System.Drawing.Size(649, 25)
        Me.Panel8.TabIndex = 5
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.RoyalBlue
        Me.Label14.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label14.ForeColor = System.Drawing.Color.White
        Me.Label14.Location = New System.Drawing.Point(0, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(649, 20)
        Me.Label14.TabIndex = 3
        Me.Label14.Text = "Sorular"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.dbStoryCaption)
        Me.Panel3.Controls.Add(Me.Label4)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(5, 55)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.Panel3.Size = New System.Drawing.Size(649, 45)
        Me.Panel3.TabIndex = 1
        '
        'dbStoryCaption
        '
        Me.dbStoryCaption.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dbStoryCaption.Location = New System.Drawing.Point(0, 20)
        Me.dbStoryCaption.Name = "dbStoryCaption"
        Me.dbStoryCaption.Size = New System.Drawing.Size(649, 20)
        Me.dbStoryCaption.TabIndex = 5
        Me.dbStoryCaption.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.RoyalBlue
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(0, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(649, 20)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Hikaye Başlığı"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.btRefresh)
        Me.Panel5.Controls.Add(Me.lbLC)
        Me.Panel5.Controls.Add(Me.Label12)
        Me.Panel5.Controls.Add(Me.Label13)
        Me.Panel5.Controls.Add(Me.lbSC)
        Me.Panel5.Controls.Add(Me.Label10)
        Me.Panel5.Controls.Add(Me.Label7)
        Me.Panel5.Controls.Add(Me.lbWC)
        Me.Panel5.Controls.Add(Me.Label9)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel5.Location = New System.Drawing.Point(5, 30)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.Panel5.Size = New System.Drawing.Size(649, 25)
        Me.Panel5.TabIndex = 3
        '
        'btRefresh
        '
        Me.btRefresh.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btRefresh.Location = New System.Drawing.Point(490, 0)
        Me.btRefresh.Name = "btRefresh"
        Me.btRefresh.Size = New System.Drawing.Size(159, 20)
        Me.btRefresh.TabIndex = 9
        Me.btRefresh.Text = "Hikaye Listesini Yenile"
        Me.btRefresh.UseVisualStyleBackColor = True
        '
        'lbLC
        '
        Me.lbLC.BackColor = System.Drawing.Color.White
        Me.lbLC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbLC.Dock = System.Windows.Forms.DockStyle.Left
        Me.lbLC.Location = New System.Drawing.Point(410, 0)
        Me.lbLC.Name = "lbLC"
        Me.lbLC.Size = New System.Drawing.Size(80, 20)
        Me.lbLC.TabIndex = 7
        Me.lbLC.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.RoyalBlue
        Me.Label12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label12.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label12.ForeColor = System.Drawing.Color.White
        Me.Label12.Location = New System.Drawing.Point(330, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(80, 20)
        Me.Label12.TabIndex = 6
        Me.Label12.Text = "Harf Sayısı"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label13.Location = New System.Drawing.Point(325, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(5, 20)
        Me.Label13.TabIndex = 5
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbSC
        '
        Me.lbSC.BackColor = System.Drawing.Color.White
        Me.lbSC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbSC.Dock = System.Windows.Forms.DockStyle.Left
        Me.lbSC.Location = New System.Drawing.Point(245, 0)
        Me.lbSC.Name = "lbSC"
        Me.lbSC.Size = New System.Drawing.Size(80, 20)
        Me.lbSC.TabIndex = 4
        Me.lbSC.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.RoyalBlue
        Me.Label10.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label10.ForeColor = System.Drawing.Color.White
        Me.Label10.Location = New System.Drawing.Point(165, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(80, 20)
        Me.Label10.TabIndex = 3
        Me.Label10.Text = "Hece Sayısı"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label7.Location = New System.Drawing.Point(160, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(5, 20)
        Me.Label7.TabIndex = 2
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbWC
        '
        Me.lbWC.BackColor = System.Drawing.Color.White
        Me.lbWC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbWC.Dock = System.Windows.Forms.DockStyle.Left
        Me.lbWC.Location = New System.Drawing.Point(80, 0)
        Me.lbWC.Name = "lbWC"
        Me.lbWC.Size = New System.Drawing.Size(80, 20)
        Me.lbWC.TabIndex = 1
        Me.lbWC.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.RoyalBlue
        Me.Label9.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label9.ForeColor = System.Drawing.Color.White
        Me.Label9.Location = New System.Drawing.Point(0, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(80, 20)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Kelime Sayısı"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.dbStoryTheme)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.dbStoryID)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(5, 5)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.Panel2.Size = New System.Drawing.Size(649, 25)
        Me.Panel2.TabIndex = 0
        '
        'dbStoryTheme
        '
        Me.dbStoryTheme.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dbStoryTheme.Location = New System.Drawing.Point(245, 0)
        Me.dbStoryTheme.Name = "dbStoryTheme"
        Me.dbStoryTheme.Size = New System.Drawing.Size(404, 20)
        Me.dbStoryTheme.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.RoyalBlue
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(165, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 20)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Tema"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label2.Location = New System.Drawing.Point(160, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(5, 20)
        Me.Label2.TabIndex = 2
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dbStoryID
        '
        Me.dbStoryID.BackColor = System.Drawing.Color.White
        Me.dbStoryID.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dbStoryID.Dock = System.Windows.Forms.DockStyle.Left
        Me.dbStoryID.Location = New System.Drawing.Point(80, 0)
        Me.dbStoryID.Name = "dbStoryID"
        Me.dbStoryID.Size = New System.Drawing.Size(80, 20)
        Me.dbStoryID.TabIndex = 1
        Me.dbStoryID.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.RoyalBlue
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Hikaye No"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel18
        '
        Me.Panel18.Controls.Add(Me.btPreview)
        Me.Panel18.Controls.Add(Me.Label6)
        Me.Panel18.Controls.Add(Me.Button1)
        Me.Panel18.Controls.Add(Me.Panel19)
        Me.Panel18.Controls.Add(Me.Label36)
        Me.Panel18.Controls.Add(Me.Label35)
        Me.Panel18.Controls.Add(Me.btNew)
        Me.Panel18.Controls.Add(Me.btSave)
        Me.Panel18.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel18.Location = New System.Drawing.Point(5, 635)
        Me.Panel18.Name = "Panel18"
        Me.Panel18.Size = New System.Drawing.Size(649, 41)
        Me.Panel18.TabIndex = 5
        '
        'btPreview
        '
        Me.btPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btPreview.Location = New System.Drawing.Point(280, 0)
        Me.btPreview.Name = "btPreview"
        Me.btPreview.Size = New System.Drawing.Size(209, 41)
        Me.btPreview.TabIndex = 8
        Me.btPreview.Text = "Metin Önizleme"
        Me.btPreview.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Right
        Me.Label6.Location = New System.Drawing.Point(489, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(5, 41)
        Me.Label6.TabIndex = 12
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button1
        '
        Me.Button1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Button1.Location = New System.Drawing.Point(494, 0)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 41)
        Me.Button1.TabIndex = 11
        Me.Button1.Text = "Denetle"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Panel19
        '
        Me.Panel19.Controls.Add(Me.cbScrambling)
        Me.Panel19.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel19.Location = New System.Drawing.Point(80, 0)
        Me.Panel19.Name = "Panel19"
        Me.Panel19.Padding = New System.Windows.Forms.Padding(0, 10, 0, 0)
        Me.Panel19.Size = New System.Drawing.Size(200, 41)
        Me.Panel19.TabIndex = 10
        '
        'cbScrambling
        '
        Me.cbScrambling.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbScrambling.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbScrambling.FormattingEnabled = True
        Me.cbScrambling.Items.AddRange(New Object() {"Düz Metin", "İlk Sesli Harfler Eksik", "Son Sesli Harfler Eksik", "Tüm Sesli Harfler Eksik", "Karışık Harfli Kelimeler"})
        Me.cbScrambling.Location = New System.Drawing.Point(0, 10)
        Me.cbScrambling.Name = "cbScrambling"
        Me.cbScrambling.Size = New System.Drawing.Size(200, 21)
        Me.cbScrambling.TabIndex = 9
        Me.cbScrambling.Tag = ""
        '
        'Label36
        '
        Me.Label36.BackColor = System.Drawing.Color.Transparent
        Me.Label36.Dock = System.Windows.Forms.DockStyle.Right
        Me.Label36.Location = New System.Drawing.Point(569, 0)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(5, 41)
        Me.Label36.TabIndex = 7
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label35
        '
        Me.Label35.BackColor = System.Drawing.Color.Transparent
        Me.Label35.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label35.Location = New System.Drawing.Point(75, 0)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(5, 41)
        Me.Label35.TabIndex = 6
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btNew
        '
        Me.btNew.Dock = System.Windows.Forms.DockStyle.Left
        Me.btNew.Location = New System.Drawing.Point(0, 0)
        Me.btNew.Name = "btNew"
        Me.btNew.Size = New System.Drawing.Size(75, 41)
        Me.btNew.TabIndex = 1
        Me.btNew.Text = "Yeni Metin"
        Me.btNew.UseVisualStyleBackColor = True
        '
        'btSave
        '
        Me.btSave.Dock = System.Windows.Forms.DockStyle.Right
        Me.btSave.Location = New System.Drawing.Point(574, 0)
        Me.btSave.Name = "btSave"
        Me.btSave.Size = New System.Drawing.Size(75, 41)
        Me.btSave.TabIndex = 0
        Me.btSave.Text = "Kaydet"
        Me.btSave.UseVisualStyleBackColor = True
        '
        'StoryEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1264, 681)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.StoryList)
        Me.Name = "StoryEditor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Metin Editörü"
        CType(Me.StoryList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.Panel17.ResumeLayout(False)
        Me.Panel17.PerformLayout()
        Me.Panel16.ResumeLayout(False)
        Me.Panel16.PerformLayout()
        Me.Panel15.ResumeLayout(False)
        Me.Panel15.PerformLayout()
        Me.Panel14.ResumeLayout(False)
        Me.Panel14.PerformLayout()
        Me.Panel13.ResumeLayout(False)
        Me.Panel13.PerformLayout()
        Me.Panel12.ResumeLayout(False)
        Me.Panel12.PerformLayout()
        Me.Panel11.ResumeLayout(False)
        Me.Panel11.PerformLayout()
        Me.Panel10.ResumeLayout(False)
        Me.Panel10.PerformLayout()
        Me.Panel9.ResumeLayout(False)
        Me.Panel9.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.Panel8.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel18.ResumeLayout(False)
        Me.Panel19.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents StoryList As System.Windows.Forms.DataGridView
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents dbStoryText As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Panel17 As System.Windows.Forms.Panel
    Friend WithEvents dbQ9 As System.Windows.Forms.TextBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents dbT9 As System.Windows.Forms.RadioButton
    Friend WithEvents dbF9 As System.Windows.Forms.RadioButton
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Panel16 As System.Windows.Forms.Panel
    Friend WithEvents dbQ8 As System.Windows.Forms.TextBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents dbT8 As System.Windows.Forms.RadioButton
    Friend WithEvents dbF8 As System.Windows.Forms.RadioButton
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Panel15 As System.Windows.Forms.Panel
    Friend WithEvents dbQ7 As System.Windows.Forms.TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents dbT7 As System.Windows.Forms.RadioButton
    Friend WithEvents dbF7 As System.Windows.Forms.RadioButton
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Panel14 As System.Windows.Forms.Panel
    Friend WithEvents dbQ6 As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents dbT6 As System.Windows.Forms.RadioButton
    Friend WithEvents dbF6 As System.Windows.Forms.RadioButton
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Panel13 As System.Windows.Forms.Panel
    Friend WithEvents dbQ5 As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents dbT5 As System.Windows.Forms.RadioButton
    Friend WithEvents dbF5 As System.Windows.Forms.RadioButton
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Panel12 As System.Windows.Forms.Panel
    Friend WithEvents dbQ4 As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents dbT4 As System.Windows.Forms.RadioButton
    Friend WithEvents dbF4 As System.Windows.Forms.RadioButton
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents dbQ3 As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents dbT3 As System.Windows.Forms.RadioButton
    Friend WithEvents dbF3 As System.Windows.Forms.RadioButton
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents dbQ2 As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents dbT2 As System.Windows.Forms.RadioButton
    Friend WithEvents dbF2 As System.Windows.Forms.RadioButton
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents dbQ1 As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents dbT1 As System.Windows.Forms.RadioButton
    Friend WithEvents dbF1 As System.Windows.Forms.RadioButton
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents dbQ0 As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents dbT0 As System.Windows.Forms.RadioButton
    Friend WithEvents dbF0 As System.Windows.Forms.RadioButton
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents dbStoryCaption As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents lbLC As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents lbSC As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lbWC As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents dbStoryTheme As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents dbStoryID As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel18 As System.Windows.Forms.Panel
    Friend WithEvents btPreview As System.Windows.Forms.Button
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents btNew As System.Windows.Forms.Button
    Friend WithEvents btSave As System.Windows.Forms.Button
    Friend WithEvents btRefresh As System.Windows.Forms.Button
    Friend WithEvents Panel19 As System.Windows.Forms.Panel
    Friend WithEvents cbScrambling As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
