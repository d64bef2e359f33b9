' Builds one screen panel, scaled by AppScale from design coordinates: a base bitmap cut from a
' resource image (or a blank transparent one), a hit region made of rectangles and ellipses, and
' optional overlays. Callers queue texts and bitmaps, and DrawTexts composites them onto a fresh
' copy of the base bitmap. The Bitmap property decides which image is shown: the message-box image
' first, then the overlay or pop frame, then the base. The pop methods animate by redrawing that
' frame, invalidating AppForm and pumping messages until an interval passes or Escape is pressed.
' OnHang snapshots the child controls and buttons, disables them, and later restores them.
Option Explicit On
Option Strict On

Imports SELLEDOR.AppForm
Imports SELLEDOR.GlobalDeclerations

Public Class Gui
    ''' <summary>
    ''' Shared event raised many times while a panel is built, with no sender or arguments, so a
    ''' listener can only count the calls as progress ticks; it fires for every Gui under
    ''' construction.
    ''' </summary>
    Public Shared Event GuiProgressChanged(ByVal sender As Object, ByVal e As EventArgs)
    Dim GuiBitmap As Bitmap
    Dim GuiBounds As Rectangle
    Dim GuiRegion As Region
    ''' <summary>
    ''' Set only by BuildMsgBox and never cleared in this class, so once a message box is built,
    ''' Bitmap keeps returning the dialog image.
    ''' </summary>
    Dim IsGuiDialog As Boolean = False
    Dim GuiDialogBitmap As Bitmap
    Dim GuiVisible As Boolean = False
    Dim GuiEnabled As Boolean = True
    Dim GuiExplanation As String = ""
    ''' <summary>
    ''' Font sizes are fixed when the instance is created from AppScale.Height, so AppScale must
    ''' already hold the screen scale before any Gui is constructed.
    ''' </summary>
    Dim CaptionFont As New Font("Calibri", 20 * AppScale.Height)
    Dim CaptionBrush As New SolidBrush(Color.FromArgb(128, 255, 255, 255))
    ''' <summary>
    ''' Controls and buttons listed here are the ones OnHang disables and restores; callers fill
    ''' these collections.
    ''' </summary>
    Public GuiControls As New Collections.ObjectModel.Collection(Of Control)
    Public GuiButtons As New Collections.ObjectModel.Collection(Of ZsButton)
    Dim GuiMsgCaptionFont As New Font("Calibri", 28 * AppScale.Height)
    Dim GuiMsgBrush As New SolidBrush(Color.FromArgb(96, 0, 0))
    Dim GuiMsgCaptionBrush As New SolidBrush(Color.FromArgb(128, 0, 0))
    Dim IsOnHang As Boolean = False
    ''' <summary>
    ''' The three Prev arrays run parallel to GuiControls and GuiButtons by index and are sized each
    ''' time OnHang is set to True.
    ''' </summary>
    Dim PrevCtlEnabled As Boolean()
    Dim PrevBtnEnabled As Boolean()
    Dim PrevCtlVisible As Boolean()
    Dim PrevEnabled As Boolean = False
    ''' <summary>
    ''' True after DrawTexts has composed TextedBmp, which makes Bitmap return the overlay image;
    ''' ClearAdditions resets it.
    ''' </summary>
    Dim TextAdded As Boolean = False
    Dim TextedBmp As Bitmap
    ''' <summary>
    ''' Stores the text with its bounds still in design units, because DrawTexts applies AppScale
    ''' when drawing. With ToDraw the overlay image is rebuilt at once; otherwise the text waits for
    ''' the next DrawTexts. ToRender sends it through Graphic.RenderText instead of a single
    ''' DrawString.
    ''' </summary>
    Public Sub AddText(ByVal TxtString As String, ByVal TxtFontFamily As String, ByVal TxtFontSize As Single, ByVal TxtBrush As SolidBrush, ByVal TxtBounds As Rectangle, Optional ByVal ToDraw As Boolean = False, Optional ByVal ToRender As Boolean = False, Optional ByVal TxtLines As Boolean = False, Optional ByVal ScrambleMode As Graphic.TextScramble = Graphic.TextScramble.Plain, Optional ByVal RightAlign As Boolean = False)
        'RightAlign: when ticked it right aligns the text eg: version blah blah
        T = New AdditionalTextStructure
        With T
            .Text = TxtString
            .FontFamily = TxtFontFamily
            .FontSize = TxtFontSize
            .FontBrush = TxtBrush
            .Bounds = TxtBounds
            .ToRender = ToRender
            .DrawLines = TxtLines
            .Scrambling = ScrambleMode
            .RightAlign = RightAlign
        End With
        AdditionalTexts.Add(T)
        If ToDraw Then DrawTexts()
    End Sub
    ''' <summary>
    ''' Loads res\FileName.zsi, stretches the SBounds source area into a new bitmap at the scaled
    ''' size of InBounds, and stores that bitmap with already-scaled bounds. Example: InBounds
    ''' 100x50 at (40,20) with scale 0.5 gives a 50x25 image at (20,10).
    ''' </summary>
    Public Sub AddBitmap(ByVal FileName As String, ByVal InBounds As Rectangle, ByVal SBounds As Rectangle, Optional ByVal ToDraw As Boolean = False)
        B = New AdditionalBitmapStructure
        With B
            .Image = New Bitmap(CInt(InBounds.Width * AppScale.Width), CInt(InBounds.Height * AppScale.Height), Imaging.PixelFormat.Format32bppArgb)
            G = Graphics.FromImage(.Image)
            G.DrawImage(Image.FromFile(GdiPath(AppRoot & "res\" & FileName & ".zsi")), New Rectangle(0, 0, .Image.Width, .Image.Height), SBounds, GraphicsUnit.Pixel)
            'will dispose of the graphic once it is finished as the bitmap is stored
            G.Dispose()
            .Bounds = New Rectangle(CInt(InBounds.X * AppScale.Width), CInt(InBounds.Y * AppScale.Height), .Image.Width, .Image.Height)
        End With
        AdditionalBitmaps.Add(B)
        If ToDraw Then DrawTexts()
    End Sub
    ''' <summary>
    ''' Same as the file overload, but copies SBounds out of a bitmap the caller keeps; the caller's
    ''' bitmap is not stored.
    ''' </summary>
    Public Sub AddBitmap(ByVal ImgBmp As Bitmap, ByVal InBounds As Rectangle, ByVal SBounds As Rectangle, Optional ByVal ToDraw As Boolean = False)
        B = New AdditionalBitmapStructure
        With B
            .Image = New Bitmap(CInt(InBounds.Width * AppScale.Width), CInt(InBounds.Height * AppScale.Height), Imaging.PixelFormat.Format32bppArgb)
            G = Graphics.FromImage(.Image)
            G.DrawImage(ImgBmp, New Rectangle(0, 0, .Image.Width, .Image.Height), SBounds, GraphicsUnit.Pixel)
            'will dispose of the graphic once it is finished as the bitmap is stored
            G.Dispose()
            .Bounds = New Rectangle(CInt(InBounds.X * AppScale.Width), CInt(InBounds.Y * AppScale.Height), .Image.Width, .Image.Height)
        End With
        AdditionalBitmaps.Add(B)
        If ToDraw Then DrawTexts()
    End Sub
    ''' <summary>
    ''' Stores a clone at its natural pixel size; only the position is scaled, so the image must
    ''' already be at screen resolution.
    ''' </summary>
    Public Sub AddBitmap(ByVal ImageBmp As Bitmap, ByVal InPoint As Point, Optional ByVal ToDraw As Boolean = False)
        B = New AdditionalBitmapStructure
        With B
            .Image = DirectCast(ImageBmp.Clone, Bitmap)
            .Bounds = New Rectangle(CInt(InPoint.X * AppScale.Width), CInt(InPoint.Y * AppScale.Height), ImageBmp.Width, ImageBmp.Height)
        End With
        AdditionalBitmaps.Add(B)
        If ToDraw Then DrawTexts()
    End Sub
    ''' <summary>
    ''' Rebuilds TextedBmp from a fresh clone of GuiBitmap each time, so overlays never pile up
    ''' across calls. All bitmaps are drawn first and all texts on top, each group in the order it
    ''' was added.
    ''' </summary>
    Private Sub DrawTexts()
        If TextedBmp IsNot Nothing Then TextedBmp.Dispose()
        TextedBmp = DirectCast(GuiBitmap.Clone, Bitmap)
        G = Graphics.FromImage(TextedBmp)
        For Each B As AdditionalBitmapStructure In AdditionalBitmaps
            G.DrawImage(B.Image, B.Bounds.Location)
        Next
        For Each T As AdditionalTextStructure In AdditionalTexts
            If T.ToRender = True Then
                ' Rendered text gets a box scaled to the screen and is placed at the scaled
                ' top-left corner of its bounds.
                G.DrawImage(Graphic.RenderText(T.Text, T.Bounds.Width * AppScale.Width, T.Bounds.Height * AppScale.Height, T.FontFamily, T.FontBrush, T.DrawLines, T.Scrambling), New Point(CInt(T.Bounds.X * AppScale.Width), CInt(T.Bounds.Y * AppScale.Height)))
            Else
                ' Plain text font size is scaled by AppScale.Width, whereas the constructor's
                ' fonts use the height scale.
                Using TextFont As New Font(T.FontFamily, T.FontSize * AppScale.Width)
                    S = G.MeasureString(T.Text, TextFont)
                    If T.RightAlign = True Then
                        ' Right-aligned text ends at the scaled right edge and is centred
                        ' vertically. Example: X 100, Width 200, scale 1, text 50 wide gives x =
                        ' 250.
                        G.DrawString(T.Text, TextFont, T.FontBrush, New Point(CInt((T.Bounds.X + T.Bounds.Width) * AppScale.Width - S.Width), CInt((T.Bounds.Y * AppScale.Height) + (((T.Bounds.Height * AppScale.Height) - S.Height) / 2))))
                    Else
                        ' Centred horizontally, but Math.Max keeps text wider than its box
                        ' starting at the left edge. Example: box 100 wide, text 140 wide gives
                        ' offset 0 instead of -20. Vertical centring has no such clamp.
                        G.DrawString(T.Text, TextFont, T.FontBrush, New Point(CInt((T.Bounds.X * AppScale.Width) + Math.Max(0, ((T.Bounds.Width * AppScale.Width) - S.Width) / 2)), CInt((T.Bounds.Y * AppScale.Height) + (((T.Bounds.Height * AppScale.Height) - S.Height) / 2))))
                    End If
                End Using
            End If
        Next
        G.Dispose()
        TextAdded = True
    End Sub
    ''' <summary>
    ''' While True, Bitmap returns TextedBmp, so a repaint during a pop shows the current pop frame.
    ''' </summary>
    Dim Popping As Boolean = False
    Dim PopWordFont As New Font("Calibri", 60 * AppScale.Height)
    Dim PopWordBrush As New SolidBrush(Color.FromArgb(32, 0, 64))
    ''' <summary>
    ''' Shows each entry of Objects named by PopObjects in turn, cycling through PopPositions with
    ''' Counter Mod its length. It blocks the caller but keeps the form responsive with DoEvents.
    ''' PopPositions needs at least one element, because element 0 seeds PrevPoint. ClickedKey is
    ''' cleared first so that an earlier Escape does not end the run.
    ''' </summary>
    Public Sub ShowObjectPop(ByVal PopObjects As Integer(), ByVal PopPositions As Point(), ByVal PopInterval As Long)
        Popping = True
        AppForm.ClickedKey = Keys.None
        Dim StartTime As Date = Now
        If TextedBmp IsNot Nothing Then TextedBmp.Dispose()
        TextedBmp = DirectCast(GuiBitmap.Clone, Bitmap)
        Dim PrevPoint As Point = PopPositions(0)
        For Counter As Integer = 0 To PopObjects.Length - 1
            ' Each frame starts again from the clean base, so only the current object is visible.
            TextedBmp.Dispose()
            TextedBmp = DirectCast(GuiBitmap.Clone, Bitmap)
            G = Graphics.FromImage(TextedBmp)
            G.DrawImage(Objects(PopObjects(Counter)), New Point(PopPositions(Counter Mod PopPositions.Length).X, PopPositions(Counter Mod PopPositions.Length).Y))
            G.Dispose()
            ' Erases the previous object's area. Both invalidated rectangles use the size of
            ' Objects(0) for every object.
            AppForm.Invalidate(New Rectangle(PrevPoint.X, PrevPoint.Y, Objects(0).Width, Objects(0).Height))
            ' Sound names cycle through 00 to 19. Example: Counter 23 gives "excercisepop03".
            AppForm.PaintSound = "excercisepop" & (Counter Mod 20).ToString("00")
            AppForm.Invalidate(New Rectangle(PopPositions(Counter Mod PopPositions.Length).X, PopPositions(Counter Mod PopPositions.Length).Y _
            , Objects(0).Width, Objects(0).Height))
            StartTime = Now
            ' Waits one interval while processing messages, so the paint, the sound and the key
            ' handling in AppForm run. Escape ends the wait at once.
            Do Until (Now - StartTime).TotalMilliseconds >= PopInterval Or AppForm.ClickedKey = Keys.Escape
                Application.DoEvents()
            Loop
            If AppForm.ClickedKey = Keys.Escape Then Exit For
            ' Remembers where this object was drawn so the next frame can invalidate it.
            PrevPoint = PopPositions(Counter Mod PopPositions.Length)
        Next
        Popping = False
    End Sub
    ''' <summary>
    ''' Shows words one after another in a horizontal band of the panel. SubStage "5" builds the
    ''' words up into one line, and every other value shows each word alone, centred.
    ''' </summary>
    Public Sub ShowWordPop(ByVal PopWords As String(), ByVal SubStage As String, ByVal Scrambling As Graphic.TextScramble, ByVal PopInterval As Long)
        'special popping for exlp: spell fluent/swift as subsequent words
        Popping = True
        Dim PopStr As String = ""
        AppForm.ClickedKey = Keys.None
        Dim StartTime As Date = Now
        If TextedBmp IsNot Nothing Then TextedBmp.Dispose()
        TextedBmp = DirectCast(GuiBitmap.Clone, Bitmap)
        For Counter As Integer = 0 To PopWords.Length - 1
            TextedBmp.Dispose()
            TextedBmp = DirectCast(GuiBitmap.Clone, Bitmap)
            G = Graphics.FromImage(TextedBmp)
            If SubStage = "5" Then
                'for spell fluent only
                S = G.MeasureString(Trim(PopStr & " " & Graphic.TextScrambler(PopWords(Counter), Scrambling)), PopWordFont)
                If S.Width > AppBounds.Width Then PopStr = ""
                PopStr = Trim(PopStr & " " & Graphic.TextScrambler(PopWords(Counter), Scrambling))
                ' The accumulated line is drawn flush left and centred vertically within the
                ' scaled panel bounds.
                G.DrawString(PopStr, PopWordFont, PopWordBrush, New Point(0, CInt((Bounds.Height - S.Height) / 2)))
            Else
                'for the rest of the excercises
                PopStr = Graphic.TextScrambler(PopWords(Counter), Scrambling)
                S = G.MeasureString(PopStr, PopWordFont)
                G.DrawString(PopStr, PopWordFont, PopWordBrush, New Point(CInt((Bounds.Width - S.Width) / 2), CInt((Bounds.Height - S.Height) / 2)))
            End If
            G.Dispose()
            AppForm.PaintSound = "excercisepop" & (Counter Mod 20).ToString("00")
            ' Only a fixed band is repainted: 495 to 585 on a 1920-wide design, scaled. Text drawn
            ' outside it does not appear until something else repaints that area.
            AppForm.Invalidate(New Rectangle(0, CInt(495 * AppScale.Height), CInt(1920 * AppScale.Width), CInt(90 * AppScale.Height)))
            StartTime = Now
            Do Until (Now - StartTime).TotalMilliseconds >= PopInterval Or AppForm.ClickedKey = Keys.Escape
                Application.DoEvents()
            Loop
            If AppForm.ClickedKey = Keys.Escape Then Exit For
        Next
        Popping = False
    End Sub

    Dim AdditionalTexts As New Collections.ObjectModel.Collection(Of AdditionalTextStructure)
    Dim AdditionalBitmaps As New Collections.ObjectModel.Collection(Of AdditionalBitmapStructure)
    ''' <summary>
    ''' Disposes every stored overlay bitmap before clearing the list. With TextAdded False, Bitmap
    ''' falls back to GuiBitmap.
    ''' </summary>
    Public Sub ClearAdditions()
        AdditionalTexts.Clear()
        For Counter As Integer = 0 To AdditionalBitmaps.Count - 1
            AdditionalBitmaps(Counter).Image.Dispose()
        Next
        AdditionalBitmaps.Clear()
        TextAdded = False
        If TextedBmp IsNot Nothing Then TextedBmp.Dispose()
    End Sub
    'This is the first sub Gui Bitmap Creator "GBC"
    Public Sub New(ByVal inImage As String, ByVal TargetBounds As Rectangle, ByVal SourceBounds As Rectangle, ByVal PathData As Rectangle(), ByVal PathType As String(), ByVal ExplanationString As String, ByVal Caption As String, ByVal CaptionBounds As Rectangle)
        ' Target bounds are converted to screen pixels once; Bounds returns these scaled values.
        GuiBounds = New Rectangle(CInt(TargetBounds.X * AppScale.Width), CInt(TargetBounds.Y * AppScale.Height), CInt(TargetBounds.Width * AppScale.Width), CInt(TargetBounds.Height * AppScale.Height))
        Dim RegionPath As Drawing2D.GraphicsPath

        RaiseEvent GuiProgressChanged(Nothing, Nothing)
        GuiBitmap = New Bitmap(GuiBounds.Width, GuiBounds.Height, Imaging.PixelFormat.Format32bppArgb)
        RaiseEvent GuiProgressChanged(Nothing, Nothing)
        G = Graphics.FromImage(GuiBitmap)
        RaiseEvent GuiProgressChanged(Nothing, Nothing)
        ' Loads res\inImage.zsg and stretches its SourceBounds area over the whole panel bitmap.
        G.DrawImage(Image.FromFile(GdiPath(AppRoot & "res\" & inImage & ".zsg")), New Rectangle(0, 0, GuiBounds.Width, GuiBounds.Height), SourceBounds, GraphicsUnit.Pixel)
        'Draw the caption
        RaiseEvent GuiProgressChanged(Nothing, Nothing)
        S = G.MeasureString(Caption, CaptionFont)
        RaiseEvent GuiProgressChanged(Nothing, Nothing)
        ' Centres the caption in the scaled CaptionBounds. Example: bounds X 0, Width 400, scale
        ' 1, caption 100 wide gives x = 150.
        G.DrawString(Caption, CaptionFont, CaptionBrush, New Point(CInt(CaptionBounds.X * AppScale.Width + (CaptionBounds.Width * AppScale.Width - S.Width) / 2), CInt(CaptionBounds.Y * AppScale.Height + (CaptionBounds.Height * AppScale.Height - S.Height) / 2)))
        RaiseEvent GuiProgressChanged(Nothing, Nothing)
        G.Dispose()
        RaiseEvent GuiProgressChanged(Nothing, Nothing)
        RegionPath = Nothing
        RaiseEvent GuiProgressChanged(Nothing, Nothing)
        ' PathData and PathType are read in parallel, so PathType needs at least as many entries.
        ' "r" adds a rectangle and "e" an ellipse, each scaled, and any other code is skipped. The
        ' first shape creates GuiRegion and later shapes are unioned into it. If nothing matches,
        ' Region stays Nothing.
        For Counter As Integer = 0 To PathData.Length - 1
            RaiseEvent GuiProgressChanged(Nothing, Nothing)
            Select Case PathType(Counter)
                Case "r"
                    RaiseEvent GuiProgressChanged(Nothing, Nothing)
                    RegionPath = New Drawing2D.GraphicsPath
                    RaiseEvent GuiProgressChanged(Nothing, Nothing)
                    RegionPath.AddRectangle(New Rectangle(CInt(PathData(Counter).X * AppScale.Width), CInt(PathData(Counter).Y * AppScale.Height), CInt(PathData(Counter).Width * AppScale.Width), CInt(PathData(Counter).Height * AppScale.Height)))
                    RaiseEvent GuiProgressChanged(Nothing, Nothing)
                    If GuiRegion Is Nothing Then
                        GuiRegion = New Region(RegionPath)
                        RaiseEvent GuiProgressChanged(Nothing, Nothing)
                    Else
                        GuiRegion.Union(RegionPath)
                        RaiseEvent GuiProgressChanged(Nothing, Nothing)
                    End If
                    ' Once a path is turned into or merged into the region it is no longer needed,
                    ' so it is disposed before the next shape.
                    RegionPath.Dispose()
                    RaiseEvent GuiProgressChanged(Nothing, Nothing)
                Case "e"
                    RegionPath = New Drawing2D.GraphicsPath
                    RaiseEvent GuiProgressChanged(Nothing, Nothing)
                    RegionPath.AddEllipse(New Rectangle(CInt(PathData(Counter).X * AppScale.Width), CInt(PathData(Counter).Y * AppScale.Height), CInt(PathData(Counter).Width * AppScale.Width), CInt(PathData(Counter).Height * AppScale.Height)))
                    RaiseEvent GuiProgressChanged(Nothing, Nothing)
                    If GuiRegion Is Nothing Then
                        GuiRegion = New Region(RegionPath)
                        RaiseEvent GuiProgressChanged(Nothing, Nothing)
                    Else
                        GuiRegion.Union(RegionPath)
                        RaiseEvent GuiProgressChanged(Nothing, Nothing)
                    End If
                    RegionPath.Dispose()
                    RaiseEvent GuiProgressChanged(Nothing, Nothing)
            End Select
        Next
        GuiExplanation = ExplanationString
        RaiseEvent GuiProgressChanged(Nothing, Nothing)
    End Sub
    'This is the semi transparent GBC, for popping
    Public Sub New(ByVal TargetBounds As Rectangle, ByVal PathData As Rectangle(), ByVal PathType As String())
        ' Builds a panel with no image, caption or explanation; it has only bounds and a region.
        ' Explanation stays the empty initial string.
        GuiBounds = New Rectangle(CInt(TargetBounds.X * AppScale.Width), CInt(TargetBounds.Y * AppScale.Height), CInt(TargetBounds.Width * AppScale.Width), CInt(TargetBounds.Height * AppScale.Height))
        Dim RegionPath As Drawing2D.GraphicsPath
        RaiseEvent GuiProgressChanged(Nothing, Nothing)
        GuiBitmap = New Bitmap(GuiBounds.Width, GuiBounds.Height, Imaging.PixelFormat.Format32bppArgb)
        RaiseEvent GuiProgressChanged(Nothing, Nothing)
        G = Graphics.FromImage(GuiBitmap)
        RaiseEvent GuiProgressChanged(Nothing, Nothing)
        ' A fully transparent brush with the default blend mode changes no pixels, so the new
        ' bitmap stays transparent.
        G.FillRectangle(New SolidBrush(Color.FromArgb(0, 0, 0, 0)), 0, 0, GuiBounds.Width, GuiBounds.Height)
        RaiseEvent GuiProgressChanged(Nothing, Nothing)
        G.Dispose()
        RaiseEvent GuiProgressChanged(Nothing, Nothing)
        RegionPath = Nothing
        RaiseEvent GuiProgressChanged(Nothing, Nothing)
        ' Same shape rules as the first constructor: parallel arrays, "r" or "e" only, and the
        ' first shape creates the region.
        For Counter As Integer = 0 To PathData.Length - 1
            RaiseEvent GuiProgressChanged(Nothing, Nothing)
            Select Case PathType(Counter)
                Case "r"
                    RaiseEvent GuiProgressChanged(Nothing, Nothing)
                    RegionPath = New Drawing2D.GraphicsPath
                    RaiseEvent GuiProgressChanged(Nothing, Nothing)
                    RegionPath.AddRectangle(New Rectangle(CInt(PathData(Counter).X * AppScale.Width), CInt(PathData(Counter).Y * AppScale.Height), CInt(PathData(Counter).Width * AppScale.Width), CInt(PathData(Counter).Height * AppScale.Height)))
                    RaiseEvent GuiProgressChanged(Nothing, Nothing)
                    If GuiRegion Is Nothing Then
                        GuiRegion = New Region(RegionPath)
                        RaiseEvent GuiProgressChanged(Nothing, Nothing)
                    Else
                        GuiRegion.Union(RegionPath)
                        RaiseEvent GuiProgressChanged(Nothing, Nothing)
                    End If
                    RegionPath.Dispose()
                    RaiseEvent GuiProgressChanged(Nothing, Nothing)
                Case "e"
                    RaiseEvent GuiProgressChanged(Nothing, Nothing)
                    RegionPath = New Drawing2D.GraphicsPath
                    RaiseEvent GuiProgressChanged(Nothing, Nothing)
                    RegionPath.AddEllipse(New Rectangle(CInt(PathData(Counter).X * AppScale.Width), CInt(PathData(Counter).Y * AppScale.Height), CInt(PathData(Counter).Width * AppScale.Width), CInt(PathData(Counter).Height * AppScale.Height)))
                    RaiseEvent GuiProgressChanged(Nothing, Nothing)
                    If GuiRegion Is Nothing Then
                        GuiRegion = New Region(RegionPath)
                        RaiseEvent GuiProgressChanged(Nothing, Nothing)
                    Else
                        GuiRegion.Union(RegionPath)
                        RaiseEvent GuiProgressChanged(Nothing, Nothing)
                    End If
                    RegionPath.Dispose()
                    RaiseEvent GuiProgressChanged(Nothing, Nothing)
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Composes a message box into a separate bitmap: a copy of GuiBitmap with a centred caption
    ''' and a message laid out by Graphic.RenderText in the scaled MessageBounds. Because it copies
    ''' GuiBitmap, overlays from DrawTexts are not included. It always returns True.
    ''' </summary>
    Public Function BuildMsgBox(ByVal Caption As String, ByVal Message As String, ByVal CaptionBounds As Rectangle, ByVal MessageBounds As Rectangle) As Boolean
        If GuiDialogBitmap IsNot Nothing Then GuiDialogBitmap.Dispose()
        GuiDialogBitmap = New Bitmap(GuiBitmap.Width, GuiBitmap.Height, Imaging.PixelFormat.Format32bppArgb)
        G = Graphics.FromImage(GuiDialogBitmap)
        G.DrawImage(GuiBitmap, New Point(0, 0))
        'Draw the caption
        S = G.MeasureString(Caption, GuiMsgCaptionFont)
        G.DrawString(Caption, GuiMsgCaptionFont, GuiMsgCaptionBrush, New Point(CInt(CaptionBounds.X * AppScale.Width + (CaptionBounds.Width * AppScale.Width - S.Width) / 2), CInt(CaptionBounds.Y * AppScale.Height + (CaptionBounds.Height * AppScale.Height - S.Height) / 2)))
        G.DrawImage(Graphic.RenderText(Message, MessageBounds.Width * AppScale.Width, MessageBounds.Height * AppScale.Height, "Calibri", GuiMsgBrush), New Point(CInt(MessageBounds.X * AppScale.Width), CInt(MessageBounds.Y * AppScale.Height)))
        G.Dispose()
        ' From here on Bitmap returns the dialog image ahead of any overlay or pop frame.
        IsGuiDialog = True
        Return True
    End Function
    ReadOnly Property Explanation() As String
        Get
            Return GuiExplanation
        End Get
    End Property
    Property Visible() As Boolean
        Get
            Return GuiVisible
        End Get
        Set(ByVal value As Boolean)
            GuiVisible = value
        End Set
    End Property
    Property Enabled() As Boolean
        Get
            Return GuiEnabled
        End Get
        Set(ByVal value As Boolean)
            GuiEnabled = value
        End Set
    End Property
    ''' <summary>
    ''' Priority order: message box first, then the overlay image, then the pop frame, then the
    ''' plain base bitmap.
    ''' </summary>
    ReadOnly Property Bitmap() As Bitmap
        Get
            'Return either a GuiBitmap or a dialog Bitmap or a Texted Bmp
            If IsGuiDialog Then Return GuiDialogBitmap
            If TextAdded Then Return TextedBmp
            If Popping Then Return TextedBmp
            Return GuiBitmap
        End Get
    End Property
    ReadOnly Property Bounds() As Rectangle
        Get
            Return GuiBounds
        End Get
    End Property
    ReadOnly Property Region() As Region
        Get
            Return GuiRegion
        End Get
    End Property
    ''' <summary>
    ''' Setting True records the panel's Enabled value and every control's Enabled and Visible
    ''' states, then disables and hides the controls. Buttons are disabled but not hidden, and the
    ''' panel's own Enabled is left unchanged. Setting False puts back the recorded values, so True
    ''' must come before False.
    ''' </summary>
    Property OnHang() As Boolean
        Get
            Return IsOnHang
        End Get
        Set(ByVal value As Boolean)
            IsOnHang = value
            If IsOnHang Then
                PrevEnabled = Enabled
                ReDim PrevCtlEnabled(0 To GuiControls.Count - 1)
                ReDim PrevBtnEnabled(0 To GuiButtons.Count - 1)
                ReDim PrevCtlVisible(0 To GuiControls.Count - 1)
                ' Positions come from IndexOf, so each saved state lines up with the control's
                ' position in GuiControls.
                For Each C In GuiControls
                    PrevCtlEnabled(GuiControls.IndexOf(C)) = C.Enabled
                    PrevCtlVisible(GuiControls.IndexOf(C)) = C.Visible
                    C.Enabled = False
                    C.Visible = False
                Next
                For Each C In GuiButtons
                    PrevBtnEnabled(GuiButtons.IndexOf(C)) = C.Enabled
                    C.Enabled = False
                Next
            Else
                ' Restores the Enabled value saved when the hang began, so any change made during
                ' the hang is overwritten.
                Enabled = PrevEnabled
                For Each C In GuiControls
                    C.Enabled = PrevCtlEnabled(GuiControls.IndexOf(C))
                    C.Visible = PrevCtlVisible(GuiControls.IndexOf(C))
                Next
                For Each C In GuiButtons
                    C.Enabled = PrevBtnEnabled(GuiButtons.IndexOf(C))
                Next
            End If
        End Set
    End Property
    ''' <summary>
    ''' Scratch fields shared by AddText and AddBitmap. Each call assigns a new structure before
    ''' adding it to its collection.
    ''' </summary>
    Dim T As AdditionalTextStructure
    Dim B As AdditionalBitmapStructure
End Class
