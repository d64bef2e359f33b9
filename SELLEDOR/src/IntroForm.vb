' Plays a full-screen credits intro. Load prepares looping music, the credit rows from the
' database and the drawing resources. A one-shot timer then starts a loop on the UI thread that
' runs until Escape is pressed. Each pass updates the audio-driven state (oscilloscope samples,
' channel peaks, beat circles, bouncing kaleidoscope lines) and invalidates the form. The Paint
' handler draws that state and scrolls the credits upward. On exit, resources are released, the
' intro record is updated and the form returns OK.
Imports System.Collections.ObjectModel

Public Class IntroForm
	Private CrTab As DataTable
	Private WithEvents StarterTimer As Timer
	Private RowCol As New Collection(Of IntroClass)
	Private Offy As Single = 0
	Private S As DateTime
	Private MaxMill As Single = 0

	''' <summary>
	''' One slot only, so NextCircle always wraps back to 0 and each beat reuses the same circle.
	''' </summary>
	Private CircCol(0) As CircleClass
	Private NextCircle As Integer = 0
	Private LastKey As Keys = Keys.A

	Private Refreshed As Boolean = False
	Private RefReg As Rectangle
	Private CircTiming As Integer = 0
	Private MyMusic As NAudio.Wave.WaveOut

	Private WFReader As NAudio.Wave.WaveFileReader
	' The visualisation reads its own copy of the music, so it does not move playback's position.
	Private GrafReader As NAudio.Wave.WaveFileReader

	Private LStream As LoopStream
	Private BARStream As NAudio.Wave.BlockAlignReductionStream

	Private GrafData As New Collection(Of Short)
	Private BytesPerSample As Integer
	Private OsiPen As New Pen(Color.Red, 10 * AppScale.Height)

	''' <summary>
	''' Identifier returned by dbo.SetIntro at load and passed back to it when the intro ends.
	''' </summary>
	Private INID As Long = 0
	Private SeenAll As Boolean = False
	Private LeftVolume As Double = 0
	Private RightVolume As Double = 0

	Private LeftBrush As New SolidBrush(Color.FromArgb(32, 0, 0))
	Private RightBrush As New SolidBrush(Color.FromArgb(0, 0, 32))

	Private LevelBoxes As New Collection(Of VolumeMeterClass)

	Private Fd As Brush

	Private Kaleido As New Collection(Of Rectangle)
	Private KaleidoPen As Pen
	Private CurrentBeat As Integer = 0

	Private Sub Starting(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
		Bounds = AppForm.Bounds

		AppSound.StopBg()

		'Preapre rainbow texture
		Dim BgPicFS As Bitmap = Bitmap.FromFile(GdiPath(AppRoot & "res\introbrush.zso"))
		Dim BgPic As New Bitmap(Width, Height, Imaging.PixelFormat.Format32bppArgb)
		Dim GBmp As Graphics = Graphics.FromImage(BgPic)
		GBmp.DrawImage(BgPicFS, New Rectangle(0, 0, Width, Height), New Rectangle(0, 0, 3840, 2160), GraphicsUnit.Pixel)
		GBmp.FillRectangle(New SolidBrush(Color.FromArgb(128, 0, 0, 0)), New Rectangle(0, 0, Width, Height))
		KaleidoPen = New Pen(New TextureBrush(BgPic))
		BgPicFS.Dispose()
		GBmp.Dispose()

		' Single quotes in the user name are doubled so it stays one string literal; the first
		' cell of the result is kept as INID.
		Dim DT As DataTable = Database.Retrieve("dbo.SetIntro N'" & SelledorUsr.Replace("'", "''") & "'", Nothing)
		INID = DT.Rows(0)(0)
		DT.Dispose()
		'Load resources
		Dim RawAudio() As Byte

		' The whole file is read into memory first, and both WAV readers below are built over
		' these bytes.
		Dim BinaryReader As New IO.BinaryReader(IO.File.OpenRead(AppRoot & "res\audio\crdintro.zsa"))
		RawAudio = BinaryReader.ReadBytes(BinaryReader.BaseStream.Length)
		BinaryReader.Close()

		Dim MS As New IO.MemoryStream(RawAudio, 0, RawAudio.Length)
		MyMusic = New NAudio.Wave.WaveOut

		Dim RawBytes() As Byte = MS.ToArray
		Dim BaseStream As New IO.MemoryStream(RawBytes)

		WFReader = New NAudio.Wave.WaveFileReader(BaseStream)
		GrafReader = New NAudio.Wave.WaveFileReader(New IO.MemoryStream(RawBytes))


		LStream = New LoopStream(WFReader)

		BARStream = New NAudio.Wave.BlockAlignReductionStream(NAudio.Wave.WaveFormatConversionStream.CreatePcmStream(LStream))

		MyMusic.Init(BARStream)
		' Bytes in one frame; for example, 16-bit stereo gives 16 / 8 * 2 = 4, and the
		' visualisation reads exactly one frame per loop pass.
		BytesPerSample = WFReader.WaveFormat.BitsPerSample / 8 * WFReader.WaveFormat.Channels

		Dim VM As VolumeMeterClass = Nothing

		Dim NewRed As Integer = 0
		Dim NewGreen As Integer = 0
		Dim NewBlue As Integer = 0

		' Twenty boxes per channel. Each is lit when the channel peak percentage exceeds z * 5 (0
		' to 95). Boxes 0-9 are green, 10-14 yellow and 15-19 red, each with a dim 32-level
		' version for the unlit state.
		For z As Integer = 0 To 19
			If z < 10 Then
				NewRed = 0
				NewGreen = 1
				NewBlue = 0
			ElseIf z < 15 Then
				NewRed = 1
				NewGreen = 1
				NewBlue = 0
			Else
				NewRed = 1
				NewGreen = 0
				NewBlue = 0
			End If

			VM = New VolumeMeterClass("l", _
									  z * 5, _
									  New SolidBrush(Color.FromArgb(NewRed * 255, NewGreen * 255, NewBlue * 255)), _
									  New SolidBrush(Color.FromArgb(NewRed * 32, NewGreen * 32, NewBlue * 32)), _
									  New Rectangle(z * Width / 40, _
													Height - 30 * AppScale.Height, _
																		Width / 50, _
																		30 * AppScale.Height))
			LevelBoxes.Add(VM)

			' Right boxes mirror the left ones from the right edge; with Width 1920, box 0 sits at
			' x 1872 and its left twin at x 0, both 38 wide.
			VM = New VolumeMeterClass("r", _
						  z * 5, _
						  New SolidBrush(Color.FromArgb(NewRed * 255, NewGreen * 255, NewBlue * 255)), _
						  New SolidBrush(Color.FromArgb(NewRed * 32, NewGreen * 32, NewBlue * 32)), _
						  New Rectangle(Me.Width - ((z + 1) * Width / 40), _
										Height - 30 * AppScale.Height, _
															Width / 50, _
															30 * AppScale.Height))
			LevelBoxes.Add(VM)

		Next

		' Transparent-to-black gradient over the 100 scaled pixels above the meter strip, so
		' credits fade before reaching it.
		Fd = New Drawing2D.LinearGradientBrush(New Point(0, Height - 130 * AppScale.Height), New Point(0, Height - 30 * AppScale.Height), Color.FromArgb(0, 0, 0, 0), Color.FromArgb(255, 0, 0, 0))

		For z As Integer = 0 To CircCol.Length - 1
			CircCol(z) = New CircleClass With {.Size = 0}
		Next

		CrTab = Database.Retrieve("dbo.LoadCredits", Nothing)
		LoadRows()
		Cursor.Hide()

		GrafData.Add(0)
		GrafData.Add(0)
		GrafData.Add(0)
		GrafData.Add(0)
		GrafData.Add(0)

		'reset stuff
		Offy = Height 'Credit variable

		' Load must return before the form runs, so the blocking loop is started from a 10 ms
		' timer tick instead.
		StarterTimer = New Timer
		StarterTimer.Interval = 10
		AddHandler StarterTimer.Tick, AddressOf StartSeq
		StarterTimer.Enabled = True


	End Sub


	Private Sub StartSequence()
		MyMusic.Play()
		Dim AudioLength As Long = WFReader.Length
		' Beats are 96 equal byte slices of the file; for a 9,600,000-byte file, a new circle
		' starts every 100,000 bytes of played position.
		Dim SliceLength As Double = AudioLength / 96

		Dim devEnum As NAudio.CoreAudioApi.MMDeviceEnumerator = New NAudio.CoreAudioApi.MMDeviceEnumerator()

		' Peaks come from the default multimedia render device, that is, the whole system output,
		' not this stream alone.
		Dim meter As NAudio.CoreAudioApi.MMDevice = devEnum.GetDefaultAudioEndpoint(NAudio.CoreAudioApi.DataFlow.Render, NAudio.CoreAudioApi.Role.Multimedia)

		'STARTING LOOP
		Dim bytesRead As Integer = 0
		Dim CurrentBuffer(BytesPerSample - 1) As Byte

		' Indices 0 and 2 are X coordinates and 1 and 3 are Y coordinates of a line's two ends,
		' each moving at its own speed.
		Dim LineEnds(3) As Integer
		Dim SpeedFac(3) As Integer
		LineEnds(0) = AppRnd.Next(50, Width - 50)
		LineEnds(1) = AppRnd.Next(50, Height - 50)
		LineEnds(2) = AppRnd.Next(50, Width - 50)
		LineEnds(3) = AppRnd.Next(50, Height - 50)

		SpeedFac(0) = 3
		SpeedFac(1) = 4
		SpeedFac(2) = 5
		SpeedFac(3) = 6

		' Runs on the UI thread; DoEvents lets Paint and PreviewKeyDown run, and the latter sets
		' LastKey, which ends the loop.
		Do Until LastKey = Keys.Escape

			If MyMusic.GetPosition > SliceLength * CircTiming Then
				CircTiming += 1
				SetCircleSizes()
			End If

			' One frame is read from the separate reader; each 2-byte pair becomes a Short, and
			' only the latest 32 samples are kept.
			bytesRead = GrafReader.Read(CurrentBuffer, 0, BytesPerSample)

			For index As Integer = 0 To bytesRead - 1 Step 2
				GrafData.Add(BitConverter.ToInt16(CurrentBuffer, index))
				If GrafData.Count > 32 Then GrafData.RemoveAt(0)
			Next

			LeftVolume = meter.AudioMeterInformation.PeakValues(0) * 100
			RightVolume = meter.AudioMeterInformation.PeakValues(1) * 100

			LineEnds(0) += SpeedFac(0)
			LineEnds(1) += SpeedFac(1)
			LineEnds(2) += SpeedFac(2)
			LineEnds(3) += SpeedFac(3)

			' An end that leaves the form reverses its speed and steps back, so it bounces off the
			' edge.
			If LineEnds(0) < 0 Or LineEnds(0) > Width Then
				SpeedFac(0) = -SpeedFac(0)
				LineEnds(0) += SpeedFac(0)
			End If

			If LineEnds(1) < 0 Or LineEnds(1) > Height Then
				SpeedFac(1) = -SpeedFac(1)
				LineEnds(1) += SpeedFac(1)
			End If

			If LineEnds(2) < 0 Or LineEnds(2) > Width Then
				SpeedFac(2) = -SpeedFac(2)
				LineEnds(2) += SpeedFac(2)
			End If

			If LineEnds(3) < 0 Or LineEnds(3) > Height Then
				SpeedFac(3) = -SpeedFac(3)
				LineEnds(3) += SpeedFac(3)
			End If

			' The Rectangle only carries two points: X,Y is one end and Width,Height the other. At
			' most the latest 50 lines are kept.
			Kaleido.Add(New Rectangle(LineEnds(0), LineEnds(1), LineEnds(2), LineEnds(3)))
			If Kaleido.Count > 50 Then Kaleido.RemoveAt(0)

			Invalidate()
			Application.DoEvents()
		Loop

		CrTab.Dispose()
		For Each RC As IntroClass In RowCol
			RC.Dispose()
		Next

		RowCol.Clear()
		DisposeWave()
		Dim DT As DataTable
		Dim FinState As String = "0"
		If SeenAll Then FinState = "1"
		' Records against INID whether the credits scrolled through fully at least once (1) or not
		' (0).
		DT = Database.Retrieve("dbo.SetIntro N''," & INID & "," & FinState, Nothing)
		DT.Dispose()
		Cursor.Show()
		DialogResult = Windows.Forms.DialogResult.OK
	End Sub

	Private Sub MyPainter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

		S = Now
		Dim x As Integer = 0
		Dim HeightFactor As Single = 50
		Dim WidthFactor As Integer = 3

		' Each stored line is drawn four times, reflected across the vertical and horizontal
		' centre lines.
		For Each r As Rectangle In Kaleido
			e.Graphics.DrawLine(KaleidoPen, r.X, r.Y, r.Width, r.Height)
			e.Graphics.DrawLine(KaleidoPen, Width - r.X, r.Y, Width - r.Width, r.Height)
			e.Graphics.DrawLine(KaleidoPen, r.X, Height - r.Y, r.Width, Height - r.Height)
			e.Graphics.DrawLine(KaleidoPen, Width - r.X, Height - r.Y, Width - r.Width, Height - r.Height)
		Next


		' Two mirrored traces span a third of the width, one running leftward from the right edge
		' and one rightward from the left edge. A sample is divided by 50 and scaled, so 32767
		' lands about 655 units from the middle.
		For x = 1 To GrafData.Count - 1
			e.Graphics.DrawLine(OsiPen, New Point(Width - (Width / WidthFactor) / (GrafData.Count + 1) * x, _
												  Height / 2 + (GrafData(x - 1) / HeightFactor * AppScale.Height)), _
							 New Point(Width - (Width / WidthFactor) / (GrafData.Count + 1) * (x + 1), _
											Height / 2 + (GrafData(x) / HeightFactor * AppScale.Height)))
			e.Graphics.DrawLine(OsiPen, New Point((Width / WidthFactor) / (GrafData.Count + 1) * x, _
												  Height / 2 + (GrafData(x - 1) / HeightFactor * AppScale.Height)), _
							 New Point((Width / WidthFactor) / (GrafData.Count + 1) * (x + 1), _
											Height / 2 + (GrafData(x) / HeightFactor * AppScale.Height)))
		Next


		'Draw Circle stuff
		For Each C As CircleClass In CircCol
			If C.Size > 0 Then
				e.Graphics.DrawEllipse(C.Pen, New Rectangle(C.Origin.X - C.Size / 2, C.Origin.Y - C.Size / 2, C.Size, C.Size))
				' Shrinks by 1% on each paint, so a circle contracts steadily between beats.
				C.Size *= 0.99
			End If
		Next


		'Calculate next Y entry
		Dim RowBuffer As Single = 0
		'Draw Text
		For Each IC As IntroClass In RowCol
			' Only rows inside the visible band are drawn, but RowBuffer grows from every row to
			' give the total credits height.
			If IC.Location.Y + Offy >= -IC.Size.Height AndAlso IC.Location.Y + Offy <= Height Then
				e.Graphics.DrawImage(IC.Image, New PointF(IC.Location.X + (Width / 2), IC.Location.Y + Offy))
			End If
			RowBuffer = Math.Max(RowBuffer, IC.Location.Y + IC.Size.Height)
		Next

		e.Graphics.FillRectangle(Fd, 0, Height - 130 * AppScale.Height, Width, 100 * AppScale.Height)
		e.Graphics.FillRectangle(Brushes.Black, 0, Height - 30 * AppScale.Height, Width, 30 * AppScale.Height)

		' Scroll speed is tied to the paint rate: one scaled pixel per paint.
		Offy -= AppScale.Height

		For Each VM As VolumeMeterClass In LevelBoxes
			If VM.Channel = "l" Then
				If LeftVolume > VM.MaxLevel Then
					e.Graphics.FillRectangle(VM.FullBrush, VM.Bounds)
				Else
					e.Graphics.FillRectangle(VM.EmptyBrush, VM.Bounds)
				End If
			Else
				If RightVolume > VM.MaxLevel Then
					e.Graphics.FillRectangle(VM.FullBrush, VM.Bounds)
				Else
					e.Graphics.FillRectangle(VM.EmptyBrush, VM.Bounds)
				End If
			End If
		Next

		' Once the last row has passed above the top, the credits restart from the bottom and
		' count as seen.
		If Offy < -RowBuffer Then
			Offy = Height
			SeenAll = True
		End If

		' Logs the slowest and the current paint time in milliseconds.
		MaxMill = Math.Max(MaxMill, (Now - S).TotalMilliseconds)
		Console.WriteLine(MaxMill.ToString("#,##0.0000") & " :: " & (Now - S).TotalMilliseconds.ToString("#,##0.0000") & vbCr)
	End Sub
	Private Sub DisposeWave()
		If MyMusic IsNot Nothing Then
			If MyMusic.PlaybackState <> NAudio.Wave.PlaybackState.Stopped Then MyMusic.Stop()
			MyMusic.Dispose()
			MyMusic = Nothing
		End If
		If BARStream IsNot Nothing Then
			BARStream.Dispose()
			BARStream = Nothing
		End If

		If LStream IsNot Nothing Then
			LStream.Dispose()
			LStream = Nothing
		End If

		If WFReader IsNot Nothing Then
			WFReader.Dispose()
			WFReader = Nothing
		End If
		If GrafReader IsNot Nothing Then GrafReader.Dispose()
	End Sub

	''' <summary>
	''' The timer is unhooked and disposed first so the sequence starts only once.
	''' </summary>
	Private Sub StartSeq(ByVal Sender As Object, ByVal e As System.EventArgs)
		StarterTimer.Enabled = False
		RemoveHandler StarterTimer.Tick, AddressOf StartSeq
		StarterTimer.Dispose()
		StartSequence()
	End Sub
	Private Sub SetCircleSizes()
		With CircCol(NextCircle)
			.Size = 200 * AppScale.Height
			.Origin = New Point(AppRnd.Next(0, Width), AppRnd.Next(0, Height))
			If .Pen IsNot Nothing Then .Pen.Dispose()
			' The old pen is disposed before it is replaced; each colour component is 128 to 254,
			' since the upper bound of Next is exclusive.
			.Pen = New Pen(Color.FromArgb(AppRnd.Next(128, 255), AppRnd.Next(128, 255), AppRnd.Next(128, 255)), AppScale.Height * 10)
		End With
		NextCircle = ((NextCircle + 1) Mod (CircCol.Count))
	End Sub
	Private Sub LoadRows()
		Dim G As Graphics = Me.CreateGraphics
		Dim LastY As Single = 0
		Dim LastLeft As Single = 0
		Dim LastRight As Single = 0

		Dim NewCircles As IntroClass = Nothing

		For X As Integer = 0 To CrTab.Rows.Count - 1
			' Each row is built from column 1 at the bottom of the previous row, stacking the
			' credits downward; X is relative to the form's centre, which is added when painting.
			NewCircles = New IntroClass(CrTab.Rows(X)(1), LastY, G)
			LastY = NewCircles.Location.Y + NewCircles.Size.Height
			LastLeft = Math.Min(LastLeft, NewCircles.Location.X)
			LastRight = Math.Max(LastRight, NewCircles.Location.X + NewCircles.Size.Width)
			RowCol.Add(NewCircles)
		Next
		RefReg = New Rectangle(LastLeft + Width / 2, 0, LastRight - LastLeft, Height)
		G.Dispose()
	End Sub

	''' <summary>
	''' Only records the key; the loop in StartSequence polls it.
	''' </summary>
	Private Sub QuitForm(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles Me.PreviewKeyDown
		LastKey = e.KeyCode
	End Sub

End Class
