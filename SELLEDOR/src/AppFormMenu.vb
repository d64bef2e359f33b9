' Builds the main menu screen for the signed-in user. It first clears other screens and parks the
' logo. It then asks the database which menu buttons to show and enable, and fills GuiMenu with
' stat panels, labels and a chart taken from one user-stats row. DrawProgress turns four strings
' into line series on ProgressBitmap, and ShowMenu adds that bitmap to the menu. So DrawProgress
' must run before the bitmap is added. A last query sets DemoSession before the screen is
' repainted and the caption changed.
Imports System.Math
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Drawing.Imaging
Imports System.Threading
Imports System.Runtime.InteropServices

Partial Public Class AppForm
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Uses the shared user credentials, GuiMenu, SponsorBitmap and ProgressBitmap. Each call
    ''' rebuilds the menu contents from fresh database results.
    ''' </summary>
    Private Sub ShowMenu()
        HideGuis()
        Invalidate()
        ' DoEvents lets the paint queued by Invalidate run, so the hidden screens are cleared
        ' before the database calls block the UI thread.
        Application.DoEvents()

        LogoVisible = True
        FormTimer.Enabled = True
        LogoCanBeManipulated = False
        LogoMoving = False

        ' Only the position is scaled by AppScale. The logo keeps its current width and height.
        LogoBounds = New Rectangle(100 * AppScale.Width, 800 * AppScale.Height, LogoBounds.Width, LogoBounds.Height)

        Dim dt As DataTable
        ' Every button starts disabled and hidden, so a button that no result row names stays off.
        For Each gui As ZsButton In GuiMenu.GuiButtons
            gui.Enabled = False
            gui.Visible = False
        Next
        ' Single quotes are doubled so a name or password that contains an apostrophe stays inside
        ' its N'...' literal. Column 0 of each row holds a menu number and column 1 holds a state
        ' word.
        dt = Database.Retrieve("dbo.UserMainMenu N'" & SelledorUsr.Replace("'", "''") & "',N'" & SelledorPwd.Replace("'", "''") & "'", Nothing)
        ' Reads exactly rows 0 to 17. A result with fewer rows throws on dt.Rows(GuiCnt). For
        ' example, a row with 5 in column 0 matches the button named "Menu 5".
        For GuiCnt = 0 To 17
            For Each gui As ZsButton In GuiMenu.GuiButtons
                If gui.Name = "Menu " & Val(dt.Rows(GuiCnt).Item(0)) Then
                    ' Only "ENABLED" enables a button, and only "INVISIBLE" hides it, so any other
                    ' state shows the button greyed out. An admin with SpecialKeys() gets every
                    ' matched button enabled and visible. Because Or does not short-circuit,
                    ' SpecialKeys() is evaluated for every match.
                    gui.Enabled = (dt.Rows(GuiCnt).Item(1) = "ENABLED") Or (SpecialKeys() And IsAdmin)
                    gui.Visible = (dt.Rows(GuiCnt).Item(1) <> "INVISIBLE") Or (SpecialKeys() And IsAdmin)
                    Exit For
                End If
            Next
        Next
        dt.Dispose()
        ' Only row 0 of this result is read. Its columns 0 to 32 feed the panels below by index.
        dt = Database.Retrieve("dbo.GetUserStats N'" & SelledorUsr.Replace("'", "''") & "'", Nothing)

        ' Clears earlier additions so that repeated calls do not stack old panels and text.
        GuiMenu.ClearAdditions()
        With GuiMenu
            ' Each source rectangle is twice the size of its destination; for example, 2000x1200
            ' is drawn into 1000x600, so the bitmaps are drawn at half size.
            .AddBitmap("userstats", New Rectangle(460, 90, 1000, 600), New Rectangle(0, 0, 2000, 1200), False)

            ' Three slices of the rankings image, taken at source y 0, 300 and 600, are stacked on
            ' the right at y 110, 250 and 390.
            .AddBitmap("userrankings", New Rectangle(1540, 110, 345, 150), New Rectangle(0, 0, 690, 300), False)
            .AddBitmap("userrankings", New Rectangle(1540, 250, 345, 150), New Rectangle(0, 300, 690, 300), False)
            .AddBitmap("userrankings", New Rectangle(1540, 390, 345, 150), New Rectangle(0, 600, 690, 300), False)

            ' The same source slice at y 900 is reused as the background for seven left-hand rows.
            ' They are grouped at y 90 to 330 and 440 to 600.
            .AddBitmap("userrankings", New Rectangle(0, 90, 420, 90), New Rectangle(0, 900, 840, 180), False)
            .AddBitmap("userrankings", New Rectangle(0, 170, 420, 90), New Rectangle(0, 900, 840, 180), False)
            .AddBitmap("userrankings", New Rectangle(0, 250, 420, 90), New Rectangle(0, 900, 840, 180), False)
            .AddBitmap("userrankings", New Rectangle(0, 330, 420, 90), New Rectangle(0, 900, 840, 180), False)

            .AddBitmap("userrankings", New Rectangle(0, 440, 420, 90), New Rectangle(0, 900, 840, 180), False)
            .AddBitmap("userrankings", New Rectangle(0, 520, 420, 90), New Rectangle(0, 900, 840, 180), False)
            .AddBitmap("userrankings", New Rectangle(0, 600, 420, 90), New Rectangle(0, 900, 840, 180), False)

            ' Columns 0 and 1 are header lines. Columns 2 to 5 go into four 240-wide cells across
            ' the stats panel at x 480, 720, 960 and 1200.
            .AddText(CStr(dt.Rows(0)(0)), "Impact", 24, New SolidBrush(Color.FromArgb(200, 0, 0)), New Rectangle(480, 120, 960, 50), False, False, False, Graphic.TextScramble.Plain, False)
            .AddText(CStr(dt.Rows(0)(1)), "Impact", 16, New SolidBrush(Color.FromArgb(200, 100, 0)), New Rectangle(480, 170, 960, 40), False, False, False, Graphic.TextScramble.Plain, False)
            .AddText(CStr(dt.Rows(0)(2)), "Impact", 36, New SolidBrush(Color.FromArgb(255, 0, 255)), New Rectangle(480, 600, 240, 60), False, False, False, Graphic.TextScramble.Plain, False)
            .AddText(CStr(dt.Rows(0)(3)), "Impact", 36, New SolidBrush(Color.FromArgb(255, 0, 255)), New Rectangle(720, 600, 240, 60), False, False, False, Graphic.TextScramble.Plain, False)
            .AddText(CStr(dt.Rows(0)(4)), "Impact", 36, New SolidBrush(Color.FromArgb(255, 0, 255)), New Rectangle(960, 600, 240, 60), False, False, False, Graphic.TextScramble.Plain, False)
            .AddText(CStr(dt.Rows(0)(5)), "Impact", 36, New SolidBrush(Color.FromArgb(255, 0, 255)), New Rectangle(1200, 600, 240, 60), False, False, False, Graphic.TextScramble.Plain, False)

            ' Columns 6 to 8 sit 60 pixels below the tops of the three ranking slices: 110+60=170,
            ' 250+60=310 and 390+60=450.
            .AddText(CStr(dt.Rows(0)(6)), "Impact", 24, New SolidBrush(Color.FromArgb(255, 255, 255)), New Rectangle(1660, 170, 160, 60), False, False, False, Graphic.TextScramble.Plain, False)
            .AddText(CStr(dt.Rows(0)(7)), "Impact", 24, New SolidBrush(Color.FromArgb(255, 255, 255)), New Rectangle(1660, 310, 160, 60), False, False, False, Graphic.TextScramble.Plain, False)
            .AddText(CStr(dt.Rows(0)(8)), "Impact", 24, New SolidBrush(Color.FromArgb(255, 255, 255)), New Rectangle(1660, 450, 160, 60), False, False, False, Graphic.TextScramble.Plain, False)

            .AddText(CStr(dt.Rows(0)(21)), "Impact", 24, New SolidBrush(Color.FromArgb(255, 255, 255)), New Rectangle(90, 95, 0, 60), False, False, False, Graphic.TextScramble.Plain, False)
            ' Counts are formatted with group separators in the current culture, so 12345 becomes
            ' "12,345 kişi" under an English culture.
            .AddText(CLng(dt.Rows(0)(32)).ToString("#,##0") & " kişi", "Impact", 14, New SolidBrush(Color.FromArgb(255, 255, 255)), New Rectangle(90, 140, 0, 25), False, False, False, Graphic.TextScramble.Plain, False)
            .AddText(CStr(dt.Rows(0)(22)), "Impact", 24, New SolidBrush(Color.FromArgb(255, 255, 255)), New Rectangle(90, 175, 0, 60), False, False, False, Graphic.TextScramble.Plain, False)
            .AddText(CLng(dt.Rows(0)(31)).ToString("#,##0") & " kişi", "Impact", 14, New SolidBrush(Color.FromArgb(255, 255, 255)), New Rectangle(90, 220, 0, 25), False, False, False, Graphic.TextScramble.Plain, False)
            .AddText(CStr(dt.Rows(0)(23)), "Impact", 18, New SolidBrush(Color.FromArgb(255, 255, 255)), New Rectangle(90, 265, 0, 35), False, False, False, Graphic.TextScramble.Plain, False)
            .AddText(CLng(dt.Rows(0)(19)).ToString("#,##0") & " kişi", "Impact", 14, New SolidBrush(Color.FromArgb(255, 255, 255)), New Rectangle(90, 300, 0, 25), False, False, False, Graphic.TextScramble.Plain, False)
            .AddText(CStr(dt.Rows(0)(24)), "Impact", 18, New SolidBrush(Color.FromArgb(255, 255, 255)), New Rectangle(90, 345, 0, 35), False, False, False, Graphic.TextScramble.Plain, False)
            .AddText(CLng(dt.Rows(0)(20)).ToString("#,##0") & " kişi", "Impact", 14, New SolidBrush(Color.FromArgb(255, 255, 255)), New Rectangle(90, 380, 0, 25), False, False, False, Graphic.TextScramble.Plain, False)

            ' The first four left-hand rows take their labels from columns 21 to 24. This lower
            ' group uses a fixed first label, then labels built from columns 25 and 26, with
            ' counts from columns 16 to 18.
            .AddText("Okul", "Impact", 18, New SolidBrush(Color.FromArgb(255, 255, 255)), New Rectangle(90, 455, 0, 35), False, False, False, Graphic.TextScramble.Plain, False)
            .AddText(CLng(dt.Rows(0)(16)).ToString("#,##0") & " kişi", "Impact", 14, New SolidBrush(Color.FromArgb(255, 255, 255)), New Rectangle(90, 490, 0, 25), False, False, False, Graphic.TextScramble.Plain, False)
            .AddText(CStr(dt.Rows(0)(25) & ". Sınıflar"), "Impact", 18, New SolidBrush(Color.FromArgb(255, 255, 255)), New Rectangle(90, 535, 0, 35), False, False, False, Graphic.TextScramble.Plain, False)
            .AddText(CLng(dt.Rows(0)(17)).ToString("#,##0") & " kişi", "Impact", 14, New SolidBrush(Color.FromArgb(255, 255, 255)), New Rectangle(90, 570, 0, 25), False, False, False, Graphic.TextScramble.Plain, False)
            .AddText(CStr(dt.Rows(0)(25) & "-" & dt.Rows(0)(26) & " Sınıfı"), "Impact", 18, New SolidBrush(Color.FromArgb(255, 255, 255)), New Rectangle(90, 615, 0, 35), False, False, False, Graphic.TextScramble.Plain, False)
            .AddText(CLng(dt.Rows(0)(18)).ToString("#,##0") & " kişi", "Impact", 14, New SolidBrush(Color.FromArgb(255, 255, 255)), New Rectangle(90, 650, 0, 25), False, False, False, Graphic.TextScramble.Plain, False)

            ' The big numbers from columns 9 to 15 sit 15 pixels below each left-hand background
            ' row (90+15=105 … 600+15=615). Unlike the other text, they pass True as the last
            ' argument.
            .AddText(CLng(dt.Rows(0)(9)).ToString("#,##0"), "Impact", 36, New SolidBrush(Color.FromArgb(255, 255, 255)), New Rectangle(210, 105, 180, 60), False, False, False, Graphic.TextScramble.Plain, True)
            .AddText(CLng(dt.Rows(0)(10)).ToString("#,##0"), "Impact", 36, New SolidBrush(Color.FromArgb(255, 255, 255)), New Rectangle(210, 185, 180, 60), False, False, False, Graphic.TextScramble.Plain, True)
            .AddText(CLng(dt.Rows(0)(11)).ToString("#,##0"), "Impact", 36, New SolidBrush(Color.FromArgb(255, 255, 255)), New Rectangle(210, 265, 180, 60), False, False, False, Graphic.TextScramble.Plain, True)
            .AddText(CLng(dt.Rows(0)(12)).ToString("#,##0"), "Impact", 36, New SolidBrush(Color.FromArgb(255, 255, 255)), New Rectangle(210, 345, 180, 60), False, False, False, Graphic.TextScramble.Plain, True)
            .AddText(CLng(dt.Rows(0)(13)).ToString("#,##0"), "Impact", 36, New SolidBrush(Color.FromArgb(255, 255, 255)), New Rectangle(210, 455, 180, 60), False, False, False, Graphic.TextScramble.Plain, True)
            .AddText(CLng(dt.Rows(0)(14)).ToString("#,##0"), "Impact", 36, New SolidBrush(Color.FromArgb(255, 255, 255)), New Rectangle(210, 535, 180, 60), False, False, False, Graphic.TextScramble.Plain, True)
            .AddText(CLng(dt.Rows(0)(15)).ToString("#,##0"), "Impact", 36, New SolidBrush(Color.FromArgb(255, 255, 255)), New Rectangle(210, 615, 180, 60), False, False, False, Graphic.TextScramble.Plain, True)

            ' Columns 27 to 30 are the four series strings. ProgressBitmap is replaced here, so
            ' this call must come before the AddBitmap on the next line.
            DrawProgress(CStr(dt.Rows(0)(27)), CStr(dt.Rows(0)(28)), CStr(dt.Rows(0)(29)), CStr(dt.Rows(0)(30)))
            .AddBitmap(ProgressBitmap, New Rectangle(510, 240, 900, 270), New Rectangle(0, 0, 1800, 540), True)

            ' The sponsor image is added only when one is loaded.
            If Not SponsorBitmap Is Nothing Then .AddBitmap(SponsorBitmap, New Rectangle(1614, 754, 256, 256), New Rectangle(0, 0, 512, 512), True)
        End With
        GuiMenu.Enabled = True
        GuiMenu.Visible = True
        dt.Dispose()

        dt = Database.Retrieve("dbo.IsDemo N'" & SelledorUsr.Replace("'", "''") & "'", Nothing)
        ' DemoSession is True whenever the first cell is anything other than "YES".
        DemoSession = dt.Rows(0)(0) <> "YES"

        Invalidate()
        ChangeScreenCaption(TrText(111))
    End Sub
    ''' <summary>
    ''' Each string is one series, and each character's code (AscW) is one sample value. Points are
    ''' spread evenly across the 1800-pixel width and scaled to the 540-pixel height. Each series is
    ''' scaled only against its own maximum.
    ''' </summary>
    Private Sub DrawProgress(ByVal PrRead As String, ByVal PrComp As String, ByVal PrAttn As String, ByVal PrFocs As String)
        ' The previous chart bitmap is disposed before it is replaced, so repeated menu visits do
        ' not keep old bitmaps.
        If Not ProgressBitmap Is Nothing Then ProgressBitmap.Dispose()
        ProgressBitmap = New Bitmap(1800, 540, PixelFormat.Format32bppArgb)
        With Graphics.FromImage(ProgressBitmap)
            ' The chart is cleared to fully transparent so only the lines show over the stats
            ' panel beneath it.
            .Clear(Color.FromArgb(0, 0, 0, 0))

            Dim HiV As Long = 0
            Dim LenV As Long = Len(PrRead)
            Dim vFact As Single = 1.0F
            ' Dividing by LenV-1 puts the first point at x 0 and the last at x 1800; for example,
            ' 10 characters give a 200-pixel step. A string of 0 or 1 characters makes the draw
            ' loop run zero times, so that series draws nothing.
            Dim hFact As Single = 1800 / (LenV - 1)
            For CalcCnt As Long = 1 To LenV
                HiV = Max(HiV, AscW(Mid(PrRead, CInt(CalcCnt), 1)))
            Next
            ' The peak value reaches 1/1.4 of the height. For example, HiV 99 gives vFact 540/140
            ' ≈ 3.857, so 99 plots at y ≈ 540−381.9 ≈ 158. The other series use 1.3, 1.2 and 1.1,
            ' so their peaks sit at different heights.
            vFact = 540 / ((HiV + 1) * 1.4)
            For CalcCnt As Long = 0 To LenV - 2
                ' Y is measured up from the bottom edge, so a value of 0 lies on y 540 and larger
                ' values rise.
                .DrawLine(ReadPen, New PointF(CalcCnt * hFact, 540 - AscW(Mid(PrRead, CInt(CalcCnt + 1), 1)) * vFact), New PointF((CalcCnt + 1) * hFact, 540 - AscW(Mid(PrRead, CInt(CalcCnt + 2), 1)) * vFact))
            Next

            ' The same scan-and-draw steps repeat for the second series with CompPen and factor
            ' 1.3. HiV is reset so the first series' peak does not affect this scale.
            HiV = 0
            LenV = Len(PrComp)
            hFact = 1800 / (LenV - 1)
            For CalcCnt As Long = 1 To LenV
                HiV = Max(HiV, AscW(Mid(PrComp, CInt(CalcCnt), 1)))
            Next
            vFact = 540 / ((HiV + 1) * 1.3)
            For CalcCnt As Long = 0 To LenV - 2
                .DrawLine(CompPen, New PointF(CalcCnt * hFact, 540 - AscW(Mid(PrComp, CInt(CalcCnt + 1), 1)) * vFact), New PointF((CalcCnt + 1) * hFact, 540 - AscW(Mid(PrComp, CInt(CalcCnt + 2), 1)) * vFact))
            Next

            ' Third series with AttnPen and factor 1.2.
            HiV = 0
            LenV = Len(PrAttn)
            hFact = 1800 / (LenV - 1)
            For CalcCnt As Long = 1 To LenV
                HiV = Max(HiV, AscW(Mid(PrAttn, CInt(CalcCnt), 1)))
            Next
            vFact = 540 / ((HiV + 1) * 1.2)
            For CalcCnt As Long = 0 To LenV - 2
                .DrawLine(AttnPen, New PointF(CalcCnt * hFact, 540 - AscW(Mid(PrAttn, CInt(CalcCnt + 1), 1)) * vFact), New PointF((CalcCnt + 1) * hFact, 540 - AscW(Mid(PrAttn, CInt(CalcCnt + 2), 1)) * vFact))
            Next

            ' Fourth series with FocsPen and factor 1.1.
            HiV = 0
            LenV = Len(PrFocs)
            hFact = 1800 / (LenV - 1)
            For CalcCnt As Long = 1 To LenV
                HiV = Max(HiV, AscW(Mid(PrFocs, CInt(CalcCnt), 1)))
            Next
            vFact = 540 / ((HiV + 1) * 1.1)
            For CalcCnt As Long = 0 To LenV - 2
                .DrawLine(FocsPen, New PointF(CalcCnt * hFact, 540 - AscW(Mid(PrFocs, CInt(CalcCnt + 1), 1)) * vFact), New PointF((CalcCnt + 1) * hFact, 540 - AscW(Mid(PrFocs, CInt(CalcCnt + 2), 1)) * vFact))
            Next

            ' The With block is on an expression and not a Using block, so the Graphics object
            ' must be disposed explicitly here.
            .Dispose()
        End With

    End Sub

End Class
