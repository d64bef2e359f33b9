' Runs the borderless, full-screen main form of the application from its first fade-in to
' shutdown. Load arms FormTimer once; its tick posts FadeIn, whose FadeInCompleted event starts
' Greeting. Greeting plays the intro: a logo, a typed message and then a timer-driven rolling
' logo, before switching CurrentScreen to "LOGIN" and calling Login. Closing is intercepted and
' routed through FadeOut, whose FadeOutCompleted event ends the process. Each wait is a busy loop
' on the shared Started field that pumps Application.DoEvents, so painting, timers and input keep
' running while a sequence is paused.
Imports System.Drawing.Drawing2D
Imports AxWMPLib

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class AppForm
    Inherits System.Windows.Forms.Form

#Region "'Constructor(s)'"

    ''' <summary>
    ''' All startup work happens in the Load handler, so construction only builds the designer
    ''' layout.
    ''' </summary>
    Public Sub New()

        MyBase.New()
        InitializeComponent()
    End Sub

#End Region

#Region "'Deconstructor'"
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if disposing the component
        ' container throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
#End Region

#Region "'Designer'"
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'AppForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(1989, 806)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "AppForm"
        Me.Opacity = 0R
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "AppForm"
        Me.ResumeLayout(False)

    End Sub
#End Region

#Region "'Events'"
    ''' <summary>
    ''' Raised by FadeIn with no sender or arguments and handled by Greeting, which is how the intro
    ''' starts once the form is fully opaque.
    ''' </summary>
    Private Event FadeInCompleted As FadeInCompletedEventHandler
    ''' <summary>
    ''' Raised by FadeOut and handled by EndApp, so the application ends only after the fade-out has
    ''' finished.
    ''' </summary>
    Private Event FadeOutCompleted As FadeOutCompletedEventHandler
    Private Event ClickRequest As ClickRequestEventHandler

#End Region

