Imports System.Data.OleDb
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Public Module Database
    Private ConnString As String = "Provider=sqloledb;Server=db-server.example\selledor;Database=SELLEDOR;Uid=<user>; Pwd=<password>;"
    Public Enum ConnectionTypes As Integer
        DB = 0
        Web = 1
    End Enum
    ''' <summary>
    ''' Chosen once, when the module starts, from whether SELLEDOR_QUERY_SERVER is set.
    ''' RetrieveResults may later switch it from DB to Web, and nothing here switches it back.
    ''' </summary>
    Public ConnType As ConnectionTypes = If(Environment.GetEnvironmentVariable("SELLEDOR_QUERY_SERVER") Is Nothing, ConnectionTypes.DB, ConnectionTypes.Web)
    Dim MyWebClient As New System.Net.WebClient
    ''' <summary>
    ''' Shared across calls: each download overwrites it, and the parsing in RetrieveWeb cuts it
    ''' down piece by piece.
    ''' </summary>
    Dim WebString As String = ""

    Private WithEvents BgW As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' Starts from the stored setting. The value "n/a" makes RetrieveWeb ask the server for a new
    ''' session before sending a command.
    ''' </summary>
    Dim WebSession As String = Setting.MySetting("WEBSESSIONID")
    Private CbDone As Boolean = False


    ''' <summary>
    ''' Each UTF-16 code unit becomes five decimal digits, so "A" (65) gives "00065" and a command
    ''' of n characters encodes to 5n digits.
    ''' </summary>
    Private Function QueryEncoder(ByVal Qry As String) As String 'To avoid AntiHackers & Firewalls
        Dim Result As String = ""
        For p As Integer = 1 To Qry.Length
            Result &= AscW(Mid(Qry, p, 1)).ToString("00000")
        Next
        Return Result
    End Function


    ''' <summary>
    ''' On failure, returns a table named "ERROR" with one "Result" column whose only cell is the
    ''' exception message. RetrieveResults checks that message's prefix to decide on switching to
    ''' the web path.
    ''' </summary>
    Private Function RetrieveSql(ByVal cmd As String) As System.Data.DataTable
        Dim sqlConn As New OleDb.OleDbConnection(ConnString)
        Dim sqlCmd As New OleDb.OleDbCommand(cmd, sqlConn)
        Dim sqlAdapter As New OleDb.OleDbDataAdapter(sqlCmd)
        Dim sqlDtable As New System.Data.DataTable
        Try
            sqlConn.Open()
            sqlAdapter.Fill(sqlDtable)
            sqlConn.Close()
            sqlAdapter.Dispose()
            sqlCmd.Dispose()
            sqlConn.Dispose()
        Catch ex As Exception
            sqlDtable.TableName = "ERROR"
            sqlDtable.Columns.Add("Result")
            sqlDtable.Rows.Add()
            sqlDtable.Rows(0)(0) = ex.Message
            sqlAdapter.Dispose()
            sqlCmd.Dispose()
            sqlConn.Dispose()
        End Try
        Return sqlDtable
    End Function


    Private Function RetrieveWeb(ByVal Cmd As String) As System.Data.DataTable
        ' The certificate callback is registered only on the first web query.
        If Not CbDone Then
            System.Net.ServicePointManager.ServerCertificateValidationCallback =
                New System.Net.Security.RemoteCertificateValidationCallback(AddressOf RemoteCertificateValidationCallback)
            CbDone = True

        End If

        MyWebClient.Encoding = System.Text.Encoding.UTF8
        Dim ResultTable As New System.Data.DataTable
        Dim CommandURL As String = If(Environment.GetEnvironmentVariable("SELLEDOR_QUERY_SERVER"), "https://www.query-server.example/ahobquery.asp?")
        Dim EncodedCmd As String = QueryEncoder(Cmd)

        Dim CmdPos As Long = 1
        Dim URLToDL As String = ""

        If WebSession = "n/a" Then
            URLToDL = CommandURL & "opt=getsessionid"
            WebSession = MyWebClient.DownloadString(URLToDL)
            ' The session id is the text between "((" and "))". For a reply "x((abc))y", the first
            ' Mid gives "((abc))y", the second gives "((abc)", and removing the brackets leaves
            ' "abc".
            WebSession = Mid(WebSession, InStr(WebSession, "(("))
            WebSession = Mid(WebSession, 1, InStr(WebSession, "))"))
            WebSession = WebSession.Replace("(", "").Replace(")", "")
            Setting.MySetting("WEBSESSIONID") = WebSession
        End If
        ' The encoded command goes out in 1000-digit chunks: every chunk but the last is sent with
        ' opt=add, and the last with opt=execute, whose reply is parsed. For 1250 digits, that is
        ' one add of digits 1–1000 and then an execute of 250 digits. For exactly 1000 digits, the
        ' execute carries an empty cmd.
        Do
            If CmdPos + 999 > EncodedCmd.Length() Then
                URLToDL = CommandURL & "ssn=" & WebSession & "&opt=execute&cmd=" & Mid(EncodedCmd, CmdPos)
                WebString = MyWebClient.DownloadString(URLToDL)
                Exit Do
            Else
                URLToDL = CommandURL & "ssn=" & WebSession & "&opt=add&cmd=" & Mid(EncodedCmd, CmdPos, 1000)
                WebString = MyWebClient.DownloadString(URLToDL)
                System.Windows.Forms.Application.DoEvents()
            End If
            CmdPos += 1000
        Loop

        Dim SearchStr As String = ""
        Dim SearchPos As Long = 0
        Dim Rows As Integer = 0
        Dim Cols As Integer = 0
        Dim TmpRowStr As String = ""

        SearchStr = "[ROWCOL:"
        SearchPos = InStr(WebString, SearchStr)
        ' A reply without the "[ROWCOL:" marker gives a one-cell "FAIL" table, not an "ERROR"
        ' table.
        If SearchPos = 0 Then
            ResultTable.Columns.Add("Result", WebString.GetType)
            ResultTable.Rows.Add()
            ResultTable.Rows(0).Item(0) = "FAIL"
            ' A session the server no longer knows is asked for again by the next query.
            WebSession = "n/a"
            Setting.MySetting("WEBSESSIONID") = WebSession
            Return (ResultTable)
        End If
        WebString = Mid(WebString, SearchPos)
        SearchStr = "[ENDOFFILE]"
        SearchPos = InStr(WebString, SearchStr)
        WebString = Mid(WebString, 1, SearchPos - 1)

        ' The trimmed text starts with the 8 characters "[ROWCOL:". Characters 9–18 hold the row
        ' count and 19–21 the column count, so "[ROWCOL:0000000002003" gives 2 rows and 3 columns.
        Rows = Val(Mid(WebString, 9, 10))
        Cols = Val(Mid(WebString, 19, 3))

        For colnum As Integer = 0 To Cols - 1
            ' Columns are named F0, F1 and so on, all typed as String.
            ResultTable.Columns.Add("F" & colnum, WebString.GetType)
        Next

        ' Each row lies between [Rn] and [/Rn], and each of its cells between [Fc] and [/Fc]. The
        ' text already read is cut off, so each search starts after the previous tag.
        For rownum As Integer = 0 To Rows - 1
            ResultTable.Rows.Add()
            SearchStr = "[R" & rownum & "]"
            SearchPos = InStr(WebString, SearchStr)
            WebString = Mid(WebString, SearchPos + SearchStr.Length)
            SearchStr = "[/R" & rownum & "]"
            SearchPos = InStr(WebString, SearchStr)
            TmpRowStr = Mid(WebString, 1, SearchPos - 1)
            WebString = Mid(WebString, SearchPos + SearchStr.Length)
            For colnum = 0 To Cols - 1
                SearchStr = "[F" & colnum & "]"
                SearchPos = InStr(TmpRowStr, SearchStr)
                TmpRowStr = Mid(TmpRowStr, SearchPos + SearchStr.Length)
                SearchStr = "[/F" & colnum & "]"
                SearchPos = InStr(TmpRowStr, SearchStr)
                ResultTable.Rows(rownum)(colnum) = Mid(TmpRowStr, 1, SearchPos - 1)
                TmpRowStr = Mid(TmpRowStr, SearchPos + SearchStr.Length)
            Next
        Next



        Return ResultTable
    End Function

    ''' <summary>
    ''' e.Argument is the pair {query, result} of one Retrieve call; the result goes to its second
    ''' place. A query that throws gives a one-cell "ERROR" table with the message, as RetrieveSql does.
    ''' </summary>
    Private Sub RetrieveResults(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        ' The array is the caller's own, so writing its second slot hands the result back to that
        ' call alone.
        Dim Query As Object() = e.Argument
        Dim CurrentQuery As String = Query(0), ResultTable As System.Data.DataTable
        Try
            If ConnType = ConnectionTypes.DB Then
                ResultTable = RetrieveSql(CurrentQuery)
                If ResultTable.TableName = "ERROR" Then
                    ' Only an error message starting with "[DBNETLIB]" retries the query over the
                    ' web. It also switches ConnType for every later query. Other errors come back
                    ' as the ERROR table.
                    If Mid(ResultTable.Rows(0)(0), 1, 10) = "[DBNETLIB]" Then
                        ConnType = ConnectionTypes.Web
                        ResultTable.Dispose()
                        ResultTable = RetrieveWeb(CurrentQuery)
                    End If
                End If
            Else
                ResultTable = RetrieveWeb(CurrentQuery)
            End If
        Catch ex As Exception
            ResultTable = New System.Data.DataTable("ERROR")
            ResultTable.Columns.Add("Result")
            ResultTable.Rows.Add(ex.Message)
        End Try
        Query(1) = ResultTable
    End Sub
    ''' <summary>
    ''' One BackgroundWorker serves every query; it is created on first use and gets its handler
    ''' only then.
    ''' </summary>
    Public Function Retrieve(ByVal Cmd As String, Optional FieldList As String() = Nothing) As System.Data.DataTable
        If BgW Is Nothing Then
            BgW = New System.ComponentModel.BackgroundWorker
            AddHandler BgW.DoWork, AddressOf RetrieveResults
        End If

        ' IsBusy clears only when the worker's completion reaches the calling thread, which these
        ' DoEvents loops let through. A call made from an event during the outer wait first waits
        ' here for the running query.
        Do While BgW.IsBusy
            System.Windows.Forms.Application.DoEvents()
        Loop


        ' Each call keeps its own query and result, so a call made by an event that this wait lets
        ' run does not take the other's result.
        Dim Query As Object() = {Cmd, Nothing}
        BgW.RunWorkerAsync(Query)
        Do While BgW.IsBusy
            System.Windows.Forms.Application.DoEvents()
        Loop
        Dim ResultTable As System.Data.DataTable = Query(1)

        ' Columns are renamed by position, so FieldList needs at least as many names as the table
        ' has columns. An ERROR table's single column takes FieldList(0).
        If FieldList IsNot Nothing Then
            For p = 0 To ResultTable.Columns.Count - 1
                ResultTable.Columns(p).ColumnName = FieldList(p)
            Next
        End If
        Retrieve = ResultTable.Copy
    End Function


    ''' <summary>
    ''' Accepts a server certificate only when there are no policy errors. It is set on
    ''' ServicePointManager, so it applies to every connection in the process.
    ''' </summary>
    Public Function RemoteCertificateValidationCallback(sender As Object, certificate As System.Security.Cryptography.X509Certificates.X509Certificate, chain As System.Security.Cryptography.X509Certificates.X509Chain, sslPolicyErrors As System.Net.Security.SslPolicyErrors) As Boolean
        Return sslPolicyErrors = System.Net.Security.SslPolicyErrors.None
    End Function

End Module
