''' <summary>
''' Activates a licence key for the logged-in user; the server's answer other than "SUCCESS" is
''' shown as it is.
''' </summary>
Public Class Licencer
    Private Sub ActivateLicence(sender As Object, e As EventArgs) Handles ActivateButton.Click
        Dim MyTable As DataTable = Database.Retrieve("dbo.ActivateLicence N'" & SelledorUsr.Replace("'", "''") & "',N'" & LicenceText.Text.Replace("'", "''") & "'", Nothing)
        If MyTable.Rows(0)(0) = "SUCCESS" Then
            MsgBox("Lisansınız başarıyla etkinleştirildi.", vbOKOnly + vbInformation, "Lisans etkinleştirmesi başarılı")
            DialogResult = DialogResult.OK
        Else
            MsgBox(MyTable.Rows(0)(0), vbOKOnly + vbExclamation, "Lisans kaydı başarısız")
        End If
        MyTable.Dispose()
    End Sub
End Class
