''' <summary>
''' Runs a step-by-step setup dialog whose panels are built into HostPanel, with CurrentGui
''' recording the current step. It starts at an Antre selection panel. If the selection already has
''' a username, Next closes the dialog with OK; otherwise Next moves to a NewUser panel. Next is
''' enabled only when the child panels report, through their events, that the current step is
''' complete. Back returns to the selection step.
''' </summary>
Public Class UserSetup
    Dim UI_Antre As Antre
    Dim UI_UserLogon As UserLogon
    Dim UI_NewUser As NewUser
    ''' <summary>
    ''' Holds step keys such as "ANTRE" and "ANTRE&gt;NEWUSER", which both button handlers switch
    ''' on.
    ''' </summary>
    Dim CurrentGui As String = ""

    Private Sub UserSetup_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        StartOver()
    End Sub

    ''' <summary>
    ''' Detaches handlers and disposes any existing panels before building a fresh Antre, so
    ''' discarded panels no longer raise events into this form.
    ''' </summary>
    Private Sub StartOver()
        CurrentGui = "ANTRE"
        PrevButton.Visible = False
        NextButton.Enabled = False
        NextButton.Text = "Sonraki >>"
        If UI_Antre IsNot Nothing Then
            RemoveHandler UI_Antre.AntreSelected, AddressOf AntreSelectionDone
            UI_Antre.Dispose()
        End If
        If UI_UserLogon IsNot Nothing Then
            UI_UserLogon.Dispose()
        End If
        If UI_NewUser IsNot Nothing Then
            RemoveHandler UI_NewUser.UserHasCreated, AddressOf NewUserIsCreated
            UI_NewUser.Dispose()
        End If

        UI_Antre = New Antre(HostPanel)
        AddHandler UI_Antre.AntreSelected, AddressOf AntreSelectionDone

    End Sub

    Private Sub ProceedNext(sender As Object, e As EventArgs) Handles NextButton.Click
        Select Case CurrentGui
            Case "ANTRE"
                If Not UI_Antre.IsSelected Then Return
                UI_Antre.Visible = False
                ' A selection that carries a username ends the dialog at once and skips user
                ' creation.
                If UI_Antre.HasUsername Then
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                    Return
                End If

                NextButton.Enabled = False
                ' NewUser is built only once and then reused on later visits, so its handler is
                ' attached a single time.
                If UI_NewUser Is Nothing Then
                    UI_NewUser = New NewUser(HostPanel)
                    AddHandler UI_NewUser.UserHasCreated, AddressOf NewUserIsCreated
                End If
                UI_NewUser.Visible = True
                CurrentGui = "ANTRE>NEWUSER"
                ' Next stays enabled if a user was already created on an earlier visit to this
                ' step.
                NextButton.Enabled = UI_NewUser.UserCreated
                PrevButton.Visible = True
            Case "ANTRE>NEWUSER"
                Me.DialogResult = Windows.Forms.DialogResult.OK
        End Select
    End Sub

    Private Sub NewUserIsCreated(sender As Object, e As EventArgs)
        NextButton.Enabled = UI_NewUser.UserCreated
    End Sub

    Private Sub GoBack(sender As Object, e As EventArgs) Handles PrevButton.Click
        Select Case CurrentGui
            Case "ANTRE>NEWUSER", "ANTRE>USERLOGON"
                If UI_NewUser IsNot Nothing Then UI_NewUser.Visible = False
                If UI_UserLogon IsNot Nothing Then UI_UserLogon.Visible = False
                UI_Antre.Visible = True
                CurrentGui = "ANTRE"
                PrevButton.Visible = False
                ' Going back keeps the earlier Antre choice, so Next reflects it right away.
                NextButton.Enabled = (UI_Antre.IsSelected)
        End Select
    End Sub

    Private Sub AntreSelectionDone(sender As Object, e As EventArgs)
        NextButton.Enabled = UI_Antre.IsSelected
    End Sub
End Class
