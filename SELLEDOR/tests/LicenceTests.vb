Imports System.Windows.Forms

''' <summary>
''' Menu 16's dialog against the query server replacement, whose licence server always refuses.
''' </summary>
Public Class LicenceTests
    Inherits OnTestThread

    <Fact>
    Public Sub KeyIsRefusedWithTheServersTextAndTheUserStaysInDemo()
        ' Creates the user through the database procedure before the dialog names it as the
        ' current user.
        SELLEDOR.Database.Retrieve("dbo.CreateNewUser N'a@b.c',N'lisansli',N'parola',N'Ayşe Kaya',N'ayse',N'2','2011-01-01',601,N'MERKEZ',1,3,N'B'")
        SELLEDOR.GlobalDeclerations.SelledorUsr = "lisansli"
        Using Dialog As New SELLEDOR.Licencer
            Dialog.Show()
            Dialog.LicenceText.Text = "AAAAABBBBBCCCCCDDDDDEEEEE"
            ' Clicking Activate with a 25-character key must raise exactly one message, with that
            ' caption.
            Assert.Equal({"Lisans kaydı başarısız"}, Captions(Sub() Dialog.ActivateButton.PerformClick()))
            ' DialogResult stays None, so the dialog does not close on refusal.
            Assert.Equal(DialogResult.None, Dialog.DialogResult)
        End Using
        Assert.NotEqual("YES", SELLEDOR.Database.Retrieve("dbo.IsDemo N'lisansli'").Rows(0)(0))
    End Sub

End Class
