Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' The program's start against the query server replacement, which test.sh starts with
''' --install on this repository's SELLEDOR folder.
''' </summary>
Public Class StartTests
    Inherits OnTestThread
    Private Shared ReadOnly Install As String = Repository & "SELLEDOR/"

    <Fact>
    Public Sub RightSizedResSetGoesOnToLoading()
        SELLEDOR.Setting.MySetting("Install Path") = Install
        Using Start As New SELLEDOR.StartUpForm
            Start.Show()
            Assert.Equal(Install, SELLEDOR.GlobalDeclerations.AppRoot)
            ' The 98 res files and the seed's sponsor's four.
            Assert.Equal(102, SELLEDOR.GlobalDeclerations.FileList.Rows.Count)
            Assert.Equal(5000, SELLEDOR.GlobalDeclerations.FixedComboTimeout)
            ' Loading starts on the Starter's first tick; it is stopped here.
            Dim Starter As Timer = CType(GetType(SELLEDOR.StartUpForm).GetProperty("Starter", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Start), Timer)
            Assert.True(Starter.Enabled)
            Starter.Enabled = False
        End Using
        For Each Open As Form In Application.OpenForms.Cast(Of Form)().Where(Function(F) F IsNot App).ToList()
            Open.Dispose()
        Next
    End Sub
End Class
