' Builds and caches the scaled pictures and the hit shape for one drawn button on a form. It comes
' in four kinds: a sprite cut from a frame bitmap; an ordinary or check button cut from a strip
' file or from a bitmap passed in; and a stage button with one picture per StageSituations value.
' Each constructor multiplies the given layout sizes by AppScale and draws every state picture
' once. It then builds the hit shape, either as a single GraphicsPath or as a union Region, and
' raises the shared ButtonProgrssChanged event after nearly every step. The image properties
' choose among the cached bitmaps by check, sprite, stage, added-text, enabled and hovered state.
' Sprites need their calls in order: construct, then DrawSprite to compose the face, then
' MoveSprite to place it and build its hit shape, and only after that Flip or Intersects.
Imports System.Collections.ObjectModel

''' <summary>
''' The class has no Inherits clause, so it is a plain object and not a control. It paints nothing
''' itself; it only holds bitmaps, bounds and shapes, and asks AppForm to invalidate when a sprite
''' moves or flips.
''' </summary>
Public Class ZsButton
    'Boolean Variables
    Private IsVisible As Boolean = False
    Private IsEnabled As Boolean = False
    Private IsHovered As Boolean = False
    ''' <summary>
    ''' The checked state only picks a picture when IsCheckButton is True. It is changed through the
    ''' Checked property, or silently through Check when a button bound to this one becomes checked.
    ''' </summary>
    Private IsChecked As Boolean = False
    ''' <summary>
    ''' The sprite constructor is the only code that sets this flag. Once it is set, all three image
    ''' properties return Spritefinished, whatever the enabled or hovered state is.
    ''' </summary>
    Private IsSprite As Boolean = False
    ''' <summary>
    ''' When True, the sprite frame is read as three equal columns: unflagged back, flagged back and
    ''' face. Spritefinished then shows a back until the sprite is flipped.
    ''' </summary>
    Private HasCardBack As Boolean = False
    ''' <summary>
    ''' These two flags decide which picture DrawSprite copies into Spritefinished. Changing them
    ''' through IsFlipped or IsFlagged redraws nothing until DrawSprite runs again.
    ''' </summary>
    Private OutFlipped As Boolean = False
    Private OutFlagged As Boolean = False
    'Rectangle Arrays for Sprites
    Private SpritePathData() As Rectangle
    Private SpritePathType() As String
    'Bitmaps for sprites
    Private SpriteRaw As Bitmap
    ''' <summary>
    ''' The flagged and unflagged backs are built only on the card-back path of the sprite
    ''' constructor. For other sprites they stay Nothing.
    ''' </summary>
    Public SpriteFlagged As Bitmap
    Public SpriteUnFlagged As Bitmap
    ''' <summary>
    ''' The face as DrawSprite last composed it, with text and object drawn on. Each DrawSprite
    ''' disposes the previous one and replaces it.
    ''' </summary>
    Public SpriteFlipped As Bitmap
    ''' <summary>
    ''' The picture the image properties return for a sprite, and the one Flip animates. DrawSprite
    ''' and every Flip frame dispose it and replace it, so a reference kept across those calls
    ''' points to a disposed bitmap.
    ''' </summary>
    Public Spritefinished As Bitmap
    'Button Variables
    Private IsCheckButton As Boolean = False
    Private ZsExplanation As String = ""
    ''' <summary>
    ''' Buttons that receive Check(False) whenever this one is set to checked. The list is one-way:
    ''' two buttons exclude each other only if each one lists the other.
    ''' </summary>
    Public BoundButtons As New Collection(Of ZsButton)
    ''' <summary>
    ''' The button's rectangle on the form in scaled pixels. Constructors first use it at (0,0) as
    ''' the drawing target and only afterwards move it to the scaled TBounds position. For a sprite
    ''' it stays empty until MoveSprite.
    ''' </summary>
    Private ButtonBounds As Rectangle
    ''' <summary>
    ''' At most one of these two holds the hit shape. A single PathData entry builds ButtonPath, and
    ''' several entries build ButtonRegion as a union. With zero entries neither is built.
    ''' </summary>
    Private ButtonRegion As Region
    Private ButtonPath As Drawing2D.GraphicsPath
    Private ZsName As String = ""
    'Stage Variables
    Private ButtonIsStageCenter As Boolean = False
    Private ButtonIsStage As Boolean = False
    Private ButtonStageID As String = ""
    ''' <summary>
    ''' The numeric value of this status is used directly as the index into StageBitmaps and
    ''' StageBitmapsHovered.
    ''' </summary>
    Private UserStageStatus As StageSituations = StageSituations.Undone
    Private ButtonTextValue As String
    ''' <summary>
    ''' The event is Shared, so one handler hears raises from every instance. It is raised with no
    ''' sender and no arguments after nearly each construction step, so a handler gets only a count
    ''' of ticks.
    ''' </summary>
    Public Shared Event ButtonProgrssChanged As ButtonProgrssChangedEventHandler
    Delegate Sub ButtonProgrssChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' The values run from 0 to 7 in declaration order: Undone is 0, Completed is 1, and Star0 to
    ''' Star5 are 2 to 7. Both stage bitmap arrays have exactly eight slots to match.
    ''' </summary>
    Public Enum StageSituations
        Undone
        Completed
        Star0
        Star1
        Star2
        Star3
        Star4
        Star5
    End Enum
    'Bitmaps
    Private BmpDisabled, BmpEnabled, BmpHovered As Bitmap
    Private BmpDisabledChecked, BmpDisabledUnchecked As Bitmap
    Private BmpEnabledChecked, BmpEnabledUnchecked As Bitmap
    Private BmpHoveredChecked, BmpHoveredUnchecked As Bitmap
    'Additional Texts
    Private DefaultCaptionBrush As New SolidBrush(Color.FromArgb(255, 255, 255))
    ''' <summary>
    ''' Eight slots indexed by StageSituations. A stage centre fills only slots 0 and 1; other stage
    ''' buttons fill every slot except 1.
    ''' </summary>
    Private StageBitmaps(7) As Bitmap
    Private StageBitmapsHovered(7) As Bitmap
    ''' <summary>
    ''' One extra text line for AddText. Its Bounds are unscaled and relative to the button picture,
    ''' and ToRender chooses Graphic.RenderText over a plain DrawString.
    ''' </summary>
    Private Structure AdditionalTextStructure
        Dim Bounds As Rectangle
        Dim Text As String
        Dim FontFamily As String
        Dim FontBrush As SolidBrush
        Dim ToRender As Boolean
        Dim DrawLines As Boolean
        Dim Scrambling As Graphic.TextScramble
        Dim FontSize As Single
        Dim RightAlign As Boolean
    End Structure
    ''' <summary>
    ''' A scratch value that AddText reuses for every entry. Because this is a structure, Add stores
    ''' a copy, so reusing the field does not change entries already in the list.
    ''' </summary>
    Private T As AdditionalTextStructure
    ''' <summary>
    ''' Texts are drawn in the order they were added, so a later text paints over an earlier one
    ''' where they overlap.
    ''' </summary>
    Private AdditionalTexts As New Collection(Of AdditionalTextStructure)
    ''' <summary>
    ''' Copies of the three base pictures with every added text drawn on. They are only returned
    ''' while TextAdded is True.
    ''' </summary>
    Private TextedDisabled, TextedEnabled, TextedHovered As Bitmap
    Private TextAdded As Boolean = False
    'Draw Sprite Variables
    Private DSspText As String = ""
    Private DSspFontFamily As String = ""
    Private DSspFontSize As Single = 12.0!
    Private DSspBrush As SolidBrush = Nothing
    Private DSspObjectID As Long = -1
    Private DSspObjectSize As New Size
    Private DSspName As String = ""
    'FloatingDirections
    Private OutFloatingDirection As New Point(0, 0)
#Region "Check Button Routines"
    ''' <summary>
    ''' Sets the flag without walking BoundButtons. Unchecking a partner therefore cannot cascade
    ''' back to this button or through its group.
    ''' </summary>
    Private Sub Check(ByVal value As Boolean)
        IsChecked = value
    End Sub
