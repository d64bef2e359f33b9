''' <summary>
''' Builds LogoFrames by cutting the logo parts from one sprite sheet, scaling them to the screen,
''' and drawing each rotation step into its own bitmap.
''' </summary>
Public Module LogoAnim
    ' GearStructure stores the Source and Destination
    ' for each of the parts of the Logo, 
    '
    ' Source is the origin of the given part on the 
    ' original png file from the images.xmm file.
    ' This varibale should not be changed and is raelly
    ' used only for Convenience.
    '
    ' Derstination is the corresponding place for each 
    ' part to be placed in the final Logo position
    ' on the splash screen.
    '
    ' PngImage is I guess what it says, after generating
    ' positions, the Image's of the parts got ready to 
    ' be processed to come up with different Logo orientations
    Private Structure GearStructure
        ''' <summary>
        ''' Destination holds 2000-unit logo coordinates until ReScale replaces them with screen
        ''' pixels.
        ''' </summary>
        Dim Source As RectangleF
        Dim Destination As RectangleF
        Dim PngImage As Bitmap
    End Structure

    ' A temporary graphics instance to facilitate work with 
    ' generating orientations and animations 
    Private Grp As Graphics


    Private OtGear, InHead, OtSpin, InSpin, RtGear, ITGear, ILGear, IRGear, MtGear As GearStructure
    ' Angle step defines the step within which animation frames 
    ' will be created, the Lower this number the smother the animation
    ' but at same time recources required grow
    Private AngleStep As Single = 0.5

    ' List of frames will be stored here, the goal is to create the 
    ' appropriate amount of frames (which I have currently put at a static 
    ' 720 per rotation ) to use in an animation of the rotating gear
    ' on the splash screen.
    Public LogoFrames(360 / AngleStep - 1) As Bitmap

    ' Create-Frames is the main function responsible for
    ' creating the gif to be used to insert into the
    ' loading splash screen
    Public Sub CreateFrames()

        '### SETTING UP SOURCE RECTANGLES ####
        OtGear.Source = New RectangleF(0, 0, 2000, 2000)
        ' Progress ticks carry no data, since sender and e are Nothing, so handlers can only count
        ' them. With AngleStep 0.5, one run raises 41158 ticks: 118 during setup and 57 for each
        ' of the 720 frames.
        RaiseEvent FrameProgressChanged(Nothing, Nothing)
        InHead.Source = New RectangleF(2000, 0, 944, 1130)
        RaiseEvent FrameProgressChanged(Nothing, Nothing)
        OtSpin.Source = New RectangleF(2390, 1130, 210, 210)
        RaiseEvent FrameProgressChanged(Nothing, Nothing)
        InSpin.Source = New RectangleF(2600, 1130, 210, 210)
        RaiseEvent FrameProgressChanged(Nothing, Nothing)
        RtGear.Source = New RectangleF(2000, 1130, 390, 390)
        RaiseEvent FrameProgressChanged(Nothing, Nothing)
        ITGear.Source = New RectangleF(2390, 1340, 90, 90)
        RaiseEvent FrameProgressChanged(Nothing, Nothing)
        ILGear.Source = New RectangleF(2480, 1340, 90, 90)
        RaiseEvent FrameProgressChanged(Nothing, Nothing)
        IRGear.Source = New RectangleF(2570, 1340, 90, 90)
        RaiseEvent FrameProgressChanged(Nothing, Nothing)
        MtGear.Source = New RectangleF(2660, 1340, 90, 90)
        RaiseEvent FrameProgressChanged(Nothing, Nothing)
        '### DONE WITH SOURCE RECTANGLES ####

        '### SETTING UP FINAL FORM RECTANGLE ####
        OtGear.Destination = New RectangleF(0, 0, 2000, 2000)
        RaiseEvent FrameProgressChanged(Nothing, Nothing)
        InHead.Destination = New RectangleF(528, 435, 944, 1130)
        RaiseEvent FrameProgressChanged(Nothing, Nothing)
        OtSpin.Destination = New RectangleF(1331, 506, 210, 210)
        RaiseEvent FrameProgressChanged(Nothing, Nothing)
        InSpin.Destination = New RectangleF(1177, 584, 210, 210)
        RaiseEvent FrameProgressChanged(Nothing, Nothing)
        RtGear.Destination = New RectangleF(877, 647, 390, 390)
        RaiseEvent FrameProgressChanged(Nothing, Nothing)
        ITGear.Destination = New RectangleF(1027, 726, 90, 90)
        RaiseEvent FrameProgressChanged(Nothing, Nothing)
        ILGear.Destination = New RectangleF(969, 839, 90, 90)
        RaiseEvent FrameProgressChanged(Nothing, Nothing)
        IRGear.Destination = New RectangleF(1085, 839, 90, 90)
        RaiseEvent FrameProgressChanged(Nothing, Nothing)
        MtGear.Destination = New RectangleF(1027, 797, 90, 90)
        RaiseEvent FrameProgressChanged(Nothing, Nothing)
        '### DONE WITH SOURCE RECTANGLES ####

        '### RESCALING TO THE FULL SIZED LOGO ####
        OtGear.Destination = ReScale(OtGear)
        ' All ReScale calls must finish before LdBmp, which sizes each part bitmap from the scaled
        ' Destination. Each part is then resampled once instead of on every frame.
        RaiseEvent FrameProgressChanged(Nothing, Nothing)
        InHead.Destination = ReScale(InHead)
        RaiseEvent FrameProgressChanged(Nothing, Nothing)
        OtSpin.Destination = ReScale(OtSpin)
        RaiseEvent FrameProgressChanged(Nothing, Nothing)
        InSpin.Destination = ReScale(InSpin)
        RaiseEvent FrameProgressChanged(Nothing, Nothing)
        RtGear.Destination = ReScale(RtGear)
        RaiseEvent FrameProgressChanged(Nothing, Nothing)
        ITGear.Destination = ReScale(ITGear)
        RaiseEvent FrameProgressChanged(Nothing, Nothing)
        ILGear.Destination = ReScale(ILGear)
        RaiseEvent FrameProgressChanged(Nothing, Nothing)
        IRGear.Destination = ReScale(IRGear)
        RaiseEvent FrameProgressChanged(Nothing, Nothing)
        MtGear.Destination = ReScale(MtGear)
        RaiseEvent FrameProgressChanged(Nothing, Nothing)
        '### SIZE SCALING COMPLETED ####

        '### SETTING UP IMAGES ####
        OtGear.PngImage = LdBmp(OtGear)
        RaiseEvent FrameProgressChanged(Nothing, Nothing)
        InHead.PngImage = LdBmp(InHead)
        RaiseEvent FrameProgressChanged(Nothing, Nothing)
        OtSpin.PngImage = LdBmp(OtSpin)
        RaiseEvent FrameProgressChanged(Nothing, Nothing)
        InSpin.PngImage = LdBmp(InSpin)
        RaiseEvent FrameProgressChanged(Nothing, Nothing)
        RtGear.PngImage = LdBmp(RtGear)
        RaiseEvent FrameProgressChanged(Nothing, Nothing)
        ITGear.PngImage = LdBmp(ITGear)
        RaiseEvent FrameProgressChanged(Nothing, Nothing)
        ILGear.PngImage = LdBmp(ILGear)
        RaiseEvent FrameProgressChanged(Nothing, Nothing)
        IRGear.PngImage = LdBmp(IRGear)
        RaiseEvent FrameProgressChanged(Nothing, Nothing)
        MtGear.PngImage = LdBmp(MtGear)
        RaiseEvent FrameProgressChanged(Nothing, Nothing)
        '### IMAGES SETUP COMPLETE ####

        Dim i As Integer = 0
        RaiseEvent FrameProgressChanged(Nothing, Nothing)
        ' Runs 360 / 0.5 = 720 times and fills LogoFrames(0) to LogoFrames(719), matching the
        ' bound taken from AngleStep when the module starts. The value 0.5 is exact in binary, so
        ' the Single steps do not drift.
        For Angle As Single = 0 To (360 - AngleStep) Step AngleStep
            RaiseEvent FrameProgressChanged(Nothing, Nothing)
            ' Frames are square, with a side of AppScale.Height * AppLogoHeigth pixels, the same
            ' size ReScale maps the 2000-unit logo onto. Premultiplied ARGB keeps transparency.
            LogoFrames(i) = New Bitmap(AppScale.Height * AppLogoHeigth, AppScale.Height * AppLogoHeigth, Imaging.PixelFormat.Format32bppPArgb)
            Grp = Graphics.FromImage(LogoFrames(i))

            ''### ROTATION CSV PROCESSING ####
            Grp.DrawImage(OtGear.PngImage, CornerCalculator(OtGear, Angle, False))
            Grp.DrawImage(InHead.PngImage, InHead.Destination)
            ' The multipliers set turns per cycle. While the outer gear turns once, the spins turn
            ' 7.5 times, RtGear 3.75 times and the four small gears 11.25 times. Only InSpin and
            ' MtGear turn clockwise.
            Grp.DrawImage(OtSpin.PngImage, CornerCalculator(OtSpin, Angle * 7.5, False))
            Grp.DrawImage(InSpin.PngImage, CornerCalculator(InSpin, Angle * 7.5, True))
            Grp.DrawImage(RtGear.PngImage, CornerCalculator(RtGear, Angle * 3.75, False))
            Grp.DrawImage(MtGear.PngImage, CornerCalculator(MtGear, Angle * 2.25 * 5, True))
            Grp.DrawImage(ITGear.PngImage, CornerCalculator(ITGear, Angle * 2.25 * 5, False))
            Grp.DrawImage(ILGear.PngImage, CornerCalculator(ILGear, Angle * 2.25 * 5, False))
            Grp.DrawImage(IRGear.PngImage, CornerCalculator(IRGear, Angle * 2.25 * 5, False))
            ''### CONFIGURATION COMPLETED ####

            Grp.Dispose()
            i = i + 1
        Next Angle

    End Sub

    ' This function turns Gr from its original state 
    ' to the correct form of visualization depending on System Resolution
    Private Function ReScale(ByVal Gr As GearStructure) As RectangleF
        Dim temp As New RectangleF

        RaiseEvent FrameProgressChanged(Nothing, Nothing)
        ' "/" is floating-point division, so AppLogoHeigth / 2000 is not truncated. For a
        ' 400-pixel logo the factor is 0.2, and InHead's (528, 435, 944, 1130) becomes (105.6, 87,
        ' 188.8, 226).
        temp.X = Gr.Destination.X * AppScale.Height * (AppLogoHeigth / 2000)

        RaiseEvent FrameProgressChanged(Nothing, Nothing)
        temp.Y = Gr.Destination.Y * AppScale.Height * (AppLogoHeigth / 2000)

        RaiseEvent FrameProgressChanged(Nothing, Nothing)
        temp.Width = Gr.Destination.Width * AppScale.Height * (AppLogoHeigth / 2000)

        RaiseEvent FrameProgressChanged(Nothing, Nothing)
        temp.Height = Gr.Destination.Height * AppScale.Height * (AppLogoHeigth / 2000)

        RaiseEvent FrameProgressChanged(Nothing, Nothing)
        Return temp
    End Function

    ' This function returns the image of the given gear
    Private Function LdBmp(ByVal Gr As GearStructure) As Bitmap
        ' Width and height are converted to whole pixels. If scaling rounds a part's size to 0,
        ' the Bitmap constructor throws.
        Dim t As New Bitmap(Gr.Destination.Width, Gr.Destination.Height, Imaging.PixelFormat.Format32bppPArgb)
        RaiseEvent FrameProgressChanged(Nothing, Nothing)
        ' Grp is shared with CreateFrames. LdBmp finishes before the frame loop reuses it, but
        ' frame building must never run twice at once.
        Grp = Graphics.FromImage(t)

        RaiseEvent FrameProgressChanged(Nothing, Nothing)
        ' Each read of the resource makes a new bitmap, so this one is released once drawn.
        Using Parts As Bitmap = My.Resources.zekalogoparts
            Grp.DrawImage(Parts, New RectangleF(0, 0, Gr.Destination.Width, Gr.Destination.Height), Gr.Source, GraphicsUnit.Pixel)
        End Using

        RaiseEvent FrameProgressChanged(Nothing, Nothing)
        Grp.Dispose()

        RaiseEvent FrameProgressChanged(Nothing, Nothing)
        Return t
    End Function
    ''' <summary>
    ''' Returns the upper-left, upper-right and lower-left corners that DrawImage needs to draw the
    ''' part rotated by Angle degrees around its centre. Only Height is used, so parts must be
    ''' square; InHead is never passed here.
    ''' </summary>
    Private Function CornerCalculator(ByVal Gr As GearStructure, ByVal Angle As Single, ByVal ClockWise As Boolean) As PointF()
        Dim Origin As New PointF(Gr.Destination.X, Gr.Destination.Y)
        Dim Side As Single

        RaiseEvent FrameProgressChanged(Nothing, Nothing)
        Side = Gr.Destination.Height

        RaiseEvent FrameProgressChanged(Nothing, Nothing)
        Dim Corners(0 To 2) As PointF

        RaiseEvent FrameProgressChanged(Nothing, Nothing)
        If ClockWise = True Then

            RaiseEvent FrameProgressChanged(Nothing, Nothing)
            ' Each corner lies half a diagonal, h / √2, from the centre. Sin gives x and minus cos
            ' gives y, with y growing downward, so larger angles turn clockwise on screen. At
            ' Angle 0 the upper-left corner at -45 degrees lands on (X, Y).
            Corners(0) = New PointF(Origin.X + (Side / 2) + Math.Sin((Math.PI / 180) * (Angle - 45)) * (Math.Sqrt(2 * (Side ^ 2))) / 2, Origin.Y + (Side / 2) - Math.Cos((Math.PI / 180) * (Angle - 45)) * (Math.Sqrt(2 * (Side ^ 2))) / 2)

            RaiseEvent FrameProgressChanged(Nothing, Nothing)
            Corners(1) = New PointF(Origin.X + (Side / 2) + Math.Sin((Math.PI / 180) * (Angle + 45)) * (Math.Sqrt(2 * (Side ^ 2))) / 2, Origin.Y + (Side / 2) - Math.Cos((Math.PI / 180) * (Angle + 45)) * (Math.Sqrt(2 * (Side ^ 2))) / 2)

            RaiseEvent FrameProgressChanged(Nothing, Nothing)
            Corners(2) = New PointF(Origin.X + (Side / 2) + Math.Sin((Math.PI / 180) * (Angle - 135)) * (Math.Sqrt(2 * (Side ^ 2))) / 2, Origin.Y + (Side / 2) - Math.Cos((Math.PI / 180) * (Angle - 135)) * (Math.Sqrt(2 * (Side ^ 2))) / 2)

            RaiseEvent FrameProgressChanged(Nothing, Nothing)
        Else

            RaiseEvent FrameProgressChanged(Nothing, Nothing)
            ' Using 360 - Angle mirrors the angle, so the same corners turn counter-clockwise.
            Corners(0) = New PointF(Origin.X + (Side / 2) + Math.Sin((Math.PI / 180) * (360 - Angle - 45)) * (Math.Sqrt(2 * (Side ^ 2))) / 2, Origin.Y + (Side / 2) - Math.Cos((Math.PI / 180) * (360 - Angle - 45)) * (Math.Sqrt(2 * (Side ^ 2))) / 2)

            RaiseEvent FrameProgressChanged(Nothing, Nothing)
            Corners(1) = New PointF(Origin.X + (Side / 2) + Math.Sin((Math.PI / 180) * (360 - Angle + 45)) * (Math.Sqrt(2 * (Side ^ 2))) / 2, Origin.Y + (Side / 2) - Math.Cos((Math.PI / 180) * (360 - Angle + 45)) * (Math.Sqrt(2 * (Side ^ 2))) / 2)

            RaiseEvent FrameProgressChanged(Nothing, Nothing)
            Corners(2) = New PointF(Origin.X + (Side / 2) + Math.Sin((Math.PI / 180) * (360 - Angle - 135)) * (Math.Sqrt(2 * (Side ^ 2))) / 2, Origin.Y + (Side / 2) - Math.Cos((Math.PI / 180) * (360 - Angle - 135)) * (Math.Sqrt(2 * (Side ^ 2))) / 2)

            RaiseEvent FrameProgressChanged(Nothing, Nothing)

        End If

        Return Corners
    End Function
    ''' <summary>
    ''' Raised on the thread running CreateFrames. If that is a worker thread, handlers must marshal
    ''' control updates to the UI thread.
    ''' </summary>
    Public Event FrameProgressChanged(sender As Object, e As EventArgs)

End Module
