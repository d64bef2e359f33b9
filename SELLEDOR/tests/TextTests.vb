Imports System.Drawing

''' <summary>
''' Rules of the story text that the readings rest on: its layout on the board and its scrambling.
''' </summary>
Public Class TextTests

    <Fact>
    Public Sub AWordWiderThanTheBoardIsLaidOutAndAFourLetterWordIsScrambled()
        ' A word wider than the board stands alone on its line instead of being moved on for ever.
        Dim Rendered As Bitmap = Nothing
        Dim Layout As New Threading.Thread(Sub() Rendered = SELLEDOR.Graphic.RenderText("Çekoslovakyalılaştıramadıklarımızdan", 40, 300, "Calibri", New SolidBrush(Color.White))) With {.IsBackground = True}
        Layout.Start()
        Assert.True(Layout.Join(60000), "the layout did not end")
        Assert.Equal(New Size(40, 300), Rendered.Size)
        ' The two inner letters change places in some of twenty tries.
        Assert.Contains("klae", Enumerable.Range(0, 20).Select(Function(i) SELLEDOR.Graphic.ScrambleThis("kale", 1, 4)))
    End Sub

End Class
