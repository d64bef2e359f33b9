Imports System.ComponentModel
Imports System.Data.OleDb
Imports System.Net
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports Microsoft.Win32

Module Database
  Public Enum ConnectionTypes
    DB
    Web
  End Enum
  Dim ConnString As String = "Provider=sqloledb;Server=database.vendor.example\selledor;Database=SELLEDOR;Uid=<user>; Pwd=<password>;"
  Public ConnType As ConnectionTypes = If(Environment.GetEnvironmentVariable("SELLEDOR_QUERY_SERVER") Is Nothing, ConnectionTypes.DB, ConnectionTypes.Web)
  Dim MyWebClient As New WebClient
  Dim WebString As String = ""
  Private WithEvents BgW As BackgroundWorker
  Dim WebSession As String = MySetting("WEBSESSIONID", "n/a")
  ''' <summary>
  ''' Each character becomes its UTF-16 code as five decimal digits, so the output is all digits and
  ''' five times the input length. For example, "A" gives "00065", and an empty query gives "".
  ''' </summary>
  Private Function QueryEncoder(ByVal Qry As String) As String
    Dim Res As String = ""
    For I As Int32 = 1 To Qry.Length
      Res &= AscW(Mid(Qry, I, 1)).ToString("00000")
    Next
    Return Res
  End Function
  ''' <summary>
  ''' A failed Open or Fill does not throw. It returns a table named "ERROR" whose single Result
  ''' cell holds the exception message, and RetrieveResults checks for that name.
  ''' </summary>
  Private Function RetrieveSql(ByVal cmd As String) As DataTable
    Dim MyConn As New OleDbConnection(ConnString)
    Dim MyCmd As New OleDbCommand(cmd, MyConn)
    Dim MyDA As New OleDbDataAdapter(MyCmd)
    Dim MyDataTable As New DataTable
    Try
      MyConn.Open()
      MyDA.Fill(MyDataTable)
      MyConn.Close()
      MyDA.Dispose()
      MyCmd.Dispose()
      MyConn.Dispose()
      Return MyDataTable
    Catch err As Exception
      MyDataTable.TableName = "ERROR"
      MyDataTable.Columns.Add("Result")
      MyDataTable.Rows.Add()
      MyDataTable.Rows(0).Item(0) = err.Message
      MyDA.Dispose() : MyCmd.Dispose() : MyConn.Dispose()
      Return MyDataTable
    End Try
  End Function
  ''' <summary>
  ''' This flag installs the certificate callback only once, on the first web query.
  ''' ServicePointManager applies it to every HTTPS request in the process.
  ''' </summary>
  Private CbDone As Boolean = False
  Private Function RetrieveWeb(ByVal Cmd As String) As DataTable
    If CbDone = False Then
      ServicePointManager.ServerCertificateValidationCallback =
               AddressOf RemoteCertificateValidationCallback
      CbDone = True
    End If
    MyWebClient.Encoding = Encoding.UTF8
    Dim result As New DataTable

    ' The environment value is used as the prefix exactly as given, so it must already end where
    ' query parameters can follow, as the default does with "?".
    Dim WebHead As String = If(Environment.GetEnvironmentVariable("SELLEDOR_QUERY_SERVER"), "https://www.vendor.example/ahobquery.asp?")
    Dim I As Int64 = 1
    Dim URLToDL As String = ""
    Dim Squery As String = QueryEncoder(Cmd)
    ' The session ID is the text between the first "((" and the next "))", with the brackets
    ' removed. For example, "x((abc))y" gives "abc". If "((" is missing, Mid gets start 0 and
    ' throws, and RetrieveResults turns that into an ERROR table.
    If WebSession = "n/a" Then
      URLToDL = WebHead & "opt=getsessionid"
      WebSession = MyWebClient.DownloadString(URLToDL)
      WebSession = Mid(WebSession, InStr(WebSession, "(("))
      WebSession = Mid(WebSession, 1, InStr(WebSession, "))"))
      WebSession = WebSession.Replace("(", "").Replace(")", "")
      MySetting("WEBSESSIONID", "n/a") = WebSession
    End If
    ' The encoded query goes in 1000-digit pieces: each full piece with opt=add, and the rest with
    ' opt=execute, whose reply is the only one parsed. For example, 2300 digits are sent as add
    ' 1–1000, add 1001–2000 and execute 2001–2300. An exact multiple of 1000 ends with an execute
    ' that carries no digits.
    Do
      If I + 999 > Squery.Length Then
        URLToDL = WebHead & "ssn=" & WebSession & "&opt=execute&cmd=" & Mid(Squery, I)
        WebString = MyWebClient.DownloadString(URLToDL)
        Exit Do
      Else
        URLToDL = WebHead & "ssn=" & WebSession & "&opt=add&cmd=" & Mid(Squery, I, 1000)
        WebString = MyWebClient.DownloadString(URLToDL)
      End If
      Application.DoEvents()
      I += 1000
    Loop

    Dim marker As String = ""
    Dim pointer As Int64 = 0
    Dim colcnt As Integer = 0
    Dim rowcnt As Integer = 0
    Dim CurrString As String = ""
    marker = "[ROWCOL:"
    pointer = InStr(WebString, marker)
    ' Unlike RetrieveSql's failure table, this one has no "ERROR" name and holds the word "FAIL"
    ' rather than a message.
    If pointer = 0 Then
      result.Columns.Add("Result", WebString.GetType)
      result.Rows.Add()
      result.Rows(0).Item(0) = "FAIL"
      ' A session the server no longer knows is asked for again by the next query.
      WebSession = "n/a"
      MySetting("WEBSESSIONID", "n/a") = WebSession
    Else
      WebString = Mid(WebString, pointer)
      marker = "[ENDOFFILE]"
      pointer = InStr(WebString, marker)
      WebString = Mid(WebString, 1, pointer - 1)
      ' After "[ROWCOL:", characters 9–18 hold the row count and 19–21 the column count. For
      ' example, "[ROWCOL:0000000002003" gives 2 rows and 3 columns.
      rowcnt = Val(Mid(WebString, 9, 10))
      colcnt = Val(Mid(WebString, 19, 3))
      ' Columns are named F0, F1 and so on, and all are strings. Retrieve can rename them through
      ' FieldList.
      For I = 0 To colcnt - 1
        result.Columns.Add("F" & I, WebString.GetType)
      Next
      ' Each row block [Rk]…[/Rk] and field [Fj]…[/Fj] is cut from the front of the text, so every
      ' marker search starts after the previous match.
      For K As Integer = 0 To rowcnt - 1
        result.Rows.Add()
        marker = "[R" & K & "]"
        pointer = InStr(WebString, marker)
        WebString = Mid(WebString, pointer + marker.Length)
        marker = "[/R" & K & "]"
        pointer = InStr(WebString, marker)
        CurrString = Mid(WebString, 1, pointer - 1)
        WebString = Mid(WebString, pointer + marker.Length)
        For J As Integer = 0 To colcnt - 1
          marker = "[F" & J & "]"
          pointer = InStr(CurrString, marker)
          CurrString = Mid(CurrString, pointer + marker.Length)
          marker = "[/F" & J & "]"
          pointer = InStr(CurrString, marker)
          result.Rows(K).Item(J) = Mid(CurrString, 1, pointer - 1)
          CurrString = Mid(CurrString, pointer + marker.Length)
        Next
      Next
    End If
    Return result
  End Function
  ''' <summary>
  ''' e.Argument is the pair {query, result} of one Retrieve call; the result goes to its second
  ''' place. A query that throws gives a one-cell "ERROR" table with the message, as RetrieveSql does.
  ''' </summary>
  Private Sub RetrieveResults(ByVal sender As Object, ByVal e As DoWorkEventArgs)
    ' This is the same array that Retrieve holds, so writing Query(1) returns the result without
    ' using the worker's Result property.
    Dim Query As Object() = e.Argument
    Dim CurrentQuery As String = Query(0), ResultTable As DataTable
    Try
      If ConnType = ConnectionTypes.DB Then
        ResultTable = RetrieveSql(CurrentQuery)
        If ResultTable.TableName = "ERROR" Then
          ' Only a failure whose message starts with "[DBNETLIB]" switches to the web. ConnType is
          ' shared, so every later query in the process also uses the web. Any other database
          ' error comes back as the ERROR table.
          If Mid(CStr(ResultTable.Rows(0).Item(0)), 1, 10) = "[DBNETLIB]" Then
            ConnType = ConnectionTypes.Web
            ResultTable.Dispose()
            ResultTable = RetrieveWeb(CurrentQuery)
          End If
        End If
      Else
        ResultTable = RetrieveWeb(CurrentQuery)
      End If
    Catch err As Exception
      ResultTable = New DataTable("ERROR")
      ResultTable.Columns.Add("Result")
      ResultTable.Rows.Add(err.Message)
    End Try
    Query(1) = ResultTable
  End Sub
  ''' <summary>
  ''' The calling thread waits in DoEvents loops. The first loop lets a worker that is already busy
  ''' finish before this query starts.
  ''' </summary>
  Public Function Retrieve(ByVal Cmd As String, Optional ByVal FieldList() As String = Nothing) As DataTable
    If BgW Is Nothing Then
      BgW = New BackgroundWorker
      AddHandler BgW.DoWork, AddressOf RetrieveResults
    End If
    Do While BgW.IsBusy
      Application.DoEvents()
    Loop
    ' Each call keeps its own query and result, so a call made by an event that this wait lets
    ' run does not take the other's result.
    Dim Query As Object() = {Cmd, Nothing}
    BgW.RunWorkerAsync(Query)
    Do While BgW.IsBusy
      Application.DoEvents()
    Loop
    Dim ResultTable As DataTable = Query(1)
    ' FieldList needs at least one name per column, or indexing throws. Any extra names are
    ' ignored.
    If FieldList IsNot Nothing Then
      For I As Int32 = 0 To ResultTable.Columns.Count - 1
        ResultTable.Columns(I).ColumnName = FieldList(I)
      Next
    End If
    ' Copy gives the caller its own table with the same columns and rows.
    Return ResultTable.Copy
  End Function

  ''' <summary>
  ''' A server certificate is accepted only when no SSL policy error is reported.
  ''' </summary>
  Public Function RemoteCertificateValidationCallback(sender As Object, certificate As X509Certificate, chain As X509Chain, sslPolicyErrors As SslPolicyErrors) As Boolean
    Return sslPolicyErrors = SslPolicyErrors.None
  End Function
End Module