#Region "'Variables'"


    'form variables
    Private WithEvents FormTimer As New Timer

    'general usage variables
    Private CurrentScreen As String = "", Started As DateTime
    ''' <summary>
    ''' PaintMusic, PaintSound and PaintAudio hold sound names; Greeting assigns PaintSound just
    ''' before each Invalidate so the sound goes with that repaint.
    ''' </summary>
    Private PaintMusic As String = ""
    Public PaintSound As String = ""
    Private PaintAudio As String = ""
    Private CursorCrossed As Boolean = False, CursorHanded As Boolean = False, ClickedButton As String = ""
    Private ClickedZsButton As ZsButton = Nothing
    Public ClickedKey As Keys = Keys.None

    'timer variables
    Private TimerVisible As Boolean = False
    ''' <summary>
    ''' Layout values are written for a 1920×1080 grid and multiplied by AppScale, so every bound
    ''' and font size follows the actual screen scale.
    ''' </summary>
    Private TimerBounds As New Rectangle(1670 * AppScale.Width, 25 * AppScale.Height, 225 * AppScale.Width, 50 * AppScale.Height)
    Private TimerRectBrush As New SolidBrush(Color.FromArgb(240, 0, 0, 128))
    Private TimerBrush As New SolidBrush(Color.FromArgb(255, 255, 255))
    Private TimerPen As New Pen(New SolidBrush(Color.FromArgb(240, 255, 255, 255)), 5 * AppScale.Height)
    Private TimerFont As New Font("Courier New", 24 * AppScale.Width, FontStyle.Bold)
    Private TimerText As String = ""
    Private Elapsed As TimeSpan

    'fader rectangle
    Private FaderRectVisible As Boolean = False, FaderRectangleBrush As New SolidBrush(Color.FromArgb(0, 255, 255, 255))

    Private CurrentBg As Bitmap
    'global decleraitons
    Private MinGameLevelForStars As Integer = 5

    'demo session
    Private DemoSession As Boolean = False
    'greeting controls
    Private GreetingMessage As String = "", GreetingMessageSize As SizeF
    ''' <summary>
    ''' LogoBounds is a RectangleF so that fractional per-tick moves add up. CurrentLogoFrame
    ''' indexes LogoAnim.LogoFrames and wraps around through the modulo in LogoCalculator.
    ''' </summary>
    Private LogoVisible As Boolean = False, LogoBounds As RectangleF, CurrentLogoFrame As Integer = 0
    ''' <summary>
    ''' Each tick multiplies LogoTSpeed by LogoAcceleration and clamps it between LogoMinTSpeed and
    ''' LogoTopTSpeed. Starting from 0 with minimum 1 and acceleration 1.05, it becomes 1, then
    ''' 1.05, then about 1.10, and so on, until it caps at 10.
    ''' </summary>
    Private LogoSpeed As Single = 0.0, LogoMoving As Boolean = True, LogoTopTSpeed As Single = 10.0, LogoTSpeed As Single = 0.0, LogoMinTSpeed As Single = 1, LogoAcceleration As Single = 1.0
    ''' <summary>
    ''' LogoWasHere is the previous tick's invalidated rectangle, repainted so the old image is
    ''' erased. LogoOnScreen is the flag that Greeting polls to know when the logo has left the
    ''' screen.
    ''' </summary>
    Private LogoWasHere As Rectangle, LogoOnScreen As Boolean = True, LogoCanBeManipulated As Boolean = True
    ''' <summary>
    ''' LogoDown keeps the offset from the cursor to the logo's corner at mouse down, so a drag
    ''' keeps the same grip point.
    ''' </summary>
    Private LogoDown As Point, LogoManipulation As Boolean = False
    ''' <summary>
    ''' ShowMessage clears this field and then waits until something sets it to a non-empty value,
    ''' which becomes its return value.
    ''' </summary>
    Private MsgReturn As String = ""


    'mouse handling
    Private MouseDownOnButton As ZsButton

    Private Event LoginRequested As LoginRequestedEventHandler
    'going screen controls
    Private HeaderBounds As Rectangle = New Rectangle(0, 0, 1920 * AppScale.Width, 60 * AppScale.Height), HeaderBrush As New SolidBrush(Color.FromArgb(128, 0, 0, 0))
    ''' <summary>
    ''' The footer starts at 1020 and is 60 high, ending at the bottom of the 1080 design height.
    ''' </summary>
    Private FooterBounds As Rectangle = New Rectangle(0, 1020 * AppScale.Height, 1920 * AppScale.Width, 60 * AppScale.Height), FooterBrush As New SolidBrush(Color.FromArgb(128, 0, 0, 0))
    Private HeaderFont As New Font("Calibri", 18 * AppScale.Height), HeaderTextBrush As New SolidBrush(Color.FromArgb(255, 255, 255, 255)), HeaderText As String = TrText(97)
    Private HeaderTextBounds As RectangleF
    Private ScreenCaption As String = " "
    Private ScreenCaptionFont As New Font("Calibri", 20 * AppScale.Height), ScreenCaptionBrush As New SolidBrush(Color.FromArgb(255, 255, 100))
    Private InfoFont As New Font("Times New Roman", 20 * AppScale.Height, FontStyle.Italic), InfoBrush As New SolidBrush(Color.FromArgb(200, 255, 255, 255))
    Private GuiExplanation As String = ""
    Private ButtonExplanation As String = "", ControlExplanation As String = ""

    'demo session
    Private DemoString As String = "TANITIM MODU" & vbCrLf & "PROGRAMI DEMO MODUNDA KULLANIYORSUNUZ." & vbCrLf & "BU MODDA SEVİYE TESPİT YAPABİLİR VE DERS PROGRAMINDAN 1 DERS TAMAMLAYABİLİRSİNİZ." & vbCrLf & "SONRASINDA DEVAM ETMEK İSTERSENİZ LİSANS SATIN ALMANIZ VEYA " & vbCrLf & "DAHA ÖNCE SATIN ALDIĞINIZ BİR LİSANSI ETKİNLEŞTİRMENİZ GEREKECEKTİR."
    Private DemoFont As New Font("Arial", AppScale.Height * 24, FontStyle.Bold)

    Private demobrush As New SolidBrush(Color.FromArgb(128, 255, 255, 255))
    Private DemoPoint As New PointF(50 * AppScale.Height, 150 * AppScale.Height)

    Private SponsorBitmap As Bitmap, ProgressBitmap As Bitmap

    Private ReadBrush As New SolidBrush(Color.FromArgb(200, 196, 0, 0)), ReadPen As New Pen(ReadBrush, 8)
    Private CompBrush As New SolidBrush(Color.FromArgb(200, 153, 0, 204)), CompPen As New Pen(CompBrush, 8)
    Private AttnBrush As New SolidBrush(Color.FromArgb(200, 0, 102, 51)), AttnPen As New Pen(AttnBrush, 8)
    Private FocsBrush As New SolidBrush(Color.FromArgb(200, 0, 51, 153)), FocsPen As New Pen(FocsBrush, 8)

    'exercise screen saver
    Private UnDoneFlag As Boolean = False 'encounter image blink effect
    Private ExcObjects As Integer = Setting.MySetting(SelledorUsr & "ExcerciseObjects", 1)
    Private ExcSpeed As Integer = Setting.MySetting(SelledorUsr & "ExcerciseSpeed", 1)
    Private ExcDuration As Integer = Setting.MySetting(SelledorUsr & "Excercise Duration", 30)
    Private ExcDifficulty As Single = 1.0
    Private ExcTime As Long = 0
    Private ExcInterval As Single = 0.0


#End Region

#Region "'Startup and shutdown'"

    ''' <summary>
    ''' Measures the header text with a Graphics taken from the first logo frame, so no on-screen
    ''' surface is needed, and centres it vertically in the 60-unit header. For example, text 30
    ''' high at scale 1 gets Y = 15. A 50 ms timer then delays the intro until Load has returned.
    ''' </summary>
    Private Sub StartApp(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        G = Graphics.FromImage(LogoAnim.LogoFrames(0))
        HeaderTextBounds.Size = G.MeasureString(HeaderText, HeaderFont)
        HeaderTextBounds.Location = New PointF(10 * AppScale.Width, (60 * AppScale.Height - HeaderTextBounds.Size.Height) / 2)
        G.Dispose()
        FormTimer.Interval = 50
        AddHandler FormTimer.Tick, AddressOf Antre
        FormTimer.Enabled = True
    End Sub

    ''' <summary>
    ''' Unhooks itself before doing anything else, so the startup handler runs only once even though
    ''' FormTimer is reused later for the logo.
    ''' </summary>
    Private Sub Antre(ByVal sender As Object, ByVal e As EventArgs)
        FormTimer.Enabled = False
        RemoveHandler FormTimer.Tick, AddressOf Antre
        ' Run after this tick returns: the greeting waits on FormTimer's next ticks, which a timer
        ' does not deliver from inside its own Tick under Mono.
        BeginInvoke(New MethodInvoker(AddressOf FadeIn))
    End Sub

    ''' <summary>
    ''' Cancelling here means the window never closes normally; the process exits through EndApp
    ''' when FadeOut completes.
    ''' </summary>
    Private Sub FinaliseApp(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        e.Cancel = True
        FadeOut()
    End Sub

    Private Sub EndApp(ByVal sender As Object, ByVal e As EventArgs) Handles Me.FadeOutCompleted
        End
    End Sub

    ''' <summary>
    ''' Raises opacity by 0.05 about every 25 ms. From 0 that takes 20 steps, roughly half a second.
    ''' Math.Min stops rounding error from overshooting 1 and keeping the loop running.
    ''' </summary>
    Private Sub FadeIn()
        Do
            Opacity = Math.Min(1, Opacity + 0.05)
            Started = Now
            While (Now - Started).TotalMilliseconds < 25
                Application.DoEvents()
            End While
        Loop While Opacity < 1
        RaiseEvent FadeInCompleted(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Scales channel 0's volume down with the remaining opacity. For example, a start volume of 80
    ''' at opacity 0.5 gives 40, so sound and picture reach zero together.
    ''' </summary>
    Private Sub FadeOut()
        Dim StartVolume As Integer = AppSound(0)
        Do
            Opacity = Math.Max(0, Opacity - 0.05)
            Started = Now
            AppSound(0) = CInt(Opacity * StartVolume)
            While (Now - Started).TotalMilliseconds < 25
                Application.DoEvents()
            End While
        Loop While Opacity > 0
        RaiseEvent FadeOutCompleted(Nothing, Nothing)
    End Sub

#End Region

#Region "'Greeting'"

    ''' <summary>
    ''' Each stage sets a sound name or state, invalidates only the area that changed, and then
    ''' busy-waits. Every wait pumps messages, so painting and timers keep working.
    ''' </summary>
    Private Sub Greeting(ByVal sender As Object, ByVal e As EventArgs) Handles Me.FadeInCompleted
        Dim TypeDelay As Long = 0
        CurrentScreen = "GREETING"
        PaintSound = "lightson00"
        Me.Invalidate()
        Started = Now
        While (Now - Started).TotalMilliseconds < 1000
            Application.DoEvents()
        End While
        LogoBounds = New Rectangle(500 * AppScale.Width, 640 * AppScale.Height, LogoAnim.LogoFrames(0).Width, LogoAnim.LogoFrames(0).Height)
        LogoVisible = True
        PaintSound = "pop00"
        ' The rectangle is grown by one pixel on each side so the logo's edge pixels are repainted
        ' too.
        Me.Invalidate(New Rectangle(LogoBounds.X - 1, LogoBounds.Y - 1, LogoBounds.Width + 2, LogoBounds.Height + 2))
        Started = Now
        While (Now - Started).TotalMilliseconds < 1000
            Application.DoEvents()
        End While
        G = Graphics.FromImage(LogoAnim.LogoFrames(0))
        Using GreetingFont As New Font("Courier New", 18 * AppScale.Width, FontStyle.Bold)
            GreetingMessageSize = G.MeasureString(TrText(0), GreetingFont)
        End Using
        G.Dispose()
        ' Types the message one character per step, with a random 40–159 ms delay, since the upper
        ' bound of Random.Next is excluded. The sound name takes a two-digit count, such as
        ' "type07" for the seventh character.
        For CharCount As Integer = 1 To TrText(0).Length
            TypeDelay = AppRnd.Next(40, 160)
            PaintSound = "type" & CharCount.ToString("00")
            GreetingMessage = Mid(TrText(0), 1, CharCount)
            Me.Invalidate(New Rectangle(510 * AppScale.Width, 720 * AppScale.Height, 900 * AppScale.Width, 50 * AppScale.Height))
            Started = Now
            While (Now - Started).TotalMilliseconds < TypeDelay
                Application.DoEvents()
            End While
        Next
        PaintSound = "typeend00"
        Me.Invalidate(New Rectangle(510 * AppScale.Width, 720 * AppScale.Height, 900 * AppScale.Width, 50 * AppScale.Height))
        Started = Now
        While (Now - Started).TotalMilliseconds < 1000
            Application.DoEvents()
        End While
        LogoAcceleration = 1.05
        ' Antre was already removed from FormTimer, so from here each 40 ms tick runs only
        ' LogoCalculator.
        AddHandler FormTimer.Tick, AddressOf LogoCalculator
        FormTimer.Interval = 40
        FormTimer.Enabled = True
        ' Blocks until LogoCalculator reports that the logo has left the screen bounds.
        While LogoOnScreen
            Application.DoEvents()
        End While
        LogoMoving = False
        CurrentScreen = "LOGIN"
        PaintAudio = "groove"
        Me.Invalidate()
        ' The logo keeps running on the same timer behind the login screen, but now at a constant
        ' speed: the minimum is 2, the acceleration is 1, and so the speed stays at 2.
        LogoTSpeed = 2
        LogoMinTSpeed = 2
        LogoTopTSpeed = 50
        LogoAcceleration = 1
        LogoMoving = True
        Login()
    End Sub

    ''' <summary>
    ''' Moves the logo left in proportion to LogoTSpeed and AppScale.Width. It advances the
    ''' animation by the speed rounded with CInt (banker's rounding, so 2.5 becomes 2) and
    ''' invalidates both the new and the old rectangles. Once the logo is out of bounds, it is moved
    ''' just past the right edge at a random height that stays 50 scaled units from the top and
    ''' bottom.
    ''' </summary>
    Private Sub LogoCalculator(ByVal sender As Object, ByVal e As EventArgs)
        If LogoMoving Then
            LogoBounds.X += -LogoTSpeed * (0.996 * AppLogoHeigth * Math.PI / 720) * AppScale.Width
        End If
        LogoTSpeed = Math.Max(LogoMinTSpeed, Math.Min(LogoTopTSpeed, LogoTSpeed * LogoAcceleration))
        CurrentLogoFrame = (CurrentLogoFrame + CInt(LogoTSpeed)) Mod LogoAnim.LogoFrames.Count
        Me.Invalidate(New Rectangle(LogoBounds.X - 1, LogoBounds.Y - 1, LogoBounds.Width + 2, LogoBounds.Height + 2))
        Me.Invalidate(LogoWasHere)
        LogoWasHere = New Rectangle(LogoBounds.X - 1, LogoBounds.Y - 1, LogoBounds.Width + 2, LogoBounds.Height + 2)
        LogoOnScreen = LogoBounds.X > -LogoBounds.Width * 2 AndAlso LogoBounds.X < Me.Width + LogoBounds.Width AndAlso LogoBounds.Y > -LogoBounds.Height AndAlso LogoBounds.Y < Me.Height
        If Not LogoOnScreen Then LogoBounds.Location = New Point(Me.Width + 1, AppRnd.Next(AppScale.Height * 50, Me.Height - AppScale.Height * 50 - LogoBounds.Height))
    End Sub

#End Region

#Region "'Messages'"

    ''' <summary>
    ''' Puts every Gui that is not already on hold on hold, and records which ones it changed so
    ''' that only those are restored afterwards. Buttons are chosen by substring, so "yes,no" and
    ''' "noyes" both show Yes and No. The call blocks, pumping messages, until MsgReturn is set.
    ''' </summary>
    Public Function ShowMessage(ByVal MsgTitle As String, ByVal MsgText As String, ByVal Buttons As String) As String
        Dim HangStates(Guis.Count - 1) As Boolean
        Dim HangChanged(Guis.Count - 1) As Boolean
        Dim CurGui As Gui
        For Each CurGui In Guis
            If Not CurGui.OnHang Then
                HangStates(Guis.IndexOf(CurGui)) = CurGui.OnHang
                HangChanged(Guis.IndexOf(CurGui)) = True
                CurGui.OnHang = True
            Else
                HangChanged(Guis.IndexOf(CurGui)) = False
            End If
        Next
        GuiMsgBox.BuildMsgBox(MsgTitle, MsgText, New Rectangle(455, 240, 1010, 80), New Rectangle(455, 370, 1010, 280))
        BtnMsgCancel.Visible = InStr(Buttons, "cancel") > 0
        BtnMsgNo.Visible = InStr(Buttons, "no") > 0
        BtnMsgYes.Visible = InStr(Buttons, "yes") > 0
        BtnMsgOk.Visible = InStr(Buttons, "ok") > 0
        BtnMsgCancel.Enabled = BtnMsgCancel.Visible
        BtnMsgNo.Enabled = BtnMsgNo.Visible
        BtnMsgYes.Enabled = BtnMsgYes.Visible
        BtnMsgOk.Enabled = BtnMsgOk.Visible
        GuiMsgBox.Enabled = True
        GuiMsgBox.Visible = True
        Me.Invalidate(GuiMsgBox.Bounds)
        MsgReturn = ""
        While MsgReturn = ""
            Application.DoEvents()
        End While
        GuiMsgBox.Visible = False
        For Each RestoreGui As Gui In Guis
            If HangChanged(Guis.IndexOf(RestoreGui)) Then RestoreGui.OnHang = HangStates(Guis.IndexOf(RestoreGui))
        Next
        Me.Invalidate(GuiMsgBox.Bounds)
        Return MsgReturn
    End Function

#End Region

#Region "'Mouse handling'"

    ''' <summary>
    ''' Mouse presses are ignored during the greeting and before any screen exists. Only a hovered,
    ''' visible, enabled button inside a visible, enabled Gui under the cursor is recorded. A
    ''' matching button in a later Gui replaces an earlier one.
    ''' </summary>
    Private Sub HandleMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseDown
        If CurrentScreen = "GREETING" Or CurrentScreen = "" Then Exit Sub
        Dim OnGui As Boolean = False
        MouseDownOnButton = Nothing
        Dim CurGui As Gui
        For Each CurGui In Guis
            If CurGui.Visible AndAlso CurGui.Enabled AndAlso CurGui.Region.IsVisible(e.Location) Then
                OnGui = True
                For Each Btn As ZsButton In CurGui.GuiButtons
                    If CurGui.Enabled AndAlso Btn.Hovered AndAlso Btn.Visible AndAlso Btn.Enabled AndAlso ((Btn.Region IsNot Nothing AndAlso Btn.Region.IsVisible(e.Location)) Or (Btn.Path IsNot Nothing AndAlso Btn.Path.IsVisible(e.Location))) Then
                        MouseDownOnButton = Btn
                        Exit For
                    End If
                Next
            End If
        Next
        ' A drag starts only when no Gui is hit and the click lies inside the circle inscribed in
        ' the logo's width. For a logo 200 wide, that means a click within 100 pixels of its
        ' centre.
        If Not OnGui AndAlso LogoCanBeManipulated AndAlso Math.Sqrt((e.X - (LogoBounds.X + LogoBounds.Width / 2)) ^ 2 + (e.Y - (LogoBounds.Y + LogoBounds.Height / 2)) ^ 2) < LogoBounds.Width / 2 Then
            LogoMoving = False
            LogoAcceleration = 1.05
            LogoDown = New Point(LogoBounds.X - e.X, LogoBounds.Y - e.Y)
            LogoManipulation = True
        End If
    End Sub

#End Region
End Class
