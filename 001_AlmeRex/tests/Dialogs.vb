Imports System.Windows.Forms

''' <summary>
''' Runs a step of the program's own code and closes every modal dialog it opens (MsgBox and the
''' like), giving back their captions in order.
''' </summary>
Public Module Dialogs
    Public Function Captions(ByVal Steps As Action) As List(Of String)
        Dim Seen As New List(Of String)
        Dim Closer As New Timer With {.Interval = 50}
        AddHandler Closer.Tick, Sub()
                                    For Each Open As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                        If Open.Modal AndAlso Open.Visible AndAlso Open.IsHandleCreated Then
                                            Seen.Add(Open.Text)
                                            Open.Close()
                                        End If
                                    Next
                                End Sub
        Closer.Start()
        Steps()
        Closer.Stop()
        Return Seen
    End Function
End Module

''' <summary>
''' xunit runs each test on some pool thread. Database.Retrieve waits for its BackgroundWorker,
''' whose completion is posted to the synchronization context of the calling thread; giving each
''' test a Windows Forms context of its own thread lets the program's DoEvents deliver it.
''' </summary>
Public MustInherit Class OnTestThread
    Protected Sub New()
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
    End Sub
End Class