#End Region
#Region "Constructors"
    '===========Imageless Button for sprites========
    Public Sub New(ByVal SpriteName As String, ByVal Frame As Bitmap, ByVal FrameSize As Size, ByVal SourceBounds As Rectangle, ByVal PathData() As Rectangle, ByVal PathType() As String, Optional ByVal SpriteHasCardBack As Boolean = False)
        IsSprite = True
        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
        HasCardBack = SpriteHasCardBack
        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
        OutFlipped = False
        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
        OutFlagged = False
        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
        ZsName = SpriteName
        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
        If HasCardBack = True Then 'Draw the button the old way if they have card back
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            ' The first column of Frame becomes the unflagged back.
            SpriteUnFlagged = New Bitmap(FrameSize.Width * AppScale.Width, FrameSize.Height * AppScale.Height, Drawing.Imaging.PixelFormat.Format32bppArgb)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G = Graphics.FromImage(SpriteUnFlagged)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            With G
                ' The source rectangle starts at x = 0 of Frame and takes only SourceBounds' width
                ' and height. The width divided by 3 is rounded to an Integer: a width of 300
                ' gives three 100-pixel columns, and a width of 100 gives 33.
                .DrawImage(Frame, New Rectangle(0, 0, FrameSize.Width * AppScale.Width, FrameSize.Height * AppScale.Height), New Rectangle(0, 0, SourceBounds.Width / 3, SourceBounds.Height), GraphicsUnit.Pixel)
            End With
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G.Dispose()
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            ' The second column, starting at one third of the width, becomes the flagged back.
            SpriteFlagged = New Bitmap(FrameSize.Width * AppScale.Width, FrameSize.Height * AppScale.Height, Drawing.Imaging.PixelFormat.Format32bppArgb)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G = Graphics.FromImage(SpriteFlagged)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            With G
                .DrawImage(Frame, New Rectangle(0, 0, FrameSize.Width * AppScale.Width, FrameSize.Height * AppScale.Height), New Rectangle(SourceBounds.Width / 3, 0, SourceBounds.Width / 3, SourceBounds.Height), GraphicsUnit.Pixel)
            End With
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G.Dispose()
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            SpriteRaw = New Bitmap(FrameSize.Width * AppScale.Width, FrameSize.Height * AppScale.Height, Drawing.Imaging.PixelFormat.Format32bppArgb)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G = Graphics.FromImage(SpriteRaw)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            With G
                ' The third column, starting at two thirds of the width (200 for a width of 300),
                ' becomes the face that DrawSprite composes on.
                .DrawImage(Frame, New Rectangle(0, 0, FrameSize.Width * AppScale.Width, FrameSize.Height * AppScale.Height), New Rectangle(SourceBounds.Width / 3 * 2, 0, SourceBounds.Width / 3, SourceBounds.Height), GraphicsUnit.Pixel)
            End With
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G.Dispose()
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
        Else 'The new way of doing things...
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            ' Without a card back, the face is SourceBounds itself, including its X and Y, taken
            ' from Frame.
            SpriteRaw = New Bitmap(FrameSize.Width * AppScale.Width, FrameSize.Height * AppScale.Height, Drawing.Imaging.PixelFormat.Format32bppArgb)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G = Graphics.FromImage(SpriteRaw)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G.DrawImage(Frame, New Rectangle(0, 0, FrameSize.Width * AppScale.Width, FrameSize.Height * AppScale.Height), SourceBounds, GraphicsUnit.Pixel)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G.Dispose()
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
        End If
        ' Arrays are references, so this keeps the caller's arrays. Later changes the caller makes
        ' to them reshape the hit area on the next MoveSprite.
        SpritePathData = PathData
        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
        SpritePathType = PathType
        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
    End Sub
    '==========The Ordinary Button==================
    Public Sub New(ByVal BtnName As String, ByVal FileName As String, ByVal ThisIsCheckBtn As Boolean, ByVal TBounds As Rectangle, ByVal SBounds As Rectangle, ByVal PathData() As Rectangle, ByVal PathType() As String, ByVal ExplanationString As String, Optional ByVal Caption As String = "", Optional ByVal CaptionBounds As Rectangle = Nothing, Optional ByVal CaptionFontFamily As String = "Impact", Optional ByVal CaptionSize As Single = 18.0!, Optional ByVal CaptionBrush As SolidBrush = Nothing)
        ZsName = BtnName
        ' The transparent caption layer, the same size as the finished button. It is stamped onto
        ' every state picture and disposed once all of them are drawn.
        Dim TBmp As Bitmap
        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
        ' A CaptionBounds left at Nothing compares equal to the empty rectangle, so the caption
        ' area falls back to the whole button, in layout units as the drawing below scales them.
        If CaptionBounds = Nothing Then
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            CaptionBounds = New Rectangle(0, 0, TBounds.Width, TBounds.Height)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
        End If
        ' Width and height are multiplied by AppScale and rounded to Integers. For example,
        ' TBounds of 100 by 40 at a scale of 1.5 gives a 150 by 60 bitmap.
        TBmp = New Bitmap(TBounds.Width * AppScale.Width, TBounds.Height * AppScale.Height, Drawing.Imaging.PixelFormat.Format32bppArgb)
        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
        G = Graphics.FromImage(TBmp)
        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
        G.FillRectangle(New SolidBrush(Color.FromArgb(0, 0, 0, 0)), 0, 0, TBmp.Width, TBmp.Height)
        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
        ' With an empty caption the layer stays fully transparent but is still stamped, which
        ' leaves the frames unchanged.
        If Caption <> "" Then
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            If CaptionBrush Is Nothing Then
                CaptionBrush = DefaultCaptionBrush
            End If
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            ' The font size is scaled only by the width factor. The same family and size are
            ' measured and drawn, so the measured size matches the drawn text and the centring
            ' holds.
            S = G.MeasureString(Caption, New Font(CaptionFontFamily, CaptionSize * AppScale.Width))
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            ' Worked example: CaptionBounds (10, 0, 100, 40), a scale of 1.5 and a measured size
            ' of 60 by 20 give x = 15 + (150 - 60) / 2 = 60 and y = 0 + (60 - 20) / 2 = 20.
            G.DrawString(Caption, New Font(CaptionFontFamily, CaptionSize * AppScale.Width), CaptionBrush, New Point(CaptionBounds.X * AppScale.Width + (CaptionBounds.Width * AppScale.Width - S.Width) / 2, CaptionBounds.Y * AppScale.Height + (CaptionBounds.Height * AppScale.Height - S.Height) / 2))
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
        End If
        G.Dispose()
        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
        If ThisIsCheckBtn = True Then 'Wether the button is check button or not
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            IsCheckButton = ThisIsCheckBtn
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            BmpDisabledChecked = New Bitmap(TBounds.Width * AppScale.Width, TBounds.Height * AppScale.Height, Drawing.Imaging.PixelFormat.Format32bppArgb)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            BmpDisabledUnchecked = New Bitmap(TBounds.Width * AppScale.Width, TBounds.Height * AppScale.Height, Drawing.Imaging.PixelFormat.Format32bppArgb)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            BmpEnabledChecked = New Bitmap(TBounds.Width * AppScale.Width, TBounds.Height * AppScale.Height, Drawing.Imaging.PixelFormat.Format32bppArgb)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            BmpEnabledUnchecked = New Bitmap(TBounds.Width * AppScale.Width, TBounds.Height * AppScale.Height, Drawing.Imaging.PixelFormat.Format32bppArgb)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            BmpHoveredChecked = New Bitmap(TBounds.Width * AppScale.Width, TBounds.Height * AppScale.Height, Drawing.Imaging.PixelFormat.Format32bppArgb)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            BmpHoveredUnchecked = New Bitmap(TBounds.Width * AppScale.Width, TBounds.Height * AppScale.Height, Drawing.Imaging.PixelFormat.Format32bppArgb)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            ' The strip holds six equal frames, left to right: disabled-checked,
            ' disabled-unchecked, enabled-checked, enabled-unchecked, hovered-checked,
            ' hovered-unchecked. A 600-pixel strip gives frames at offsets 0, 100, 200, 300, 400
            ' and 500 from SBounds.X.
            Dim SourceBounds As New Rectangle(SBounds.X, SBounds.Y, SBounds.Width / 6, SBounds.Height)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            ' Image.FromFile throws if the file is missing, and then the constructor fails. It
            ' also keeps the file open until the bitmap is disposed after the sixth frame is
            ' copied.
            Dim SourceBitmap As Bitmap = Image.FromFile(GdiPath(AppRoot & "res\" & FileName & ".zbc"))
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            ' Sized to the scaled button but placed at the origin, so each frame fills its whole
            ' bitmap. The real form position is set only after all frames are drawn.
            ButtonBounds = New Rectangle(0, 0, TBounds.Width * AppScale.Width, TBounds.Height * AppScale.Height)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G = Graphics.FromImage(BmpDisabledChecked)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G.DrawImage(SourceBitmap, ButtonBounds, SourceBounds, GraphicsUnit.Pixel)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            ' The caption layer goes on after the frame, so the text sits above the artwork.
            G.DrawImage(TBmp, New Point(0, 0))
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G.Dispose()
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            ' Each step adds the unrounded sixth and then rounds the new X. For a 200-pixel strip
            ' the frame starts are 0, 33, 67, 100, 133 and 167.
            SourceBounds.X += SBounds.Width / 6
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G = Graphics.FromImage(BmpDisabledUnchecked)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G.DrawImage(SourceBitmap, ButtonBounds, SourceBounds, GraphicsUnit.Pixel)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G.DrawImage(TBmp, New Point(0, 0))
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G.Dispose()
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            SourceBounds.X += SBounds.Width / 6
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G = Graphics.FromImage(BmpEnabledChecked)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G.DrawImage(SourceBitmap, ButtonBounds, SourceBounds, GraphicsUnit.Pixel)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G.DrawImage(TBmp, New Point(0, 0))
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G.Dispose()
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            SourceBounds.X += SBounds.Width / 6
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G = Graphics.FromImage(BmpEnabledUnchecked)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G.DrawImage(SourceBitmap, ButtonBounds, SourceBounds, GraphicsUnit.Pixel)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G.DrawImage(TBmp, New Point(0, 0))
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G.Dispose()
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            SourceBounds.X += SBounds.Width / 6
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G = Graphics.FromImage(BmpHoveredChecked)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G.DrawImage(SourceBitmap, ButtonBounds, SourceBounds, GraphicsUnit.Pixel)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G.DrawImage(TBmp, New Point(0, 0))
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G.Dispose()
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            SourceBounds.X += SBounds.Width / 6
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G = Graphics.FromImage(BmpHoveredUnchecked)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G.DrawImage(SourceBitmap, ButtonBounds, SourceBounds, GraphicsUnit.Pixel)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G.DrawImage(TBmp, New Point(0, 0))
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G.Dispose()
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            SourceBitmap.Dispose()
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
        Else 'If this button isn't a check button
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            BmpDisabled = New Bitmap(TBounds.Width * AppScale.Width, TBounds.Height * AppScale.Height, Drawing.Imaging.PixelFormat.Format32bppArgb)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            BmpEnabled = New Bitmap(TBounds.Width * AppScale.Width, TBounds.Height * AppScale.Height, Drawing.Imaging.PixelFormat.Format32bppArgb)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            BmpHovered = New Bitmap(TBounds.Width * AppScale.Width, TBounds.Height * AppScale.Height, Drawing.Imaging.PixelFormat.Format32bppArgb)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            ' A plain button's strip holds three equal frames: disabled, enabled and hovered. A
            ' 300-pixel strip gives frames at 0, 100 and 200 from SBounds.X.
            Dim SourceBounds As New Rectangle(SBounds.X, SBounds.Y, SBounds.Width / 3, SBounds.Height)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            ' Same loading rule as the check strip, but with the .zbt extension. This bitmap is
            ' disposed once the hovered frame is drawn.
            Dim SourceBitmap As Bitmap = Image.FromFile(GdiPath(AppRoot & "res\" & FileName & ".zbt"))
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            ButtonBounds = New Rectangle(0, 0, TBounds.Width * AppScale.Width, TBounds.Height * AppScale.Height)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G = Graphics.FromImage(BmpDisabled)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G.DrawImage(SourceBitmap, ButtonBounds, SourceBounds, GraphicsUnit.Pixel)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G.DrawImage(TBmp, New Point(0, 0))
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G.Dispose()
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            SourceBounds.X += SBounds.Width / 3
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G = Graphics.FromImage(BmpEnabled)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G.DrawImage(SourceBitmap, ButtonBounds, SourceBounds, GraphicsUnit.Pixel)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G.DrawImage(TBmp, New Point(0, 0))
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G.Dispose()
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            SourceBounds.X += SBounds.Width / 3
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G = Graphics.FromImage(BmpHovered)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G.DrawImage(SourceBitmap, ButtonBounds, SourceBounds, GraphicsUnit.Pixel)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G.DrawImage(TBmp, New Point(0, 0))
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G.Dispose()
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            SourceBitmap.Dispose()
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
        End If
        TBmp.Dispose()
        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
        ' The position is set only now, after the frames were drawn with the origin as target.
        ' Example: TBounds at (40, 20) with a scale of 1.5 gives (60, 30).
        ButtonBounds.X = TBounds.X * AppScale.Width
        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
        ButtonBounds.Y = TBounds.Y * AppScale.Height
        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
        'Now set the path and the region
        If PathData.Length = 1 Then
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            ButtonPath = New Drawing2D.GraphicsPath
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            ' Any type other than "r" or "e" leaves the path empty, so nothing hits that button.
            Select Case PathType(0)
                Case "r"
                    RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                    ButtonPath.AddRectangle(New Rectangle(PathData(0).X * AppScale.Width, PathData(0).Y * AppScale.Height, PathData(0).Width * AppScale.Width, PathData(0).Height * AppScale.Height))
                    RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                Case "e"
                    RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                    ButtonPath.AddEllipse(New Rectangle(PathData(0).X * AppScale.Width, PathData(0).Y * AppScale.Height, PathData(0).Width * AppScale.Width, PathData(0).Height * AppScale.Height))
                    RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            End Select
        Else
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            ' Each entry gets its own temporary path. The region keeps its own copy of the shape,
            ' so the path is disposed right after it is merged.
            Dim TPath As Drawing2D.GraphicsPath = Nothing
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            For i = 0 To PathData.Length - 1
                RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                Select Case PathType(i)
                    Case "r"
                        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                        TPath = New Drawing2D.GraphicsPath
                        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                        TPath.AddRectangle(New Rectangle(PathData(i).X * AppScale.Width, PathData(i).Y * AppScale.Height, PathData(i).Width * AppScale.Width, PathData(i).Height * AppScale.Height))
                        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                        ' The first shape creates the region and each later shape is unioned into
                        ' it. A point inside any one of the shapes counts as inside the button.
                        If ButtonRegion Is Nothing Then
                            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                            ButtonRegion = New Region(TPath)
                            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                        Else
                            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                            ButtonRegion.Union(TPath)
                            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                        End If
                        TPath.Dispose()
                        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                    Case "e"
                        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                        TPath = New Drawing2D.GraphicsPath
                        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                        TPath.AddEllipse(New Rectangle(PathData(i).X * AppScale.Width, PathData(i).Y * AppScale.Height, PathData(i).Width * AppScale.Width, PathData(i).Height * AppScale.Height))
                        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                        If ButtonRegion Is Nothing Then
                            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                            ButtonRegion = New Region(TPath)
                            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                        Else
                            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                            ButtonRegion.Union(TPath)
                            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                        End If
                        TPath.Dispose()
                        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                End Select
            Next i
        End If
        ZsExplanation = ExplanationString
        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
    End Sub
    '==========The Ordinary Button with Bmp sent==================
    Public Sub New(ByVal BtnName As String, ByVal Sbmp As Bitmap, ByVal IsCheckBtn As Boolean, ByVal TBounds As Rectangle, ByVal SBounds As Rectangle, ByVal PathData() As Rectangle, ByVal PathType() As String, ByVal ExplanationString As String, Optional ByVal Caption As String = "", Optional ByVal CaptionBounds As Rectangle = Nothing, Optional ByVal CaptionFontFamily As String = "Impact", Optional ByVal CaptionSize As Single = 18.0!, Optional ByVal CaptionBrush As SolidBrush = Nothing)
        ZsName = BtnName
        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
        G.Dispose()
        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
        If IsCheckBtn = True Then
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            BmpDisabledChecked = New Bitmap(TBounds.Width * AppScale.Width, TBounds.Height * AppScale.Height, Drawing.Imaging.PixelFormat.Format32bppArgb)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            BmpDisabledUnchecked = New Bitmap(TBounds.Width * AppScale.Width, TBounds.Height * AppScale.Height, Drawing.Imaging.PixelFormat.Format32bppArgb)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            BmpEnabledChecked = New Bitmap(TBounds.Width * AppScale.Width, TBounds.Height * AppScale.Height, Drawing.Imaging.PixelFormat.Format32bppArgb)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            BmpEnabledUnchecked = New Bitmap(TBounds.Width * AppScale.Width, TBounds.Height * AppScale.Height, Drawing.Imaging.PixelFormat.Format32bppArgb)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            BmpHoveredChecked = New Bitmap(TBounds.Width * AppScale.Width, TBounds.Height * AppScale.Height, Drawing.Imaging.PixelFormat.Format32bppArgb)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            BmpHoveredUnchecked = New Bitmap(TBounds.Width * AppScale.Width, TBounds.Height * AppScale.Height, Drawing.Imaging.PixelFormat.Format32bppArgb)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            ' Same six-frame order and rounding as the file-based check button, read from Sbmp
            ' starting at SBounds.X.
            Dim SourceBounds As New Rectangle(SBounds.X, SBounds.Y, SBounds.Width / 6, SBounds.Height)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            ButtonBounds = New Rectangle(0, 0, TBounds.Width * AppScale.Width, TBounds.Height * AppScale.Height)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G = Graphics.FromImage(BmpDisabledChecked)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G.DrawImage(Sbmp, ButtonBounds, SourceBounds, GraphicsUnit.Pixel)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            ' The caption goes on after the frame on this one bitmap. The same text, font and
            ' bounds are repeated for each of the six frames, so every state shows the same
            ' caption.
            If Caption <> "" Then
                RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                If CaptionBrush Is Nothing Then
                    CaptionBrush = DefaultCaptionBrush
                End If
                RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                S = G.MeasureString(Caption, New Font(CaptionFontFamily, CaptionSize * AppScale.Width))
                RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                ' Same centring formula as the file-based constructor, applied to this frame.
                G.DrawString(Caption, New Font(CaptionFontFamily, CaptionSize * AppScale.Width), CaptionBrush, New Point(CaptionBounds.X * AppScale.Width + (CaptionBounds.Width * AppScale.Width - S.Width) / 2, CaptionBounds.Y * AppScale.Height + (CaptionBounds.Height * AppScale.Height - S.Height) / 2))
                RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            End If
            G.Dispose()
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            ' Steps to the next sixth of the strip, rounding after each addition.
            SourceBounds.X += SBounds.Width / 6
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G = Graphics.FromImage(BmpDisabledUnchecked)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G.DrawImage(Sbmp, ButtonBounds, SourceBounds, GraphicsUnit.Pixel)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            If Caption <> "" Then
                RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                If CaptionBrush Is Nothing Then
                    CaptionBrush = DefaultCaptionBrush
                End If
                RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                S = G.MeasureString(Caption, New Font(CaptionFontFamily, CaptionSize * AppScale.Width))
                RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                G.DrawString(Caption, New Font(CaptionFontFamily, CaptionSize * AppScale.Width), CaptionBrush, New Point(CaptionBounds.X * AppScale.Width + (CaptionBounds.Width * AppScale.Width - S.Width) / 2, CaptionBounds.Y * AppScale.Height + (CaptionBounds.Height * AppScale.Height - S.Height) / 2))
                RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            End If
            G.Dispose()
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            SourceBounds.X += SBounds.Width / 6
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G = Graphics.FromImage(BmpEnabledChecked)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G.DrawImage(Sbmp, ButtonBounds, SourceBounds, GraphicsUnit.Pixel)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            If Caption <> "" Then
                RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                If CaptionBrush Is Nothing Then
                    CaptionBrush = DefaultCaptionBrush
                End If
                RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                S = G.MeasureString(Caption, New Font(CaptionFontFamily, CaptionSize * AppScale.Width))
                RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                G.DrawString(Caption, New Font(CaptionFontFamily, CaptionSize * AppScale.Width), CaptionBrush, New Point(CaptionBounds.X * AppScale.Width + (CaptionBounds.Width * AppScale.Width - S.Width) / 2, CaptionBounds.Y * AppScale.Height + (CaptionBounds.Height * AppScale.Height - S.Height) / 2))
                RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            End If
            G.Dispose()
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            SourceBounds.X += SBounds.Width / 6
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G = Graphics.FromImage(BmpEnabledUnchecked)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G.DrawImage(Sbmp, ButtonBounds, SourceBounds, GraphicsUnit.Pixel)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            If Caption <> "" Then
                RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                If CaptionBrush Is Nothing Then
                    CaptionBrush = DefaultCaptionBrush
                End If
                RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                S = G.MeasureString(Caption, New Font(CaptionFontFamily, CaptionSize * AppScale.Width))
                RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                G.DrawString(Caption, New Font(CaptionFontFamily, CaptionSize * AppScale.Width), CaptionBrush, New Point(CaptionBounds.X * AppScale.Width + (CaptionBounds.Width * AppScale.Width - S.Width) / 2, CaptionBounds.Y * AppScale.Height + (CaptionBounds.Height * AppScale.Height - S.Height) / 2))
                RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            End If
            G.Dispose()
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            SourceBounds.X += SBounds.Width / 6
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G = Graphics.FromImage(BmpHoveredChecked)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G.DrawImage(Sbmp, ButtonBounds, SourceBounds, GraphicsUnit.Pixel)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            If Caption <> "" Then
                RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                If CaptionBrush Is Nothing Then
                    CaptionBrush = DefaultCaptionBrush
                End If
                RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                S = G.MeasureString(Caption, New Font(CaptionFontFamily, CaptionSize * AppScale.Width))
                RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                G.DrawString(Caption, New Font(CaptionFontFamily, CaptionSize * AppScale.Width), CaptionBrush, New Point(CaptionBounds.X * AppScale.Width + (CaptionBounds.Width * AppScale.Width - S.Width) / 2, CaptionBounds.Y * AppScale.Height + (CaptionBounds.Height * AppScale.Height - S.Height) / 2))
                RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            End If
            G.Dispose()
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            SourceBounds.X += SBounds.Width / 6
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G = Graphics.FromImage(BmpHoveredUnchecked)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G.DrawImage(Sbmp, ButtonBounds, SourceBounds, GraphicsUnit.Pixel)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            If Caption <> "" Then
                RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                If CaptionBrush Is Nothing Then
                    CaptionBrush = DefaultCaptionBrush
                End If
                RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                S = G.MeasureString(Caption, New Font(CaptionFontFamily, CaptionSize * AppScale.Width))
                RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                G.DrawString(Caption, New Font(CaptionFontFamily, CaptionSize * AppScale.Width), CaptionBrush, New Point(CaptionBounds.X * AppScale.Width + (CaptionBounds.Width * AppScale.Width - S.Width) / 2, CaptionBounds.Y * AppScale.Height + (CaptionBounds.Height * AppScale.Height - S.Height) / 2))
                RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            End If
            G.Dispose()
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
        Else 'If this button isn't a check button
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            BmpDisabled = New Bitmap(TBounds.Width * AppScale.Width, TBounds.Height * AppScale.Height, Drawing.Imaging.PixelFormat.Format32bppArgb)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            BmpEnabled = New Bitmap(TBounds.Width * AppScale.Width, TBounds.Height * AppScale.Height, Drawing.Imaging.PixelFormat.Format32bppArgb)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            BmpHovered = New Bitmap(TBounds.Width * AppScale.Width, TBounds.Height * AppScale.Height, Drawing.Imaging.PixelFormat.Format32bppArgb)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            ' Three frames in disabled, enabled and hovered order, each one third of SBounds'
            ' width.
            Dim SourceBounds As New Rectangle(SBounds.X, SBounds.Y, SBounds.Width / 3, SBounds.Height)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            ButtonBounds = New Rectangle(0, 0, TBounds.Width * AppScale.Width, TBounds.Height * AppScale.Height)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G = Graphics.FromImage(BmpDisabled)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G.DrawImage(Sbmp, ButtonBounds, SourceBounds, GraphicsUnit.Pixel)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            If Caption <> "" Then
                RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                If CaptionBrush Is Nothing Then
                    CaptionBrush = DefaultCaptionBrush
                End If
                RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                S = G.MeasureString(Caption, New Font(CaptionFontFamily, CaptionSize * AppScale.Width))
                RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                G.DrawString(Caption, New Font(CaptionFontFamily, CaptionSize * AppScale.Width), CaptionBrush, New Point(CaptionBounds.X * AppScale.Width + (CaptionBounds.Width * AppScale.Width - S.Width) / 2, CaptionBounds.Y * AppScale.Height + (CaptionBounds.Height * AppScale.Height - S.Height) / 2))
                RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            End If
            G.Dispose()
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            ' Steps to the next third of the strip.
            SourceBounds.X += SBounds.Width / 3
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G = Graphics.FromImage(BmpEnabled)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G.DrawImage(Sbmp, ButtonBounds, SourceBounds, GraphicsUnit.Pixel)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            If Caption <> "" Then
                RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                If CaptionBrush Is Nothing Then
                    CaptionBrush = DefaultCaptionBrush
                End If
                RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                S = G.MeasureString(Caption, New Font(CaptionFontFamily, CaptionSize * AppScale.Width))
                RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                G.DrawString(Caption, New Font(CaptionFontFamily, CaptionSize * AppScale.Width), CaptionBrush, New Point(CaptionBounds.X * AppScale.Width + (CaptionBounds.Width * AppScale.Width - S.Width) / 2, CaptionBounds.Y * AppScale.Height + (CaptionBounds.Height * AppScale.Height - S.Height) / 2))
                RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            End If
            G.Dispose()
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            SourceBounds.X += SBounds.Width / 3
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G = Graphics.FromImage(BmpHovered)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G.DrawImage(Sbmp, ButtonBounds, SourceBounds, GraphicsUnit.Pixel)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            If Caption <> "" Then
                RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                If CaptionBrush Is Nothing Then
                    CaptionBrush = DefaultCaptionBrush
                End If
                RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                S = G.MeasureString(Caption, New Font(CaptionFontFamily, CaptionSize * AppScale.Width))
                RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                G.DrawString(Caption, New Font(CaptionFontFamily, CaptionSize * AppScale.Width), CaptionBrush, New Point(CaptionBounds.X * AppScale.Width + (CaptionBounds.Width * AppScale.Width - S.Width) / 2, CaptionBounds.Y * AppScale.Height + (CaptionBounds.Height * AppScale.Height - S.Height) / 2))
                RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            End If
            G.Dispose()
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
        End If
        ' The button moves to its form position only after all frames are drawn at the origin.
        ButtonBounds.X = TBounds.X * AppScale.Width
        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
        ButtonBounds.Y = TBounds.Y * AppScale.Height
        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
        'Now set the path and the region
        If PathData.Length = 1 Then
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            ButtonPath = New Drawing2D.GraphicsPath
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            Select Case PathType(0)
                Case "r"
                    RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                    ButtonPath.AddRectangle(New Rectangle(PathData(0).X * AppScale.Width, PathData(0).Y * AppScale.Height, PathData(0).Width * AppScale.Width, PathData(0).Height * AppScale.Height))
                    RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                Case "e"
                    RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                    ButtonPath.AddEllipse(New Rectangle(PathData(0).X * AppScale.Width, PathData(0).Y * AppScale.Height, PathData(0).Width * AppScale.Width, PathData(0).Height * AppScale.Height))
                    RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            End Select
        Else
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            Dim TPath As Drawing2D.GraphicsPath = Nothing
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            For i = 0 To PathData.Length - 1
                RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                Select Case PathType(i)
                    Case "r"
                        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                        TPath = New Drawing2D.GraphicsPath
                        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                        TPath.AddRectangle(New Rectangle(PathData(i).X * AppScale.Width, PathData(i).Y * AppScale.Height, PathData(i).Width * AppScale.Width, PathData(i).Height * AppScale.Height))
                        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                        If ButtonRegion Is Nothing Then
                            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                            ButtonRegion = New Region(TPath)
                            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                        Else
                            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                            ButtonRegion.Union(TPath)
                            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                        End If
                        TPath.Dispose()
                        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                    Case "e"
                        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                        TPath = New Drawing2D.GraphicsPath
                        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                        TPath.AddEllipse(New Rectangle(PathData(i).X * AppScale.Width, PathData(i).Y * AppScale.Height, PathData(i).Width * AppScale.Width, PathData(i).Height * AppScale.Height))
                        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                        If ButtonRegion Is Nothing Then
                            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                            ButtonRegion = New Region(TPath)
                            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                        Else
                            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                            ButtonRegion.Union(TPath)
                            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                        End If
                        TPath.Dispose()
                        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                End Select
            Next i
        End If
        ZsExplanation = ExplanationString
        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
    End Sub
#End Region
#Region "Public Methods"
    '***********Functions for sprites
    Public Sub DrawSprite(Optional ByVal spText As String = "", Optional ByVal spFontFamily As String = "Impact", Optional ByVal spFontSize As Single = 12, Optional ByVal spBrush As SolidBrush = Nothing, Optional ByVal spObjectID As Long = -1, Optional ByVal spObjectSize As Size = Nothing, Optional ByVal spName As String = "")
        ' Passing the literal "<same>" replays the stored arguments. Because of that, this exact
        ' string can never be drawn as text.
        If spText = "<same>" Then
            spText = DSspText
            spFontFamily = DSspFontFamily
            spFontSize = DSspFontSize
            spBrush = DSspBrush
            spObjectID = DSspObjectID
            spObjectSize = DSspObjectSize
            spName = DSspName
        Else
            DSspText = spText
            DSspFontFamily = spFontFamily
            DSspFontSize = spFontSize
            DSspBrush = spBrush
            DSspObjectID = spObjectID
            DSspObjectSize = spObjectSize
            DSspName = spName
        End If
        ' The previous composed face is disposed before it is replaced, so repeated calls do not
        ' pile up bitmaps.
        If SpriteFlipped Is Nothing = False Then
            SpriteFlipped.Dispose()
        End If
        ' Drawing onto a clone keeps SpriteRaw unmarked, so text from an earlier call never shows
        ' through the next one.
        SpriteFlipped = SpriteRaw.Clone
        G = Graphics.FromImage(SpriteFlipped)
        If spText <> "" Then
            Using SpriteFont As New Font(spFontFamily, spFontSize * AppScale.Width)
                S = G.MeasureString(spText, SpriteFont)
                ' Centred on the whole sprite. Example: a 120 by 165 sprite and a measured size of
                ' 40 by 20 give (40, 72) after rounding.
                G.DrawString(spText, SpriteFont, spBrush, New Point((SpriteFlipped.Width - S.Width) / 2, (SpriteFlipped.Height - S.Height) / 2))
            End Using
        End If
        ' An ID of -1, the default, draws no object. The object size is scaled: for example, 40 by
        ' 40 at a scale of 1.5 on a 120-wide sprite gives x = (120 - 60) / 2 = 30.
        If spObjectID >= 0 Then
            G.DrawImage(Objects(spObjectID), New Rectangle((SpriteFlipped.Width - (spObjectSize.Width * AppScale.Width)) / 2, (SpriteFlipped.Height - (spObjectSize.Height * AppScale.Height)) / 2, spObjectSize.Width * AppScale.Width, spObjectSize.Height * AppScale.Height))
        End If
        G.Dispose()
        If Spritefinished Is Nothing = False Then
            Spritefinished.Dispose()
        End If
        ' With a card back, the face shows only when flipped; otherwise the flagged or unflagged
        ' back shows. Without a card back, the composed face is used in every state.
        If HasCardBack = True Then
            If OutFlipped = True Then
                Spritefinished = SpriteFlipped.Clone
            Else
                If OutFlagged = True Then
                    Spritefinished = SpriteFlagged.Clone
                Else
                    Spritefinished = SpriteUnFlagged.Clone
                End If
            End If
        Else
            Spritefinished = SpriteFlipped.Clone
        End If
        ' An empty spName keeps the current name. A non-empty one renames the button, and that
        ' name is stored for "<same>" calls.
        If spName <> "" Then ZsName = spName
    End Sub

    ''' <summary>
    ''' Plays a flip by squeezing the current picture to zero width around its centre, swapping the
    ''' flipped state, and widening the other picture back to full width. It blocks until the
    ''' animation ends and returns True. Spritefinished and Bounds must already exist, so DrawSprite
    ''' or MoveSprite must run first.
    ''' </summary>
    Public Function Flip() As Boolean
        ' Spritefinished is disposed on every frame, so the outgoing picture is copied once up
        ' front.
        Dim TempSpriteOut As Bitmap = Spritefinished.Clone
        Dim TempSpriteIn As Bitmap = Nothing
        ' The incoming picture follows the state before the swap. Leaving the flipped state needs
        ' the card backs, and only card-back sprites build those.
        If OutFlipped = True Then
            If IsFlagged = True Then
                TempSpriteIn = SpriteFlagged.Clone
            Else
                TempSpriteIn = SpriteUnFlagged.Clone
            End If
        Else
            TempSpriteIn = SpriteFlipped.Clone
        End If
        ' Example: with Bounds 120 wide and AppScale.Width of 1, i runs 0, 4, 8 and so on up to
        ' 60. That gives 16 frames per half, each drawn 120 - 2i pixels wide.
        For i As Double = 0 To Bounds.Width / 2 Step AppScale.Width * 4
            Spritefinished.Dispose()
            Spritefinished = New Bitmap(Bounds.Width, Bounds.Height, Imaging.PixelFormat.Format32bppArgb)
            G = Graphics.FromImage(Spritefinished)
            ' The target shrinks evenly from both sides: at i = 20 a 120-wide picture is drawn at
            ' x = 20, 80 pixels wide. The source is always the full Bounds-sized picture.
            G.DrawImage(TempSpriteOut, New Rectangle(i, 0, Bounds.Width - 2 * i, Bounds.Height), New Rectangle(0, 0, Bounds.Width, Bounds.Height), GraphicsUnit.Pixel)
            G.Dispose()
            ' Invalidating the sprite's area and pumping messages lets the form repaint each
            ' frame. DoEvents also runs any other queued input, so handlers can run in the middle
            ' of a flip.
            AppForm.Invalidate(Bounds)
            Application.DoEvents()
        Next i
        ' The state swaps at the midpoint, when the picture is zero width, so the second half
        ' shows the other side.
        OutFlipped = Not (OutFlipped)
        ' The same frames in reverse: the incoming picture grows from zero width back to the full
        ' width of Bounds.
        For i As Double = Bounds.Width / 2 To 0 Step -AppScale.Width * 4
            Spritefinished.Dispose()
            Spritefinished = New Bitmap(Bounds.Width, Bounds.Height, Imaging.PixelFormat.Format32bppArgb)
            G = Graphics.FromImage(Spritefinished)
            G.DrawImage(TempSpriteIn, New Rectangle(i, 0, Bounds.Width - 2 * i, Bounds.Height), New Rectangle(0, 0, Bounds.Width, Bounds.Height), GraphicsUnit.Pixel)
            G.Dispose()
            AppForm.Invalidate(Bounds)
            Application.DoEvents()
        Next i
        ' Both temporary copies are released once the animation has finished.
        TempSpriteOut.Dispose()
        TempSpriteIn.Dispose()
        ' The last frame is replaced with a fresh composition from the stored arguments and the
        ' new state. For card-back sprites this also picks the flagged or unflagged back.
        DrawSprite("<same>")
        AppForm.Invalidate(Bounds)
        Application.DoEvents()
        Return True
    End Function
    ''' <summary>
    ''' The setter only records the state. Call DrawSprite("&lt;same&gt;") to show it without
    ''' animating.
    ''' </summary>
    Public Property IsFlipped() As Boolean
        Get
            Return OutFlipped
        End Get
        Set(ByVal Value As Boolean)
            OutFlipped = Value
        End Set
    End Property
    Public Property IsFlagged() As Boolean
        Get
            Return OutFlagged
        End Get
        Set(ByVal Value As Boolean)
            OutFlagged = Value
        End Set
    End Property
    Public Property FloatingDirection() As Point
        Get
            Return OutFloatingDirection
        End Get
        Set(ByVal Value As Point)
            OutFloatingDirection = Value
        End Set
    End Property
    ''' <summary>
    ''' Places the sprite and rebuilds its hit shape at the new spot. MoveTo is in layout units
    ''' scaled by AppScale, or raw pixels when NoCalculate is True. A relative move adds to the
    ''' current position. It returns True, and when the sprite is visible it invalidates both the
    ''' old and the new area.
    ''' </summary>
    Public Function MoveSprite(ByVal MoveTo As Point, Optional ByVal Relative As Boolean = False, Optional ByVal NoCalculate As Boolean = False) As Boolean
        Dim ScaleFactor As SizeF = AppScale
        If NoCalculate = True Then ScaleFactor = New SizeF(1.0!, 1.0!)
        ' The old bounds are kept so the area the sprite leaves can be repainted.
        Dim OutB As Rectangle = ButtonBounds
        ' Before the first DrawSprite there is no finished picture yet, so the plain face gives
        ' the bounds their size.
        If Spritefinished Is Nothing Then
            Spritefinished = SpriteRaw.Clone
        End If
        If Relative = False Then
            ' The position is scaled, but the size is taken in pixels from the picture, which is
            ' already scaled. Example: (10, 20) at a scale of 1.5 gives (15, 30).
            ButtonBounds = New Rectangle(MoveTo.X * ScaleFactor.Width, MoveTo.Y * ScaleFactor.Height, Spritefinished.Width, Spritefinished.Height)
        Else
            ' Example: a relative move of (4, -2) at a scale of 1.5 shifts by (6, -3). Each result
            ' is rounded to an Integer.
            ButtonBounds.X += MoveTo.X * ScaleFactor.Width
            ButtonBounds.Y += MoveTo.Y * ScaleFactor.Height
        End If
        ' The old region is cleared to Nothing so the union loop below starts a fresh region
        ' instead of adding to the old shape.
        If ButtonRegion Is Nothing = False Then
            ButtonRegion.Dispose()
            ButtonRegion = Nothing
        End If
        If ButtonPath Is Nothing = False Then
            ButtonPath.Dispose()
        End If
        ' Sprite path entries are offsets from the new top-left, scaled by AppScale even when
        ' NoCalculate is True. Example: bounds at (15, 30) and an "r" entry at (2, 4, 10, 10) at a
        ' scale of 1.5 give (18, 36, 15, 15).
        If SpritePathData.Length = 1 Then
            ButtonPath = New Drawing2D.GraphicsPath
            Select Case SpritePathType(0)
                Case "r"
                    ButtonPath.AddRectangle(New Rectangle(ButtonBounds.X + SpritePathData(0).X * AppScale.Width, ButtonBounds.Y + SpritePathData(0).Y * AppScale.Height, SpritePathData(0).Width * AppScale.Width, SpritePathData(0).Height * AppScale.Height))
                Case "e"
                    ButtonPath.AddEllipse(New Rectangle(ButtonBounds.X + SpritePathData(0).X * AppScale.Width, ButtonBounds.Y + SpritePathData(0).Y * AppScale.Height, SpritePathData(0).Width * AppScale.Width, SpritePathData(0).Height * AppScale.Height))
            End Select
        Else
            Dim TPath As Drawing2D.GraphicsPath = Nothing
            For i = 0 To SpritePathData.Length - 1
                Select Case SpritePathType(i)
                    Case "r"
                        TPath = New Drawing2D.GraphicsPath
                        TPath.AddRectangle(New Rectangle(ButtonBounds.X + SpritePathData(i).X * AppScale.Width, ButtonBounds.Y + SpritePathData(i).Y * AppScale.Height, SpritePathData(i).Width * AppScale.Width, SpritePathData(i).Height * AppScale.Height))
                        If ButtonRegion Is Nothing Then
                            ButtonRegion = New Region(TPath)
                        Else
                            ButtonRegion.Union(TPath)
                        End If
                        TPath.Dispose()
                    Case "e"
                        TPath = New Drawing2D.GraphicsPath
                        TPath.AddEllipse(New Rectangle(ButtonBounds.X + SpritePathData(i).X * AppScale.Width, ButtonBounds.Y + SpritePathData(i).Y * AppScale.Height, SpritePathData(i).Width * AppScale.Width, SpritePathData(i).Height * AppScale.Height))
                        If ButtonRegion Is Nothing Then
                            ButtonRegion = New Region(TPath)
                        Else
                            ButtonRegion.Union(TPath)
                        End If
                        TPath.Dispose()
                End Select
            Next i
        End If
        ' An empty old rectangle, as on a first placement, is not invalidated.
        If Visible = True AndAlso OutB <> Nothing Then
            AppForm.Invalidate(OutB)
        End If
        If Visible = True Then
            AppForm.Invalidate(ButtonBounds)
        End If
        Return True
    End Function
    ''' <summary>
    ''' Copies this button's shape, intersects it with the other button's shape, and returns whether
    ''' the result is empty. So it returns True when the two shapes do not overlap and False when
    ''' they do. Each button needs a path or a region, so sprites must have been moved at least
    ''' once.
    ''' </summary>
    Public Function Intersects(ByVal WithButton As ZsButton) As Boolean
        Dim TempRegion As Region = Nothing
        Dim ReturnValue As Boolean = False
        ' A button with only a path starts from an empty region plus that path. A region is
        ' cloned, so Intersect cannot change this button's own shape.
        If ButtonRegion Is Nothing Then
            TempRegion = New Region : TempRegion.MakeEmpty()
            TempRegion.Union(ButtonPath)
        Else
            TempRegion = ButtonRegion.Clone
        End If
        ' The other button is matched by its path if it has one, otherwise by its region.
        If WithButton.Path Is Nothing Then
            TempRegion.Intersect(WithButton.Region)
        Else
            TempRegion.Intersect(WithButton.Path)
        End If
        ' Region.IsEmpty needs a Graphics to test against, so one is made from AppForm and
        ' released right after the test.
        G = AppForm.CreateGraphics
        ReturnValue = TempRegion.IsEmpty(G)
        TempRegion.Dispose()
        G.Dispose()
        Return ReturnValue
    End Function
#End Region
#Region "Stage Buttons"
    ''' <summary>
    ''' Builds a stage button from pictures in Sbmp. A centre takes Sbmp(0) to Sbmp(3), each cut at
    ''' the whole SBounds, for disabled, Undone, Completed and hovered. Other stage buttons use an
    ''' eight-frame strip in Sbmp(4) for disabled and the statuses, and a matching strip in Sbmp(5)
    ''' for hovered. Sbmp therefore needs at least four or six entries.
    ''' </summary>
    Public Sub New(ByVal Sbmp() As Bitmap, ByVal StgID As String, ByVal IsStg As Boolean, ByVal IsStgCntr As Boolean, ByVal TBounds As Rectangle, ByVal SBounds As Rectangle, ByVal PathData() As Rectangle, ByVal PathType() As String, ByVal ExplanationString As String, Optional ByVal Caption As String = "", Optional ByVal CaptionBounds As Rectangle = Nothing, Optional ByVal CaptionFontFamily As String = "Impact", Optional ByVal CaptionSize As Single = 18.0!, Optional ByVal CaptionBrush As SolidBrush = Nothing)
        ' Every stage button gets the same name, so StageID is what tells them apart.
        ZsName = "Stage"
        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
        ButtonIsStage = IsStg
        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
        ButtonIsStageCenter = IsStgCntr
        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
        ButtonStageID = StgID
        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
        If CaptionBounds = Nothing Then
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            CaptionBounds = New Rectangle(0, 0, TBounds.Width * AppScale.Width, TBounds.Height * AppScale.Height)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
        End If
        Dim TBmp As Bitmap = New Bitmap(TBounds.Width * AppScale.Width, TBounds.Height * AppScale.Height, Drawing.Imaging.PixelFormat.Format32bppArgb)
        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
        G = Graphics.FromImage(TBmp)
        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
        G.FillRectangle(New SolidBrush(Color.FromArgb(0, 0, 0, 0)), 0, 0, TBmp.Width, TBmp.Height)
        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
        If Caption <> "" Then
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            If CaptionBrush Is Nothing Then
                CaptionBrush = DefaultCaptionBrush
                RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            End If
            S = G.MeasureString(Caption, New Font(CaptionFontFamily, CaptionSize * AppScale.Width))
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            ' The caption is centred over the whole scaled button. Example: 150 by 60 with a
            ' measured size of 50 by 20 gives (50, 20).
            G.DrawString(Caption, New Font(CaptionFontFamily, CaptionSize * AppScale.Width), CaptionBrush, New Point((TBounds.Width * AppScale.Width - S.Width) / 2, (TBounds.Height * AppScale.Height - S.Height) / 2))
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
        End If
        G.Dispose()
        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
        If IsStgCntr Then
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            BmpDisabled = New Bitmap(TBounds.Width * AppScale.Width, TBounds.Height * AppScale.Height, Drawing.Imaging.PixelFormat.Format32bppArgb)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            ' A centre gets only slot 0 (Undone) and slot 1 (Completed). Star statuses have no
            ' picture for it, and its hovered picture is the single BmpHovered.
            StageBitmaps(0) = New Bitmap(TBounds.Width * AppScale.Width, TBounds.Height * AppScale.Height, Drawing.Imaging.PixelFormat.Format32bppArgb)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            StageBitmaps(1) = New Bitmap(TBounds.Width * AppScale.Width, TBounds.Height * AppScale.Height, Drawing.Imaging.PixelFormat.Format32bppArgb)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            BmpHovered = New Bitmap(TBounds.Width * AppScale.Width, TBounds.Height * AppScale.Height, Drawing.Imaging.PixelFormat.Format32bppArgb)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            ' Unlike the strips, each centre picture uses the full SBounds from its own bitmap.
            Dim SourceBounds As New Rectangle(SBounds.X, SBounds.Y, SBounds.Width, SBounds.Height)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            ButtonBounds = New Rectangle(0, 0, TBounds.Width * AppScale.Width, TBounds.Height * AppScale.Height)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G = Graphics.FromImage(BmpDisabled)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G.DrawImage(Sbmp(0), ButtonBounds, SourceBounds, GraphicsUnit.Pixel)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G.DrawImage(TBmp, New Point(0, 0))
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G.Dispose()
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G = Graphics.FromImage(StageBitmaps(0))
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G.DrawImage(Sbmp(1), ButtonBounds, SourceBounds, GraphicsUnit.Pixel)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G.DrawImage(TBmp, New Point(0, 0))
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G.Dispose()
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G = Graphics.FromImage(StageBitmaps(1))
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G.DrawImage(Sbmp(2), ButtonBounds, SourceBounds, GraphicsUnit.Pixel)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G.DrawImage(TBmp, New Point(0, 0))
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G.Dispose()
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G = Graphics.FromImage(BmpHovered)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G.DrawImage(Sbmp(3), ButtonBounds, SourceBounds, GraphicsUnit.Pixel)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G.DrawImage(TBmp, New Point(0, 0))
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G.Dispose()
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
        Else
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            BmpDisabled = New Bitmap(TBounds.Width * AppScale.Width, TBounds.Height * AppScale.Height, Drawing.Imaging.PixelFormat.Format32bppArgb)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            ' Slot 1 (Completed) is not created for non-centre buttons, in either array. Every
            ' other status has both an enabled and a hovered picture.
            StageBitmaps(0) = New Bitmap(TBounds.Width * AppScale.Width, TBounds.Height * AppScale.Height, Drawing.Imaging.PixelFormat.Format32bppArgb)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            StageBitmaps(2) = New Bitmap(TBounds.Width * AppScale.Width, TBounds.Height * AppScale.Height, Drawing.Imaging.PixelFormat.Format32bppArgb)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            StageBitmaps(3) = New Bitmap(TBounds.Width * AppScale.Width, TBounds.Height * AppScale.Height, Drawing.Imaging.PixelFormat.Format32bppArgb)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            StageBitmaps(4) = New Bitmap(TBounds.Width * AppScale.Width, TBounds.Height * AppScale.Height, Drawing.Imaging.PixelFormat.Format32bppArgb)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            StageBitmaps(5) = New Bitmap(TBounds.Width * AppScale.Width, TBounds.Height * AppScale.Height, Drawing.Imaging.PixelFormat.Format32bppArgb)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            StageBitmaps(6) = New Bitmap(TBounds.Width * AppScale.Width, TBounds.Height * AppScale.Height, Drawing.Imaging.PixelFormat.Format32bppArgb)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            StageBitmaps(7) = New Bitmap(TBounds.Width * AppScale.Width, TBounds.Height * AppScale.Height, Drawing.Imaging.PixelFormat.Format32bppArgb)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            StageBitmapsHovered(0) = New Bitmap(TBounds.Width * AppScale.Width, TBounds.Height * AppScale.Height, Drawing.Imaging.PixelFormat.Format32bppArgb)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            StageBitmapsHovered(2) = New Bitmap(TBounds.Width * AppScale.Width, TBounds.Height * AppScale.Height, Drawing.Imaging.PixelFormat.Format32bppArgb)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            StageBitmapsHovered(3) = New Bitmap(TBounds.Width * AppScale.Width, TBounds.Height * AppScale.Height, Drawing.Imaging.PixelFormat.Format32bppArgb)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            StageBitmapsHovered(4) = New Bitmap(TBounds.Width * AppScale.Width, TBounds.Height * AppScale.Height, Drawing.Imaging.PixelFormat.Format32bppArgb)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            StageBitmapsHovered(5) = New Bitmap(TBounds.Width * AppScale.Width, TBounds.Height * AppScale.Height, Drawing.Imaging.PixelFormat.Format32bppArgb)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            StageBitmapsHovered(6) = New Bitmap(TBounds.Width * AppScale.Width, TBounds.Height * AppScale.Height, Drawing.Imaging.PixelFormat.Format32bppArgb)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            StageBitmapsHovered(7) = New Bitmap(TBounds.Width * AppScale.Width, TBounds.Height * AppScale.Height, Drawing.Imaging.PixelFormat.Format32bppArgb)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            Dim SourceBounds As New Rectangle(SBounds.X, SBounds.Y, SBounds.Width, SBounds.Height)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            ButtonBounds = New Rectangle(0, 0, TBounds.Width * AppScale.Width, TBounds.Height * AppScale.Height)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G = Graphics.FromImage(BmpDisabled)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            ' The disabled picture is the first frame of the Sbmp(4) strip, at SBounds.X itself.
            G.DrawImage(Sbmp(4), ButtonBounds, SourceBounds, GraphicsUnit.Pixel)
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G.DrawImage(TBmp, New Point(0, 0))
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            G.Dispose()
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            ' Maps the seven loop steps to slots 0, 2, 3, 4, 5, 6 and 7, skipping 1, which this
            ' branch never fills.
            Dim BookmarkArray() As Integer = {0, 2, 3, 4, 5, 6, 7}
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            For i As Integer = 0 To 6
                RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                ' The offset grows before each draw, so slot 0 is cut at SBounds.X + 480, slot 2
                ' at + 960, and so on up to slot 7 at + 3360.
                SourceBounds.X += 480
                RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                G = Graphics.FromImage(StageBitmaps(BookmarkArray(i)))
                RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                G.DrawImage(Sbmp(4), ButtonBounds, SourceBounds, GraphicsUnit.Pixel)
                RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                G.DrawImage(TBmp, New Point(0, 0))
                RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                G.Dispose()
                RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                G = Graphics.FromImage(StageBitmapsHovered(BookmarkArray(i)))
                RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                ' Hovered pictures are cut from Sbmp(5) at exactly the same offsets, so the
                ' enabled and hovered frames of a status line up.
                G.DrawImage(Sbmp(5), ButtonBounds, SourceBounds, GraphicsUnit.Pixel)
                RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                G.DrawImage(TBmp, New Point(0, 0))
                RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                G.Dispose()
                RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            Next i
        End If
        ' The caption layer is released only after all state pictures have been stamped.
        TBmp.Dispose()
        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
        ButtonBounds.X = TBounds.X * AppScale.Width
        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
        ButtonBounds.Y = TBounds.Y * AppScale.Height
        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
        'set path
        If PathData.Length = 1 Then
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            ButtonPath = New Drawing2D.GraphicsPath
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            Select Case PathType(0)
                Case "r"
                    RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                    ButtonPath.AddRectangle(New Rectangle(PathData(0).X * AppScale.Width, PathData(0).Y * AppScale.Height, PathData(0).Width * AppScale.Width, PathData(0).Height * AppScale.Height))
                    RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                Case "e"
                    RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                    ButtonPath.AddEllipse(New Rectangle(PathData(0).X * AppScale.Width, PathData(0).Y * AppScale.Height, PathData(0).Width * AppScale.Width, PathData(0).Height * AppScale.Height))
                    RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            End Select
        Else
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            Dim TPath As Drawing2D.GraphicsPath = Nothing
            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
            For i = 0 To PathData.Length - 1
                RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                Select Case PathType(i)
                    Case "r"
                        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                        TPath = New Drawing2D.GraphicsPath
                        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                        TPath.AddRectangle(New Rectangle(PathData(i).X * AppScale.Width, PathData(i).Y * AppScale.Height, PathData(i).Width * AppScale.Width, PathData(i).Height * AppScale.Height))
                        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                        If ButtonRegion Is Nothing Then
                            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                            ButtonRegion = New Region(TPath)
                            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                        Else
                            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                            ButtonRegion.Union(TPath)
                            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                        End If
                        TPath.Dispose()
                        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                    Case "e"
                        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                        TPath = New Drawing2D.GraphicsPath
                        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                        TPath.AddEllipse(New Rectangle(PathData(i).X * AppScale.Width, PathData(i).Y * AppScale.Height, PathData(i).Width * AppScale.Width, PathData(i).Height * AppScale.Height))
                        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                        If ButtonRegion Is Nothing Then
                            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                            ButtonRegion = New Region(TPath)
                            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                        Else
                            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                            ButtonRegion.Union(TPath)
                            RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                        End If
                        TPath.Dispose()
                        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
                End Select
            Next i
        End If
        ZsExplanation = ExplanationString
        RaiseEvent ButtonProgrssChanged(Nothing, Nothing)
    End Sub
#End Region
#Region "Additional Texts"
    ''' <summary>
    ''' Queues an extra text with unscaled bounds relative to the button picture. Pass ToDraw False
    ''' to add several texts cheaply, then True on the last one so the texted copies are rebuilt
    ''' once.
    ''' </summary>
    Public Sub AddText(ByVal TxtString As String, ByVal TxtFontFamily As String, ByVal TxtFontSize As Single, ByVal TxtBrush As SolidBrush, ByVal TxtBounds As Rectangle, ByVal ToDraw As Boolean, Optional ByVal ToRender As Boolean = False, Optional ByVal TxtLines As Boolean = False, Optional ByVal ScrambleMode As Graphic.TextScramble = Graphic.TextScramble.Plain, Optional ByVal RightAlign As Boolean = False)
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
        ' The list keeps every text until ClearAdditions runs. Adding the same text twice draws it
        ' twice.
        AdditionalTexts.Add(T)
        If ToDraw = True Then DrawTexts()
    End Sub
    ''' <summary>
    ''' Rebuilds all three texted copies from the base pictures and draws every queued text again.
    ''' It needs BmpDisabled, BmpEnabled and BmpHovered, which exist for plain ordinary buttons and
    ''' stage centres. After this, the image properties return the texted copies.
    ''' </summary>
    Private Sub DrawTexts()
        ' The three copies are always made and disposed together, so checking one of them is
        ' enough.
        If TextedDisabled Is Nothing = False Then
            TextedDisabled.Dispose()
            TextedEnabled.Dispose()
            TextedHovered.Dispose()
        End If
        TextedDisabled = BmpDisabled.Clone
        TextedEnabled = BmpEnabled.Clone
        TextedHovered = BmpHovered.Clone
        G = Graphics.FromImage(TextedDisabled)
        For Each T As AdditionalTextStructure In AdditionalTexts
            If T.ToRender = True Then
                ' RenderText gets the scaled box but no font size, so FontSize matters only for
                ' the plain-string path. Using releases the rendered bitmap once it is stamped.
                Using Rendered As Bitmap = Graphic.RenderText(T.Text, T.Bounds.Width * AppScale.Width, T.Bounds.Height * AppScale.Height, T.FontFamily, T.FontBrush, T.DrawLines, T.Scrambling)
                    G.DrawImage(Rendered, New Point(T.Bounds.X * AppScale.Width, T.Bounds.Y * AppScale.Height))
                End Using
            Else
                S = G.MeasureString(T.Text, New Font(T.FontFamily, T.FontSize * AppScale.Width))
                If T.RightAlign = True Then
                    ' Right edge alignment: bounds (20, 5, 80, 30) at a scale of 1 with a measured
                    ' size of 50 by 16 give x = 100 - 50 = 50 and y = 5 + (30 - 16) / 2 = 12.
                    G.DrawString(T.Text, New Font(T.FontFamily, T.FontSize * AppScale.Width), T.FontBrush, New Point((T.Bounds.X + T.Bounds.Width) * AppScale.Width - S.Width, T.Bounds.Y * AppScale.Height + (T.Bounds.Height * AppScale.Height - S.Height) / 2))
                Else
                    ' Centred: the same bounds give x = 20 + 15 = 35. Math.Max stops text wider
                    ' than its box from spilling left: a width of 100 gives x = 20, and the text
                    ' runs on to the right.
                    G.DrawString(T.Text, New Font(T.FontFamily, T.FontSize * AppScale.Width), T.FontBrush, New Point(T.Bounds.X * AppScale.Width + Math.Max(0.0!, ((T.Bounds.Width * AppScale.Width) - S.Width) / 2), T.Bounds.Y * AppScale.Height + (T.Bounds.Height * AppScale.Height - S.Height) / 2))
                End If
            End If
        Next
        G.Dispose()
        ' The same pass as above, drawn onto the enabled copy.
        G = Graphics.FromImage(TextedEnabled)
        For Each T As AdditionalTextStructure In AdditionalTexts
            If T.ToRender = True Then
                Using Rendered As Bitmap = Graphic.RenderText(T.Text, T.Bounds.Width * AppScale.Width, T.Bounds.Height * AppScale.Height, T.FontFamily, T.FontBrush, T.DrawLines, T.Scrambling)
                    G.DrawImage(Rendered, New Point(T.Bounds.X * AppScale.Width, T.Bounds.Y * AppScale.Height))
                End Using
            Else
                S = G.MeasureString(T.Text, New Font(T.FontFamily, T.FontSize * AppScale.Width))
                If T.RightAlign = True Then
                    G.DrawString(T.Text, New Font(T.FontFamily, T.FontSize * AppScale.Width), T.FontBrush, New Point((T.Bounds.X + T.Bounds.Width) * AppScale.Width - S.Width, T.Bounds.Y * AppScale.Height + (T.Bounds.Height * AppScale.Height - S.Height) / 2))
                Else
                    G.DrawString(T.Text, New Font(T.FontFamily, T.FontSize * AppScale.Width), T.FontBrush, New Point(T.Bounds.X * AppScale.Width + Math.Max(0.0!, ((T.Bounds.Width * AppScale.Width) - S.Width) / 2), T.Bounds.Y * AppScale.Height + (T.Bounds.Height * AppScale.Height - S.Height) / 2))
                End If
            End If
        Next
        G.Dispose()
        ' The same pass again, onto the hovered copy, so all three states show identical texts.
        G = Graphics.FromImage(TextedHovered)
        For Each T As AdditionalTextStructure In AdditionalTexts
            If T.ToRender = True Then
                Using Rendered As Bitmap = Graphic.RenderText(T.Text, T.Bounds.Width * AppScale.Width, T.Bounds.Height * AppScale.Height, T.FontFamily, T.FontBrush, T.DrawLines, T.Scrambling)
                    G.DrawImage(Rendered, New Point(T.Bounds.X * AppScale.Width, T.Bounds.Y * AppScale.Height))
                End Using
            Else
                S = G.MeasureString(T.Text, New Font(T.FontFamily, T.FontSize * AppScale.Width))
                If T.RightAlign = True Then
                    G.DrawString(T.Text, New Font(T.FontFamily, T.FontSize * AppScale.Width), T.FontBrush, New Point((T.Bounds.X + T.Bounds.Width) * AppScale.Width - S.Width, T.Bounds.Y * AppScale.Height + (T.Bounds.Height * AppScale.Height - S.Height) / 2))
                Else
                    G.DrawString(T.Text, New Font(T.FontFamily, T.FontSize * AppScale.Width), T.FontBrush, New Point(T.Bounds.X * AppScale.Width + Math.Max(0.0!, ((T.Bounds.Width * AppScale.Width) - S.Width) / 2), T.Bounds.Y * AppScale.Height + (T.Bounds.Height * AppScale.Height - S.Height) / 2))
                End If
            End If
        Next
        G.Dispose()
        ' From here on the image properties return the texted copies in place of the base
        ' pictures.
        TextAdded = True
    End Sub
    ''' <summary>
    ''' Empties the text list and resets TextAdded, so the properties fall back to the base
    ''' pictures. It then releases the texted copies.
    ''' </summary>
    Public Sub ClearAdditions()
        AdditionalTexts.Clear()
        TextAdded = False
        If TextedDisabled Is Nothing = False Then
            TextedDisabled.Dispose()
            TextedEnabled.Dispose()
            TextedHovered.Dispose()
        End If
    End Sub
#End Region
#Region "Public Properties"
    ''' <summary>
    ''' Checked or unchecked pictures win for check buttons, then the sprite picture, then a texted
    ''' copy, then the base picture. Stage buttons of both kinds reach the texted or base disabled
    ''' picture.
    ''' </summary>
    Public ReadOnly Property DisabledImage() As Bitmap
        Get
            If IsCheckButton = True AndAlso IsChecked = True Then
                Return BmpDisabledChecked
            ElseIf IsCheckButton = True AndAlso IsChecked = False Then
                Return BmpDisabledUnchecked
            ElseIf IsSprite = True Then
                Return Spritefinished
            ElseIf TextAdded = True Then
                Return TextedDisabled
            Else
                Return BmpDisabled
            End If
        End Get
    End Property
    ''' <summary>
    ''' As DisabledImage; a stage button shows the picture of its StageStatus.
    ''' </summary>
    Public ReadOnly Property EnabledImage() As Bitmap
        Get
            If IsCheckButton = True AndAlso IsChecked = True Then
                Return BmpEnabledChecked
            ElseIf IsCheckButton = True AndAlso IsChecked = False Then
                Return BmpEnabledUnchecked
            ElseIf IsSprite = True Then
                Return Spritefinished
            ElseIf ButtonIsStage Or ButtonIsStageCenter Then
                ' The status is used as the slot index. A centre has pictures only for Undone and
                ' Completed; other stage buttons have them for every status except Completed.
                Return StageBitmaps(UserStageStatus)
            ElseIf TextAdded = True Then
                Return TextedEnabled
            Else
                Return BmpEnabled
            End If
        End Get
    End Property
    ''' <summary>
    ''' As DisabledImage; a stage centre has one hovered picture, other stage buttons one per
    ''' StageStatus.
    ''' </summary>
    Public ReadOnly Property HoveredImage() As Bitmap
        Get
            If IsCheckButton = True AndAlso IsChecked = True Then
                Return BmpHoveredChecked
            ElseIf IsCheckButton = True AndAlso IsChecked = False Then
                Return BmpHoveredUnchecked
            ElseIf IsSprite = True Then
                Return Spritefinished
            ElseIf ButtonIsStage Then
                ' Stage buttons are tested before TextAdded, so a hovered stage button shows its
                ' status picture, not a texted copy.
                Return StageBitmapsHovered(UserStageStatus)
            ElseIf TextAdded = True Then
                Return TextedHovered
            Else
                Return BmpHovered
            End If
        End Get
    End Property
    Public ReadOnly Property Name() As String
        Get
            Return ZsName
        End Get
    End Property
    ''' <summary>
    ''' In scaled form pixels. For a sprite it is empty until the first MoveSprite.
    ''' </summary>
    Public ReadOnly Property Bounds() As Rectangle
        Get
            Return ButtonBounds
        End Get
    End Property
    ''' <summary>
    ''' Nothing unless the button was built from several path entries.
    ''' </summary>
    Public ReadOnly Property Region() As Region
        Get
            Return ButtonRegion
        End Get
    End Property
    ''' <summary>
    ''' Nothing unless the button was built from exactly one path entry. Intersects falls back to
    ''' Region in that case.
    ''' </summary>
    Public ReadOnly Property Path() As Drawing2D.GraphicsPath
        Get
            Return ButtonPath
        End Get
    End Property
    ''' <summary>
    ''' Setting this only records the flag. It invalidates nothing, and only MoveSprite and Flip
    ''' read it or repaint.
    ''' </summary>
    Public Property Visible() As Boolean
        Get
            Return IsVisible
        End Get
        Set(ByVal Value As Boolean)
            IsVisible = Value
        End Set
    End Property
    Public Property Enabled() As Boolean
        Get
            Return IsEnabled
        End Get
        Set(ByVal Value As Boolean)
            IsEnabled = Value
        End Set
    End Property
    Public Property Hovered() As Boolean
        Get
            Return IsHovered
        End Get
        Set(ByVal Value As Boolean)
            IsHovered = Value
        End Set
    End Property
    Public ReadOnly Property CheckButton() As Boolean
        Get
            Return IsCheckButton
        End Get
    End Property
    ''' <summary>
    ''' Setting True unchecks each bound button. Example: with A bound to B and C, setting A to
    ''' checked leaves B and C unchecked. Setting False leaves the bound buttons as they are.
    ''' </summary>
    Public Property Checked() As Boolean
        Get
            Return IsChecked
        End Get
        Set(ByVal value As Boolean)
            IsChecked = value
            If IsChecked = True Then
                ' Check sets the partner's field directly, so the partner does not in turn walk
                ' its own bound list.
                For Each BoundButton As ZsButton In BoundButtons
                    BoundButton.Check(Not (IsChecked))
                Next BoundButton
            End If
        End Set
    End Property
    Public ReadOnly Property Explanation() As String
        Get
            Return ZsExplanation
        End Get
    End Property
    '*********THE STAGE BUTTON PROPERTIES
    Public ReadOnly Property IsStageCenterButton() As Boolean
        Get
            Return ButtonIsStageCenter
        End Get
    End Property
    Public ReadOnly Property IsStageButton() As Boolean
        Get
            Return ButtonIsStage
        End Get
    End Property
    Public ReadOnly Property StageID() As String
        Get
            Return ButtonStageID
        End Get
    End Property
    ''' <summary>
    ''' Setting the status only changes which slot the image properties return. Nothing is redrawn
    ''' or invalidated here.
    ''' </summary>
    Public Property StageStatus() As StageSituations
        Get
            Return UserStageStatus
        End Get
        Set(ByVal Value As StageSituations)
            UserStageStatus = Value
        End Set
    End Property
    Public Property TextValue() As String
        Get
            Return ButtonTextValue
        End Get
        Set(ByVal value As String)
            ButtonTextValue = value
        End Set
    End Property
    '**********Sprite Property*********
    Public ReadOnly Property Sprite() As Boolean
        Get
            Return IsSprite
        End Get
    End Property
#End Region
End Class
