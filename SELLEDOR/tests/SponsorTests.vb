Imports System.Windows.Forms
Imports SELLEDOR.GlobalDeclerations

''' <summary>
''' A sponsored login shows the sponsor's slides before the menu: a slide named with "Wnn" stays nn
''' seconds (five at least), a "_mesaj" slide waits for a key, and the sponsor's video plays on
''' the media player to its end. The seed's sponsor 1 has a logo, a W06 slide, a message slide and
''' a video in res\sponsor\.
''' </summary>
Public Class SponsorTests
    Inherits OnTestThread

    <Fact>
    Public Sub SlidesKeepTheirTimeWaitForAKeyOnTheMessageAndPlayTheVideo()
        Boot()
        Dim Show = Function() Application.OpenForms.OfType(Of SELLEDOR.SponsorForm)().FirstOrDefault()
        Dim Opened As Date, Message As Drawing.Image = Nothing, Keyed As Date
        Run((Function() GuiLogin.Visible, Sub() LogIn("sponsorlu", "parola")),
                (Function() Show() IsNot Nothing AndAlso Show().Opacity = 1, Sub() Opened = Now),
                (Function() Not Show().PreviewKeyed, Sub()
                                                         Assert.True((Now - Opened).TotalSeconds >= 6)
                                                         Message = Show().BackgroundImage
                                                         Keyed = Now.AddSeconds(1)
                                                     End Sub),
                (Function() Now > Keyed, Sub()
                                             Assert.Same(Message, Show().BackgroundImage)
                                             GetType(Form).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Show(), {New KeyEventArgs(Keys.Space)})
                                         End Sub),
                (Function() Show().Controls.Count > 0, Sub() Assert.Equal(3, CInt(CObj(Show().Controls(0)).playState))),
                (Function() Show() Is Nothing AndAlso GuiMenu.Visible, Sub() Return))
        Assert.NotNull(Field("SponsorBitmap"))
    End Sub

End Class
