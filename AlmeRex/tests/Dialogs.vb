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

    ''' <summary>
    ''' Checks a part's Database.Retrieve: a query that an event sends while another one waits for its
    ''' answer gets its own answer, and the other one too; with nothing listening at the query
    ''' server's address the answer is an "ERROR" table.
    ''' </summary>
    Public Sub CheckRetrieve(ByVal Retrieve As Func(Of String, Data.DataTable), ByVal Query As String, ByVal Answered As Func(Of Data.DataTable, Boolean))
        Dim Inner As Data.DataTable = Nothing
        Threading.SynchronizationContext.Current.Post(Sub(State) Inner = Retrieve("IsExistingUser N'kimseyok'"), Nothing)
        Dim Outer As Data.DataTable = Retrieve(Query)
        Assert.Equal("NOT EXISTS", Inner.Rows(0)(0))
        Assert.True(Answered(Outer))
        Dim Server As String = Environment.GetEnvironmentVariable("SELLEDOR_QUERY_SERVER")
        Environment.SetEnvironmentVariable("SELLEDOR_QUERY_SERVER", "http://127.0.0.1:1/ahobquery.asp?")
        Try
            Assert.Equal("ERROR", Retrieve(Query).TableName)
        Finally
            Environment.SetEnvironmentVariable("SELLEDOR_QUERY_SERVER", Server)
        End Try
    End Sub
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
