Public Class FlippingNumbers

    Private UpSides(14) As Bitmap
    Private DnSides(14) As Bitmap
    Private FlCase As Bitmap

    ''' <summary>
    ''' The sheet holds the empty case at x 0 to 380 and then 15 faces in 380-pixel columns. Each
    ''' face's upper half is at y 0 to 270 and its lower half at y 270 to 540, so the sheet must be
    ''' at least 380 * 16 = 6080 pixels wide.
    ''' </summary>
    Public Sub InitNumbers()
        Dim FlipSheet As Bitmap = Bitmap.FromFile(GdiPath(AppRoot & "res\flipping.zsi"))

        Dim idx As Integer
        FlCase = New Bitmap(380, 540, Imaging.PixelFormat.Format32bppArgb)
        G = Graphics.FromImage(FlCase)
        G.DrawImage(FlipSheet, New Rectangle(0, 0, 380, 540), New Rectangle(0, 0, 380, 540), GraphicsUnit.Pixel)
        G.Dispose()

        For idx = 0 To 14
            UpSides(idx) = New Bitmap(380, 270, Imaging.PixelFormat.Format32bppArgb)
            G = Graphics.FromImage(UpSides(idx))
            ' Face idx starts one column right of the case: face 0 at x 380, face 14 at x 5700.
            G.DrawImage(FlipSheet, New Rectangle(0, 0, 380, 270), New Rectangle((380 * (idx + 1)), 0, 380, 270), GraphicsUnit.Pixel)
            G.Dispose()
            DnSides(idx) = New Bitmap(380, 270, Imaging.PixelFormat.Format32bppArgb)
            G = Graphics.FromImage(DnSides(idx))
            G.DrawImage(FlipSheet, New Rectangle(0, 0, 380, 270), New Rectangle((380 * (idx + 1)), 270, 380, 270), GraphicsUnit.Pixel)
            G.Dispose()
        Next
        FlipSheet.Dispose()

    End Sub

    ''' <summary>
    ''' Fills a set with the case and the 15 faces InitNumbers loaded, scaled to one character of
    ''' CharSize layout pixels on this screen: each face half is half the case's height.
    ''' </summary>
    Public Sub Generate(ByVal FlipSet As FlipBitmapset, ByVal CharSize As SizeF)
        Dim CharWidth As Integer = Math.Max(1, CInt(CharSize.Width * AppScale.Width))
        Dim CharHeight As Integer = Math.Max(2, CInt(CharSize.Height * AppScale.Height))
        FlipSet.CharCase = Scaled(FlCase, CharWidth, CharHeight)
        For idx As Byte = 0 To 14
            FlipSet.UpSide(idx) = Scaled(UpSides(idx), CharWidth, CharHeight \ 2)
            FlipSet.DownSide(idx) = Scaled(DnSides(idx), CharWidth, CharHeight \ 2)
        Next
    End Sub

    Private Function Scaled(ByVal Source As Bitmap, ByVal Width As Integer, ByVal Height As Integer) As Bitmap
        Scaled = New Bitmap(Width, Height, Imaging.PixelFormat.Format32bppArgb)
        G = Graphics.FromImage(Scaled)
        G.DrawImage(Source, New Rectangle(0, 0, Width, Height))
        G.Dispose()
    End Function

End Class

Public Class FlipBitmapset
    Private OutUps(14) As Bitmap
    Private OutDns(14) As Bitmap
    Private OutCse As Bitmap
    Default Public Property UpSide(ByVal idx As Byte) As Bitmap
        Get
            Return OutUps(idx)
        End Get

        Set(ByVal value As Bitmap)
            OutUps(idx) = value
        End Set
    End Property
    Public Property DownSide(ByVal idx As Byte) As Bitmap
        Get
            Return OutDns(idx)
        End Get
        Set(ByVal value As Bitmap)
            OutDns(idx) = value
        End Set
    End Property
    Public Property CharCase() As Bitmap
        Get
            Return OutCse
        End Get
        Set(ByVal value As Bitmap)
            OutCse = value
        End Set
    End Property
End Class

Public Class FlipBoard
    Private OutValue As String = " " 'Will be used to track the value being printed into.
    Private OutLength As Integer '# of flipping characters on board.
    Private OutFlipSet As FlipBitmapset 'Bitmapset that will be applied on all the letters involved.
    Private OutVisible As Boolean = False 'Flip boards are hidden by default.
    Private OutBounds As Rectangle 'Relative on-screen location of this board.
    Private OutImage As Bitmap 'Bitmap that'll be used for onscreen printing.
    Public FlipChars() As FlipChar 'Array of all characters involved.
    Public fxQueue As New Collections.ObjectModel.Collection(Of String) 'FX jobs are queued to avoid conflicts if other flip things are going on.
    Public fxChannel As Integer = 51 'Default sound channel to play sounds on.
    Public ValueToPrint As String = "" 'Holds value that will be printed... <- usually.
    Private StepNowSpin As Single = 0
    Public Sub SetPrintValue(ByVal Vl As String)
        'Designed to supply the initial value to print... <- usually.
        ValueToPrint = Vl

    End Sub

    Public Sub Initiate(ByVal Length As Integer, ByVal FlipSet As FlipBitmapset, ByVal Location As Drawing.Point)
        'Create flipboard with certain amount of characters and apply an image set.
        OutLength = Length
        OutFlipSet = FlipSet
        OutBounds = New Rectangle(New Drawing.Point(Location.X * AppScale.Width, Location.Y * AppScale.Height), New Drawing.Size(FlipSet.CharCase.Width * OutLength, FlipSet.CharCase.Height))
        ReDim FlipChars(Length - 1)
        For idx As Integer = 0 To Length - 1
            FlipChars(idx) = New FlipChar
            With FlipChars(idx)
                .FlipSet = FlipSet
                .Parent = Me
            End With
        Next

    End Sub

    Public Sub Print(ByVal Number As String)
        'Start printing process right away, at uninterrupted speed.
        OutValue = Number
        ' This pads with spaces on the left and keeps the rightmost OutLength characters. With
        ' length 4, "12" becomes "  12" and "12345" becomes "2345".
        Number = Right(StrDup(OutLength, " ") & Number, OutLength)
        For idx As Integer = 0 To OutLength - 1
            FlipChars(idx).TargetValue = Mid(Number, idx + 1, 1)

        Next
        Dim AllDone As Boolean = True, WasDone As Boolean = False
        Dim StepNow As Single = 0, charIdx As Single
        Do
            AllDone = True
            ' StepNow grows by 0.5 per pass, so one more character joins the flipping every second
            ' pass, from left to right.
            For charIdx = 0 To Int(StepNow)
                ' Flip comes first and And does not short-circuit, so every joined character moves
                ' on each pass.
                AllDone = FlipChars(charIdx).Flip() And AllDone
            Next

            ' The board is not finished until every character has joined this pass, even if the
            ' earlier ones already match.
            If StepNow <> OutLength - 1 Then AllDone = False
            StepNow = Math.Min(StepNow + 0.5, OutLength - 1)
            If OutImage IsNot Nothing Then OutImage.Dispose()

            OutImage = New Bitmap(OutBounds.Width, OutBounds.Height, Imaging.PixelFormat.Format32bppArgb)
            G = Graphics.FromImage(OutImage)
            For idx2 As Integer = 0 To OutLength - 1
                G.DrawImage(FlipChars(idx2).Img, New Point(idx2 * FlipChars(idx2).Img.Width, 0))

            Next
            G.Dispose()
            AppForm.Invalidate(OutBounds)
            WasDone = AllDone
        Loop Until WasDone

    End Sub

    Public Function StepPrint() As Boolean
        'Using ValueToPrint as buffer, step one click of print.
        Dim CurPrint As String = ValueToPrint
        OutValue = CurPrint
        CurPrint = Right(StrDup(OutLength, " ") & CurPrint, OutLength)
        For idx As Integer = 0 To OutLength - 1
            FlipChars(idx).TargetValue = Mid(CurPrint, idx + 1, 1)
        Next

        Dim AllDone As Boolean = True
        ' Unlike Print, all characters turn together and no sound is queued.
        StepNowSpin = OutLength - 1
        Dim charIdx As Single
        AllDone = True
        For charIdx = 0 To Int(StepNowSpin)
            AllDone = FlipChars(charIdx).Flip(False) And AllDone
        Next

        If OutImage IsNot Nothing Then OutImage.Dispose()
        OutImage = New Bitmap(OutBounds.Width, OutBounds.Height, Imaging.PixelFormat.Format32bppArgb)
        G = Graphics.FromImage(OutImage)
        For idx2 As Integer = 0 To OutLength - 1
            G.DrawImage(FlipChars(idx2).Img, New Point(idx2 * FlipChars(idx2).Img.Width, 0))

        Next
        G.Dispose()
        ' Nothing is invalidated here, so the caller must repaint. It returns True once every
        ' character shows its target.
        Return AllDone

    End Function

    Public ReadOnly Property BoardValue() As String
        Get
            Return OutValue
        End Get

    End Property

    Public Property Length() As Integer
        Get
            Return OutLength
        End Get
        Set(ByVal value As Integer)
            OutLength = value
        End Set
    End Property
    Public Property FlipSet() As FlipBitmapset
        Get
            Return OutFlipSet
        End Get
        Set(ByVal value As FlipBitmapset)
            OutFlipSet = value
        End Set
    End Property
    Public Property Visible() As Boolean
        Get
            Return OutVisible
        End Get
        Set(ByVal value As Boolean)
            OutVisible = value
        End Set
    End Property
    Public ReadOnly Property Bounds() As Rectangle
        Get
            Return OutBounds

        End Get
    End Property
    Public ReadOnly Property Img() As Bitmap
        Get
            Return OutImage
        End Get
    End Property
End Class

Public Class FlipChar
    Private OutTargetValue As String = " " 'Value used to track what the target I'm flipping towards.
    Private CurrentValue As String = " " 'Value used to track that I'm currently displaying.
    Private OutFlipSet As FlipBitmapset 'Bitmapset that will be applied to the appropriate letters I need.
    Private Order As String = " 0123456789.,;:" 'Order in which the characters will be iterated when flipping.
    Private OutImage As Bitmap 'Bitmap that will hold the print.
    Private Tgr As Graphics 'Transient Graphics.
    Private CurIdx, NxtIdx As Byte
    Public Parent As FlipBoard
    Private LastPos As Single = 0
    ''' <summary>
    ''' AppRnd.Next(15, 25) excludes 25, so Stepper ranges from 1.5 to 2.4. Each character therefore
    ''' turns at its own pace.
    ''' </summary>
    Private Stepper As Single = AppRnd.Next(15, 25) / 10 'Here's the thing with finer motions - the larger up side will drop faster and leaf the lower
    'one behind, therefore it's necessary to distract both steps a liitle bitlike 1.5 and 2.5 times.
    Public Function Flip(Optional ByVal ApplySound As Boolean = True) As Boolean
        'No biggie: simply, hop to next letter in order.
        Flip = True
        ' Every character a board is given must appear in Order. Otherwise it never equals
        ' TargetValue, Flip never returns True and Print never leaves its loop.
        CurIdx = InStr(Order, CurrentValue) - 1
        ' Characters only turn forward and wrap from ':' back to ' ', so a change can take up to
        ' 14 steps.
        NxtIdx = (CurIdx + 1) Mod Order.Length
        If CurrentValue = TargetValue Then
            'There's nothing to do.
            If OutImage IsNot Nothing Then OutImage.Dispose()
            OutImage = OutFlipSet.CharCase.Clone
            Tgr = Graphics.FromImage(OutImage)
            Tgr.DrawImage(OutFlipSet.UpSide(CurIdx), New Point(0, 0))
            ' The face sizes are taken from face 1, so all faces must share one size.
            Tgr.DrawImage(OutFlipSet.DownSide(CurIdx), New Point(0, OutImage.Height - OutFlipSet.DownSide(1).Height))
            Tgr.Dispose()
            LastPos = 0
            Flip = True
        Else
            'Something needs to be done.
            Flip = False
            If OutImage IsNot Nothing Then OutImage.Dispose()
            OutImage = OutFlipSet.CharCase.Clone
            Tgr = Graphics.FromImage(OutImage)
            ' In the first half the current upper face is squashed down into a shrinking
            ' rectangle, which uncovers the next upper face behind it.
            If LastPos < OutFlipSet.CharCase.Height / 2 Then
                Tgr.DrawImage(OutFlipSet.UpSide(NxtIdx), New Point(0, 0))
                Tgr.DrawImage(OutFlipSet.DownSide(CurIdx), New Point(0, OutImage.Height - OutFlipSet.DownSide(1).Height))
                Tgr.DrawImage(OutFlipSet.UpSide(CurIdx), New Rectangle(0, LastPos, OutFlipSet.UpSide(1).Width, OutFlipSet.UpSide(1).Height - LastPos))
                Tgr.Dispose()
            Else
                ' In the second half the next lower face grows down from the middle over the
                ' current one.
                Tgr.DrawImage(OutFlipSet.UpSide(NxtIdx), New Point(0, 0))
                Tgr.DrawImage(OutFlipSet.DownSide(CurIdx), New Point(0, OutImage.Height - OutFlipSet.DownSide(1).Height))
                Tgr.DrawImage(OutFlipSet.DownSide(NxtIdx), New Rectangle(0, OutFlipSet.CharCase.Height - OutFlipSet.UpSide(1).Height, OutFlipSet.UpSide(1).Width, LastPos - OutFlipSet.CharCase.Height / 2))
                Tgr.Dispose()
            End If
            ' The advance is tested before LastPos moves, so the fully turned frame is shown once
            ' before the value changes.
            If LastPos = OutFlipSet.CharCase.Height Then
                CurrentValue = Mid(Order, NxtIdx + 1, 1)
                LastPos = 0
                ' One sound job is queued per completed step, not per Flip call.
                If ApplySound Then Parent.fxQueue.Add("flip")
            End If
            ' The clamp makes LastPos land exactly on CharCase.Height, which the equality check
            ' above depends on. With Stepper 2 and 270-high halves, LastPos goes 0, 135, 270, 405,
            ' 540, and the next character starts at 135.
            LastPos = Math.Min(OutFlipSet.CharCase.Height, LastPos + OutFlipSet.UpSide(1).Height / Stepper)
            ' Print loops without returning, so this lets the window repaint between frames. Other
            ' queued events can also run mid-print.
            Application.DoEvents()

        End If

    End Function
    Public Property FlipSet() As FlipBitmapset
        Get
            Return OutFlipSet
        End Get
        Set(ByVal value As FlipBitmapset)
            OutFlipSet = value
        End Set
    End Property
    Public Property TargetValue() As String
        Get
            Return OutTargetValue
        End Get
        Set(ByVal value As String)
            OutTargetValue = value
        End Set
    End Property
    Public ReadOnly Property Img() As Bitmap
        'Before returning the image itself, ensure that it actually exists.
        Get
            ' Before the first Flip, the character shows face 0, the blank.
            If OutImage Is Nothing Then
                OutImage = OutFlipSet.CharCase.Clone
                Tgr = Graphics.FromImage(OutImage)
                Tgr.DrawImage(OutFlipSet.UpSide(0), New Point(0, 0))
                Tgr.DrawImage(OutFlipSet.DownSide(0), New Point(0, OutImage.Height - OutFlipSet.DownSide(1).Height))
                Tgr.Dispose()
            End If
            Return OutImage
        End Get
    End Property
End Class
