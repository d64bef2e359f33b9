Imports System.Drawing
''' <summary>
''' Every Public member of a Module is shared and reachable by its bare name from anywhere in the
''' project, so these fields act as one application-wide state; the New initializers here run once,
''' before the module is first used.
''' </summary>
Module GlobalDeclerations
#Region "Screen constants for running"
  Public AppBuild As Int64 = 1773
  ''' <summary>
  ''' One Random instance serves the whole program, so all callers draw from a single sequence
  ''' instead of each creating its own generator.
  ''' </summary>
  Public AppRnd As New Random
  Public AppBounds As Rectangle
  Public AppLngID As Int64 = 0
  Public AppRoot As String
  ''' <summary>
  ''' A path for the image loads, which reach GDI+ as written: backslashes become this system's
  ''' separator (a no-op on Windows).
  ''' </summary>
  Public Function GdiPath(ByVal FilePath As String) As String
    ' Only backslashes are swapped, and every other character passes through unchanged; for
    ' example, "img\a.png" becomes "img/a.png" where the separator is a slash.
    Return FilePath.Replace("\"c, IO.Path.DirectorySeparatorChar)
  End Function
  Public AppScale As SizeF
  Public AppScreen As Int32
  Public AppLogoHeigth As Single
  Public AppLang As String
  Public AppSound As New Sound
  Public AppStory As New Story
  Public AppPOExc As New PopObjectExcercise
  ''' <summary>
  ''' VB array bounds are inclusive upper indexes, so this holds 15 bitmaps at indexes 0 to 14. By
  ''' the same rule Objects has 500 slots, BtnMenu 18, StageButtons 207 and each button array with
  ''' bound 100 has 101.
  ''' </summary>
  Public DigitNumbers(14) As Bitmap
  Public G As Graphics
  Public S As SizeF

  Public BgOpening As Bitmap
  Public BgMain As Bitmap
  Public Objects(499) As Bitmap
  Public FileList As DataTable
  Public Guis As New ObjectModel.Collection(Of Gui)
  Public GuiLogin As Gui
  ''' <summary>
  ''' WithEvents lets handlers attach to this field's events with Handles clauses; fields declared
  ''' without it can only be wired with AddHandler.
  ''' </summary>
  Public WithEvents TxtLoginName As TextBox
  Public WithEvents TxtPassword As TextBox
  Public BtnLoginAccept As ZsButton, BtnLoginCancel As ZsButton, BtnLoginForgot As ZsButton, BtnLoginNew As ZsButton
  Public GuiNewUser1 As Gui
  Public WithEvents TxtMailAddress As TextBox
  Public WithEvents TxtUserName As TextBox
  Public WithEvents TxtUserPassword As TextBox
  Public WithEvents TxtUserPasswordC As TextBox
  Public BtnPrevious1 As ZsButton, BtnNext1 As ZsButton
  Public GuiNewUser2 As Gui
  Public WithEvents TxtFullName As TextBox
  Public WithEvents TxtNickName As TextBox
  Public WithEvents CmbGender As ComboBox
  Public WithEvents DtpBirthDay As DateTimePicker
  Public BtnPrevious2 As ZsButton, BtnNext2 As ZsButton
  Public GuiNewUser3 As Gui
  Public WithEvents CmbCountry As ComboBox
  Public WithEvents CmbCity As ComboBox
  Public WithEvents CmbDistrict As ComboBox
  Public WithEvents TxtVillage As TextBox
  Public BtnPrevious3 As ZsButton, BtnNext3 As ZsButton
  Public GuiNewUser4 As Gui
  Public WithEvents CmbIsStudent As ComboBox
  Public WithEvents CmbSchoolName As ComboBox
  Public WithEvents TxtGrade As TextBox
  Public WithEvents TxtClass As TextBox
  ''' <summary>
  ''' Unlike the other page buttons, BtnPrevious4 and BtnSave4 are declared WithEvents, so these are
  ''' the only ZsButtons here that can take Handles clauses.
  ''' </summary>
  Public WithEvents BtnPrevious4 As ZsButton
  Public WithEvents BtnSave4 As ZsButton
  Public GuiMsgBox As Gui
  Public BtnMsgYes As ZsButton, BtnMsgNo As ZsButton, BtnMsgOk As ZsButton, BtnMsgCancel As ZsButton
  Public GuiMenu As Gui
  Public BtnMenu(17) As ZsButton
  Public GuiReadBoard As Gui
  Public GuiStoryInfo As Gui
  Public GuiStoryQuestions As Gui
  ''' <summary>
  ''' Bounds 9 and 1 give 10 rows of 2 buttons, 20 buttons in all.
  ''' </summary>
  Public BtnQuestions(9, 1) As ZsButton, BtnQuestionsCompleted As ZsButton
  Public GuiReadReview As Gui
  Public GuiStages As Gui
  Public StageButtons(206) As ZsButton
  Public GuiObjectPop As Gui
  Public GuiObjectPopInfo As Gui
  Public GuiObjectPopQuestion As Gui
  Public BtnObjectPopQuestions(9) As ZsButton
  Public GuiObjectPopReview As Gui
  Public ReviewObjects(4) As Bitmap
  Public GuiWordPop As Gui

  Public GuiGameMenu As Gui
  ''' <summary>
  ''' An alpha of 200 out of 255 makes this white brush partly see-through; as a module field it is
  ''' created once and shared by every caller.
  ''' </summary>
  Public GameMenuButtonBrush As New SolidBrush(Color.FromArgb(200, 255, 255, 255))
  Public BtnGameStart As ZsButton, BtnGameInfo As ZsButton, BtnGameChampions As ZsButton, BtnGameExit As ZsButton
  Public GuiGameInfo As Gui

  Public GuiFindObjectsGame As Gui
  Public GuiGameScore As Gui
  Public GuiFindObjectHelp As Gui
  Public BtnFindObjects(100) As ZsButton
  Public GameStat As ScoreBoardClass
  Public FlpNumbers As FlippingNumbers
  Public GameFlipSet As FlipBitmapset
#Region "SCORE BOARD"
  Public FlpGameScore As FlipBoard
  Public FlpAttention As FlipBoard
  Public FlpConcentration As FlipBoard
  Public FlpGameTime As FlipBoard
  Public FlpLives As FlipBoard
  Public FlpCombos As FlipBoard
  Public FlpCompletion As FlipBoard
  Public FlpTotalScore As FlipBoard
  Public Flippers As New ObjectModel.Collection(Of FlipBoard)
#End Region
#Region "GAME CONTROL BUTTON"
  Public BtnHelpKey As ZsButton
  Public BtnExitKey As ZsButton
  Public BtnComboKey As ZsButton
#End Region

  Public GuiMatchObjectsGame As Gui
  Public GuiMatchObjectHelp As Gui
  Public BtnMatchObjects(100) As ZsButton
  Public GuiCatchNumbersGame As Gui
  Public GuiCatchNumbersHelp As Gui
  Public BtnFlyingObjects(100) As ZsButton

  Public TBmp As Bitmap
  Public GuiNumberSquareGame As Gui
  Public GuiNumberSquareHelp As Gui

  Public GuiExcercises As Gui
  Public BtnExcercises(13) As ZsButton
#End Region

#Region "User Variables"
  Public TextBoxFont As Font
  Public ComboBoxFont As Font

  Public TextBackColor As Color = Color.White
  Public TextForeColor As Color = Color.Black

  Public SelledorUsr As String = ""
  Public SelledorPwd As String = ""
  Public IsAdmin As Boolean = False
#End Region

#Region "System Variables"
  Public FixedComboTimeout As Int64 = 0
#End Region

#Region "Alphabetics and Vovels"
  Public Alphabet As String
  Public Vovels As String
#End Region
#Region "Static Web Links"
  Public PasswordServer As String = "https://www.vendor.example/default.aspx?act=forgot"
  Public HomePage As String = "https://www.vendor.example"
  Public SupportServer As String = "https://www.vendor.example/default.aspx?act=support"
  Public StoreServer As String = "https://www.vendor.example/default.aspx?act=store"
  Public PurchaseServer As String = "https://www.vendor.example/default.aspx?act=purchase"
#End Region
#Region "Translation Array"
  ''' <summary>
  ''' Bound 1000 gives 1001 entries, at indexes 0 to 1000; any index above 1000 throws
  ''' IndexOutOfRangeException.
  ''' </summary>
  Public TrText(1000) As String
#End Region

  ''' <summary>
  ''' Whole minutes come from flooring Ms/60000, seconds from the remainder below a minute, and
  ''' milliseconds from Ms Mod 1000. For example, 125678 gives 2 minutes, then 5678 leaves 5 seconds
  ''' and 678 milliseconds, so the result is "02:05.678". Minutes are not capped, so 100 minutes or
  ''' more prints three digits.
  ''' </summary>
  Public Function MS2Str(ByVal Ms As Int64) As String
    Return (Int(Ms / 60000)).ToString("00") & ":" & (Int((Ms Mod 60000) / 1000)).ToString("00") & "." & (Ms Mod 1000).ToString("000")
  End Function
  Public Function MS2Time(ByVal Ms As Int64) As String
    ' Integer division drops the milliseconds first, so the split below works on whole seconds.
    ' For example, 3725900 becomes 3725, which gives 1 hour with 125 seconds left, then 2 minutes
    ' and 5 seconds, so the result is "01:02:05". Hours are not wrapped at 24.
    Ms \= 1000
    Return (Int(Ms / 3600)).ToString("00") & ":" & (Int((Ms Mod 3600) / 60)).ToString("00") & ":" & (Ms Mod 60).ToString("00")
  End Function

  Public Function SpecialKeys() As Boolean
    ' And on Booleans does not short-circuit, so all three key states are read on every call; the
    ' result is True only while Alt, Shift and Ctrl are held together.
    Return My.Computer.Keyboard.AltKeyDown And My.Computer.Keyboard.ShiftKeyDown And My.Computer.Keyboard.CtrlKeyDown
  End Function

End Module
