' Adds two AppForm routines: one brings every flip board in Flippers to its value, either
' instantly or as an animation, and one shows the licence dialog modally and then runs Login.
Partial Public Class AppForm
	Inherits System.Windows.Forms.Form

	Public Sub PrintFlippers(Optional ByVal Async As Boolean = False)
		Dim DidPrint As Boolean = True
		Dim fcnt As Integer
		If Async Then
			Do
				DidPrint = True
				Dim fstop = Flippers.Count - 1
				For fcnt = 0 To fstop
					' And, not AndAlso, so every board steps in each pass; the loop ends only when
					' one whole pass returns True.
					DidPrint = DidPrint And Flippers(fcnt).StepPrint()
					Invalidate(Flippers(fcnt).Bounds)
					Application.DoEvents()
				Next
				If DidPrint Then Exit Do
			Loop
			For Each FC As FlipBoard In Flippers
				FC.Print(FC.ValueToPrint)
			Next
		Else
			For Each FC As FlipBoard In Flippers
				FC.Print(FC.ValueToPrint)
			Next
		End If
	End Sub

	Public Sub LicenceActivator()
		With New Licencer
			.ShowDialog()
			.Dispose()
		End With
		Login()
	End Sub

	Private Delegate Sub ClickRequestEventHandler(ByVal sender As Object, ByVal e As EventArgs)
	Private Delegate Sub FadeOutCompletedEventHandler(ByVal sender As Object, ByVal e As EventArgs)
	Private Delegate Sub FadeInCompletedEventHandler(ByVal sender As Object, ByVal e As EventArgs)
	Private Delegate Sub LoginRequestedEventHandler(ByVal sender As Object, ByVal e As EventArgs)

End Class
