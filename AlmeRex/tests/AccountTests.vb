Imports System.Windows.Forms

''' <summary>
''' The installer's account step against the query server replacement (SELLEDOR_QUERY_SERVER).
''' </summary>
Public Class AccountTests
    Inherits OnTestThread

    ''' <summary>
    ''' Depth-first search that lists a parent before its descendants, in Controls order.
    ''' FillNewUser's positional indexes rely on this order.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(ByVal Root As Control) As List(Of T)
        Dim Found As New List(Of T)
        For Each Child As Control In Root.Controls
            If TypeOf Child Is T Then Found.Add(CType(Child, T))
            Found.AddRange(Find(Of T)(Child))
        Next
        Return Found
    End Function

    ''' <summary>
    ''' The form is built on Host and its fields are then found on Host and filled by position: an
    ''' e-mail address, the login, the same password twice, and a name.
    ''' </summary>
    Private Shared Function FillNewUser(ByVal Host As Form, ByVal Login As String) As AlmeRex.NewUser
        Dim Form As New AlmeRex.NewUser(Host)
        Dim Texts As List(Of TextBox) = Find(Of TextBox)(Host)
        Texts(0).Text = "ali@example.com"
        Texts(1).Text = Login
        Texts(2).Text = "parola1"
        Texts(3).Text = "parola1"
        Texts(4).Text = "Ali Veli"
        Find(Of RadioButton)(Host).First(Function(r) r.Text = "Erkek").Checked = True
        Find(Of DateTimePicker)(Host)(0).Value = New Date(2010, 5, 1)
        Return Form
    End Function

    <Fact>
    Public Sub CreatesAnAccountThenRefusesTheSameLogin()
        ' Eight hex digits of a new GUID make the login new on every run, so the first save always
        ' meets an unused login.
        Dim Login As String = "ali" & Guid.NewGuid().ToString("N").Substring(0, 8)
        ' The first save creates the account and is left off; the second, of the same login, is refused.
        For Each Attempt In {(Shown:="Kullanıcı kaydı başarılı", SaveLeftOn:=False), (Shown:="Kullanıcı kaydı oluşturulamadı", SaveLeftOn:=True)}
            Using Host As New Form With {.Size = New Drawing.Size(900, 500)}
                Host.Show()
                FillNewUser(Host, Login)
                Dim Save As Button = Find(Of Button)(Host).First(Function(b) b.Text = "Kaydet")
                ' Captions returns the captions of every dialog the click opened, so this requires
                ' exactly one dialog with that caption.
                Assert.Equal({Attempt.Shown}, Captions(Sub() Save.PerformClick()))
                Assert.Equal(Attempt.SaveLeftOn, Save.Enabled)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub LicenceKeyIsRefusedAndRetryOffered()
        Using Host As New Form With {.Size = New Drawing.Size(900, 500)}
            Host.Show()
            FillNewUser(Host, "lis" & Guid.NewGuid().ToString("N").Substring(0, 8))
            Find(Of CheckBox)(Host).First(Function(c) c.Text = "Lisans anahtarım var").Checked = True
            Find(Of MaskedTextBox)(Host)(0).Text = "AAAAABBBBBCCCCCDDDDDEEEEE"
            Dim Save As Button = Find(Of Button)(Host).First(Function(b) b.Text = "Kaydet")
            ' Both dialogs must appear in this order: the account is saved first, then the licence
            ' step fails.
            Assert.Equal({"Kullanıcı kaydı başarılı", "Lisans kaydı başarısız"}, Captions(Sub() Save.PerformClick()))
            Assert.True(Find(Of Button)(Host).First(Function(b) b.Text = "Lisans etkinleştirmeyi tekrar dene").Visible)
        End Using
    End Sub

    <Fact>
    Public Sub LongCommandsTravelInChunks()
        ' "IsExistingUser N'" plus 250 characters plus the closing quote makes 268 characters, or
        ' 1340 encoded digits. On the web path that is one add of 1000 digits and an execute of
        ' 340.
        Dim Name As String = New String("ş"c, 250)
        Dim Answer As Data.DataTable = AlmeRex.Database.Retrieve("IsExistingUser N'" & Name & "'")
        Assert.Equal("NOT EXISTS", Answer.Rows(0)(0))
    End Sub

    <Fact>
    Public Sub EachQueryGetsItsOwnAnswerAndAnUnreachableServerAnError()
        ' The region list must come back with more than one row.
        CheckRetrieve(Function(Query) AlmeRex.Database.Retrieve(Query), "dbo.InstallerRegions N'city'", Function(Cities) Cities.Rows.Count > 1)
    End Sub

End Class
