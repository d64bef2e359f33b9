' Builds a first-step choice screen inside a caller-supplied control: a docked panel with a
' welcome label, two radio options (has credentials or has none) and italic hint labels. Both
' options feed one handler, which records the choice in IsSelected and HasUsername and then raises
' AntreSelected, so listeners read those properties when the event arrives. Visible forwards to
' the panel, and Dispose frees every control, ending with the panel.
Option Explicit On
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Public Class Antre

    Private MainPanel As New Panel()
    Public Sub New(ByVal Parent As Control)

        Variables.DoubleBuffer(MainPanel, True)
        ' Nothing is chosen until the user clicks an option, so both flags start False.
        IsSelected = False
        HasUsername = False
        'Create the "Antre" as a panel to allow view in the GUI
        With MainPanel
            .Padding = New System.Windows.Forms.Padding(5)
            .Parent = Parent
            .Dock = DockStyle.Fill
            .BringToFront()
        End With

        ' Added first and never brought to front, so WinForms docks it first and it stays at the
        ' very top of the panel.
        InfoLabel = New Label()
        With InfoLabel
            .Font = New Font("Calibri", 12)
            .Parent = MainPanel
            .BorderStyle = BorderStyle.FixedSingle
            .Padding = New Padding(10)

            .Dock = DockStyle.Top
            .AutoSize = False
            .BackColor = Color.FromArgb(250, 250, 250)
            .Text = _
                "Merhaba ! " & vbCrLf & vbCrLf & _
                "SELLEDOR® yazılımını tercih ettiğiniz için teşekkür ederiz." & vbCrLf & vbCrLf & _
                "Lütfen sizin için uygun olan seçeneği seçin ve «Sonraki >>» butonuna tıklayarak ilerleyin."
            .Height = 130
        End With

        InfoSpacer = New Label()
        With InfoSpacer
            .Parent = MainPanel
            .AutoSize = False
            .Height = 20
            .Dock = DockStyle.Top
            ' Each later Top-docked control is brought to the front, so it is docked after the
            ' earlier ones and lands beneath them; creation order is the top-to-bottom order on
            ' screen.
            .BringToFront()
        End With

        OpNoUserName = New RadioButton()
        With OpNoUserName
            .Name = "noname"
            .Font = InfoLabel.Font
            .BackColor = InfoLabel.BackColor
            .AutoSize = False
            .Height = 50
            .TextAlign = ContentAlignment.MiddleLeft
            .Padding = New Padding(5, 0, 0, 0)
            .Text = "Kullanıcı adım ve parolam yok."
            .Parent = MainPanel
            .Dock = DockStyle.Top
            .BringToFront()

            ' Both radio buttons share MainPanel as parent, so checking one clears the other.
            AddHandler .CheckedChanged, AddressOf SelectionDone
        End With

        OpNoUserNameSpacer = New Label()
        With OpNoUserNameSpacer
            .Parent = MainPanel
            .AutoSize = False
            .Height = 40
            .Dock = DockStyle.Top
            .BringToFront()
            .Font = New Font("Calibri", 10, FontStyle.Italic)
            .Text = "Kullanıcı adı ve parolanız yok ise bu seçeneği seçin."
            .Padding = New Padding(20, 0, 0, 0)
            .TextAlign = ContentAlignment.TopLeft

        End With

        OpUserName = New RadioButton()
        With OpUserName
            .Name = "yesname"
            .Font = InfoLabel.Font
            .BackColor = InfoLabel.BackColor
            .AutoSize = False
            .Height = 50
            .TextAlign = ContentAlignment.MiddleLeft
            .Padding = New Padding(5, 0, 0, 0)
            .Text = "Kullanıcı adım ve parolam var."
            .Parent = MainPanel
            .Dock = DockStyle.Top
            .BringToFront()

            AddHandler .CheckedChanged, AddressOf SelectionDone
        End With


        OpUserNameSpacer = New Label()
        With OpUserNameSpacer
            .Parent = MainPanel
            .AutoSize = False
            ' Docked Fill and brought to front last, it takes whatever height is left below the
            ' stacked Top controls.
            .Dock = DockStyle.Fill
            .BringToFront()
            .Font = New Font("Calibri", 10, FontStyle.Italic)
            .Text = "Size bir kullanıcı adı ve parola verildiyse veya daha önce programda ya da web sitesinde bir kullanıcı adı ve parola oluşturduysanız bu seçeneği seçin."
            .Padding = New Padding(20, 0, 0, 0)
            .TextAlign = ContentAlignment.TopLeft
        End With
    End Sub

    Private Sub SelectionDone(ByVal sender As Object, ByVal e As EventArgs)
        ' CheckedChanged fires for the button being cleared as well as the one being checked; this
        ' guard lets only the newly checked button record and raise, so one click gives one event.
        If Not sender.Checked Then Exit Sub
        IsSelected = True
        ' Read from OpUserName rather than sender so the flag is right whichever button fired:
        ' clicking "noname" leaves OpUserName.Checked False.
        HasUsername = OpUserName.Checked
        RaiseEvent AntreSelected(sender, e)
    End Sub
    ''' <summary>
    ''' Typed Object, but the setter assigns to the Boolean Visible, so the value must convert to
    ''' Boolean; once Dispose has cleared MainPanel, get returns True and set does nothing.
    ''' </summary>
    Public Property Visible As Object
        Get
            If Not MainPanel Is Nothing Then Return MainPanel.Visible
            Return True
        End Get
        Set(ByVal value As Object)
            If Not MainPanel Is Nothing Then MainPanel.Visible = value
        End Set
    End Property

    Public Sub Dispose()

        ' Children go first and MainPanel, their parent, last; clearing the fields sends Visible
        ' to its Nothing branch.
        OpUserNameSpacer.Dispose()
        OpUserNameSpacer = Nothing

        RemoveHandler OpUserName.CheckedChanged, AddressOf SelectionDone
        OpUserName.Dispose()
        OpUserName = Nothing

        OpNoUserNameSpacer.Dispose()
        OpNoUserNameSpacer = Nothing

        RemoveHandler OpNoUserName.CheckedChanged, AddressOf SelectionDone
        OpNoUserName.Dispose()
        OpNoUserName = Nothing

        InfoSpacer.Dispose()
        InfoSpacer = Nothing

        InfoLabel.Dispose()
        InfoLabel = Nothing

        MainPanel.Dispose()
        MainPanel = Nothing
    End Sub


#Region "General GUI objects"
    Private InfoLabel As Label
    Private InfoSpacer As Label

    Private OpNoUserName As RadioButton
    Private OpNoUserNameSpacer As Label

    Private OpUserName As RadioButton
    Private OpUserNameSpacer As Label


#End Region

#Region "Properties"
    ''' <summary>
    ''' Raised with the checked RadioButton as sender, whose Name is "noname" or "yesname".
    ''' </summary>
    Public Event AntreSelected(ByVal sender As Object, ByVal e As EventArgs)

    Property HasUsername As Boolean
    Property IsSelected As Boolean
#End Region

End Class
