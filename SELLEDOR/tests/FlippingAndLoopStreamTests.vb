Imports System.Drawing

''' <summary>
''' Rules of the flip-board faces and the looping music stream.
''' </summary>
Public Class FlippingAndLoopStreamTests

    ''' <summary>
    ''' Builds a 6080×540 sheet of 16 columns, 380 wide, each split into a top half and a bottom
    ''' half of 270 with different colours. It generates the flip set at half scale and checks that
    ''' the case comes from column 0 and that face k comes from column k+1.
    ''' </summary>
    <Fact>
    Public Sub GenerateScalesEachFaceHalfFromItsColumn()
        ' A sheet whose case column and 15 face columns each have their own colours, top and bottom.
        Dim Root As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N")) & "/"
        IO.Directory.CreateDirectory(Root & "res")
        Using Sheet As New Bitmap(6080, 540), G As Graphics = Graphics.FromImage(Sheet)
            For Column As Integer = 0 To 15
                G.FillRectangle(New SolidBrush(Color.FromArgb(255, Column * 10, 0, 0)), Column * 380, 0, 380, 270)
                G.FillRectangle(New SolidBrush(Color.FromArgb(255, Column * 10, 255, 0)), Column * 380, 270, 380, 270)
            Next
            ' The sheet is written as PNG data under res/flipping.zsi inside the temporary root,
            ' which the test points AppRoot at below.
            Sheet.Save(Root & "res/flipping.zsi", Imaging.ImageFormat.Png)
        End Using
        ' The program running in this test process keeps its own root and scale.
        Dim Running As (Root As String, Scale As SizeF) = (SELLEDOR.GlobalDeclerations.AppRoot, SELLEDOR.GlobalDeclerations.AppScale)
        ' The process-wide root and scale are swapped only around the generation. The Finally
        ' block puts them back so later tests see the original values, even if Generate throws.
        SELLEDOR.GlobalDeclerations.AppRoot = Root
        SELLEDOR.GlobalDeclerations.AppScale = New SizeF(0.5F, 0.5F)
        Dim Numbers As New SELLEDOR.FlippingNumbers
        Dim FlipSet As New SELLEDOR.FlipBitmapset
        Try
            Numbers.InitNumbers()
            Numbers.Generate(FlipSet, New SizeF(36, 50))
        Finally
            SELLEDOR.GlobalDeclerations.AppRoot = Running.Root
            SELLEDOR.GlobalDeclerations.AppScale = Running.Scale
        End Try

        ' A requested size of 36×50 at scale 0.5 is expected to give 18×25. Pixel (9,5) falls in
        ' column 0's black top half and (9,20) in its green bottom half.
        Assert.Equal(New Size(18, 25), FlipSet.CharCase.Size)
        Assert.Equal(Color.FromArgb(255, 0, 0, 0), FlipSet.CharCase.GetPixel(9, 5))
        Assert.Equal(Color.FromArgb(255, 0, 255, 0), FlipSet.CharCase.GetPixel(9, 20))
        ' Face k is expected to show red (k+1)*10, e.g. face 0 gives 10 and face 14 gives 150.
        ' Each half is 12 high, which is 25 halved and rounded down.
        For Face As Byte = 0 To 14
            Assert.Equal(New Size(18, 12), FlipSet.UpSide(Face).Size)
            Assert.Equal(Color.FromArgb(255, (Face + 1) * 10, 0, 0), FlipSet.UpSide(Face).GetPixel(9, 6))
            Assert.Equal(Color.FromArgb(255, (Face + 1) * 10, 255, 0), FlipSet.DownSide(Face).GetPixel(9, 6))
        Next
    End Sub

    <Fact>
    Public Sub LoopStreamRewindsItsSourceWhenItRunsOut()
        Dim Wave As New IO.MemoryStream
        ' IgnoreDisposeStream lets the writer finish the WAV header on dispose while the memory
        ' stream stays open for the reader.
        Using Writer As New NAudio.Wave.WaveFileWriter(New NAudio.Utils.IgnoreDisposeStream(Wave), New NAudio.Wave.WaveFormat(8000, 16, 1))
            Writer.Write({1, 2, 3, 4, 5, 6}, 0, 6)
        End Using
        Wave.Position = 0
        ' The six data bytes are three 16-bit mono samples at 8000 Hz.
        Dim Looping As New SELLEDOR.LoopStream(New NAudio.Wave.WaveFileReader(Wave))
        Dim Buffer(15) As Byte
        ' A 16-byte read takes 6 + 6 + 4 bytes, wrapping the source twice, so the position ends at
        ' 4.
        Assert.Equal(16, Looping.Read(Buffer, 0, 16))
        Assert.Equal(New Byte() {1, 2, 3, 4, 5, 6, 1, 2, 3, 4, 5, 6, 1, 2, 3, 4}, Buffer)
        Assert.Equal(4, Looping.Position)
    End Sub

End Class
