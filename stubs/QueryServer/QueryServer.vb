' Stand-in for the SELLEDOR query server (ahobquery.asp), which cannot be had here. It speaks the
' protocol of Database.RetrieveWeb in both parts (opt=getsessionid, add, execute and the
' [ROWCOL:...] answer) and carries out the procedures they call on data of its own: seed.txt beside
' it, and what users do, kept in a state file between runs. Each command is parsed into a name and
' arguments; no command text reaches an SQL engine. The licence server is not rebuilt here:
' ActivateLicence always refuses and IsDemo keeps every user in demo mode.
' Usage: QueryServer [--port 5077] [--state FILE] [--release FOLDER] [--build 1773]
Imports System.Net
Imports System.Text

Module QueryServer
    Dim ServerBuild As String = "1773"
    Const ComboTimeout As String = "5000"
    Dim Tables As New Dictionary(Of String, List(Of String()))
    Dim Buffers As New Dictionary(Of String, StringBuilder)
    Dim StatePath As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), ".selledor-query-server.txt")
    Dim ReleasePath As String = ""
    Dim Failures As New Dictionary(Of String, Integer)
    Dim LockedUntil As New Dictionary(Of String, Date)

    Sub Main(Args As String())
        Dim Port As String = "5077"
        For i As Integer = 0 To Args.Length - 2 Step 2
            Select Case Args(i)
                Case "--port" : Port = Args(i + 1)
                Case "--state" : StatePath = Args(i + 1)
                Case "--release" : ReleasePath = Args(i + 1)
                Case "--build" : ServerBuild = Args(i + 1)
            End Select
        Next
        Load(IO.Path.Combine(AppContext.BaseDirectory, "seed.txt"))
        If IO.File.Exists(StatePath) Then Load(StatePath)
        Dim Listener As New HttpListener
        Listener.Prefixes.Add("http://127.0.0.1:" & Port & "/")
        Listener.Start()
        Console.WriteLine("Query server on http://127.0.0.1:" & Port & "/ahobquery.asp?")
        Do
            Dim Context As HttpListenerContext = Listener.GetContext()
            Dim Body As String
            Try
                Body = Answer(Context.Request.QueryString)
            Catch ex As Exception
                Body = Format(One("ERROR " & ex.Message))
            End Try
            Dim Bytes As Byte() = Encoding.UTF8.GetBytes(Body)
            Context.Response.ContentType = "text/plain; charset=utf-8"
            Context.Response.OutputStream.Write(Bytes, 0, Bytes.Length)
            Context.Response.Close()
        Loop
    End Sub

    Function Answer(Query As Specialized.NameValueCollection) As String
        Dim Session As String = If(Query("ssn"), "")
        If Not Buffers.ContainsKey(Session) Then Buffers(Session) = New StringBuilder
        Select Case Query("opt")
            Case "getsessionid"
                Return "SESSION((" & Guid.NewGuid().ToString("N").ToUpperInvariant() & "))"
            Case "add"
                Buffers(Session).Append(Query("cmd"))
                Return "ADDED"
            Case "execute"
                Dim Digits As String = Buffers(Session).Append(Query("cmd")).ToString()
                Buffers.Remove(Session)
                Dim Command As New StringBuilder
                For p As Integer = 0 To Digits.Length - 5 Step 5
                    Command.Append(ChrW(CInt(Digits.Substring(p, 5))))
                Next
                Console.WriteLine(Command.ToString())
                Return Format(Execute(Command.ToString()))
        End Select
        Return "UNKNOWN OPTION"
    End Function

    Function Format(Rows As List(Of String())) As String
        Dim Cols As Integer = If(Rows.Count = 0, 0, Rows(0).Length)
        Dim Result As New StringBuilder("[ROWCOL:" & Rows.Count.ToString("0000000000") & Cols.ToString("000") & "]")
        For k As Integer = 0 To Rows.Count - 1
            Result.Append("[R" & k & "]")
            For j As Integer = 0 To Cols - 1
                Result.Append("[F" & j & "]" & Rows(k)(j) & "[/F" & j & "]")
            Next
            Result.Append("[/R" & k & "]")
        Next
        Return Result.Append("[ENDOFFILE]").ToString()
    End Function

    ''' <summary>
    ''' Splits "[dbo.]Name arg, arg, ..." into the lower-case name and its arguments: N'..' or '..'
    ''' strings with '' for a quote, and bare values, trimmed.
    ''' </summary>
    Function Parse(Command As String, ByRef Name As String) As List(Of String)
        Command = Command.Trim()
        Dim Space As Integer = Command.IndexOf(" "c)
        Name = If(Space < 0, Command, Command.Substring(0, Space)).ToLowerInvariant()
        If Name.StartsWith("dbo.") Then Name = Name.Substring(4)
        Dim Args As New List(Of String)
        If Space < 0 Then Return Args
        Dim Rest As String = Command.Substring(Space + 1), i As Integer = 0
        Do
            Dim Value As New StringBuilder
            Do While i < Rest.Length AndAlso Rest(i) = " "c
                i += 1
            Loop
            If i + 1 < Rest.Length AndAlso "Nn".Contains(Rest(i)) AndAlso Rest(i + 1) = "'"c Then i += 1
            If i < Rest.Length AndAlso Rest(i) = "'"c Then
                i += 1
                Do While i < Rest.Length
                    If Rest(i) = "'"c Then
                        If i + 1 < Rest.Length AndAlso Rest(i + 1) = "'"c Then i += 1 Else Exit Do
                    End If
                    Value.Append(Rest(i))
                    i += 1
                Loop
                Do While i < Rest.Length AndAlso Rest(i) <> ","c
                    i += 1
                Loop
                Args.Add(Value.ToString())
            Else
                Do While i < Rest.Length AndAlso Rest(i) <> ","c
                    Value.Append(Rest(i))
                    i += 1
                Loop
                Args.Add(Value.ToString().Trim())
            End If
            If i >= Rest.Length Then Return Args
            i += 1
        Loop
    End Function

    Function Execute(Command As String) As List(Of String())
        Dim Name As String = ""
        Dim A As List(Of String) = Parse(Command, Name)
        Dim U As String()
        Select Case Name
            ' The installer
            Case "installerregions"
                Select Case A(0)
                    Case "city" : Return Pick(T("cities"), 0, 3)
                    Case "district" : Return T("districts")
                    Case Else : Return T("villages")
                End Select
            Case "installerschools"
                Return T("schools")
            Case "createnewuser"
                If User(A(1)) IsNot Nothing Then Return One("EXISTS")
                T("users").Add({A(1), A(2), A(0), A(3), A(4), A(5), A(6), A(7), A(8), A(9), A(10), A(11), "0"})
                Save()
                Return One("OK")
            Case "activatelicence"
                Return One("Lisans anahtarınız doğrulanamadı. Lütfen anahtarı kontrol edip yeniden deneyin.")

            ' Start-up of the program
            Case "getbuild"
                Return One(ServerBuild, ComboTimeout)
            Case "resourcelist"
                Return ResourceList()
            Case "getlanguages"
                Return T("languages")
            Case "genderlist"
                Return T("genders")
            Case "countrylist"
                Return T("countries")
            Case "educationstatuslist"
                Return T("edustatus")
            Case "citylist"
                Return Pick(T("cities").Where(Function(r) r(1) = A(0)), 0, 2, 3)
            Case "districtlist"
                Dim City As String() = T("cities").First(Function(r) r(0) = A(0))
                Return T("districts").Where(Function(r) r(1) = A(0)).Select(Function(r) New String() {r(0), City(2), r(2)}).ToList()
            Case "schoollist"
                Return Pick(T("schools").Where(Function(r) r(2) = A(0)), 0, 1)
            Case "getstagedetails"
                Return Stages().Select(Function(s, i) New String() {CStr(i), s}).ToList()

            ' Accounts
            Case "dologin"
                Dim Login As String = A(0)
                If LockedUntil.ContainsKey(Login) AndAlso LockedUntil(Login) > Now Then
                    Return One(CStr(Math.Ceiling((LockedUntil(Login) - Now).TotalSeconds)), "0")
                End If
                U = Auth(A(0), A(1))
                If U Is Nothing Then
                    Failures(Login) = If(Failures.ContainsKey(Login), Failures(Login), 0) + 1
                    If Failures(Login) < 3 Then Return One("FAIL", "0")
                    Failures.Remove(Login)
                    LockedUntil(Login) = Now.AddSeconds(60)
                    Return One("60", "0")
                End If
                Failures.Remove(Login)
                Return One("SUCCESS", U(12))
            Case "isexistinguser"
                Return One(If(User(A(0)) Is Nothing, "NOT EXISTS", "EXISTS"))
            Case "isdemo"
                Return One("NO")
            Case "usermainmenu"
                Dim Handled As Integer() = {0, 1, 2, 6, 10, 11, 12, 13, 14, 15, 16, 17}
                Return Enumerable.Range(0, 18).Select(Function(m) New String() {CStr(m), If(Handled.Contains(m), "ENABLED", "DISABLED")}).ToList()
            Case "getuserstats"
                Return UserStats(A(0))

            ' Stages
            Case "getuserprogress"
                Dim Stars As Dictionary(Of String, String) = T("progress").Where(Function(r) r(0) = A(0)).ToDictionary(Function(r) r(1), Function(r) r(2))
                Dim Opened As Boolean = False
                Dim Rows As New List(Of String())
                For Each Stage As String In Stages()
                    Dim Status As String = "DISABLED"
                    If Stars.ContainsKey(Stage) Then
                        Status = "COMPLETED" & If(Stage.Length = 2, "", Stars(Stage))
                    ElseIf Not Opened Then
                        Status = "ENABLED"
                        Opened = True
                    End If
                    Rows.Add({Stage, Status})
                Next
                Return Rows
            Case "setuserstars"
                If Auth(A(0), A(1)) Is Nothing Then Return One("FAIL")
                Dim Done As String() = T("progress").FirstOrDefault(Function(r) r(0) = A(0) And r(1) = A(2))
                If Done Is Nothing Then
                    T("progress").Add({A(0), A(2), A(3)})
                Else
                    Done(2) = CStr(Math.Max(Val(Done(2)), Val(A(3))))
                End If
                Save()
                Return One("OK")
            Case "getusercert"
                Dim Cert As String() = T("certs").FirstOrDefault(Function(r) r(0) = A(0) And r(1) = A(1))
                If Cert Is Nothing Then
                    Cert = {A(0), A(1), Today.ToString("yyyy-MM-dd")}
                    T("certs").Add(Cert)
                    Save()
                End If
                Return One(Cert(2))

            ' Readings and exercises
            Case "getstory"
                Return GetStory(A)
            Case "getusergoals"
                Dim Last As String() = T("readings").LastOrDefault(Function(r) r(0) = A(0))
                If Last Is Nothing Then Return One("300", "120", "40")
                Return One(CStr(Math.Max(300, CInt(Val(Last(4)) * 1.1))), CStr(Math.Max(120, CInt(Val(Last(5)) * 1.1))), CStr(Math.Max(40, CInt(Val(Last(3)) * 1.1))))
            Case "submitreadingperformance"
                If Auth(A(0), A(1)) Is Nothing Then Return One("FAIL")
                T("readings").Add({A(0), A(2), A(3), A(4), A(5), A(6), A(7), A(8), Today.ToString("yyyy-MM-dd")})
                Save()
                Return One("OK")
            Case "cancelread"
                Return One("OK")
            Case "getlastreadingperformance"
                Dim Last As String() = T("readings").LastOrDefault(Function(r) r(0) = A(0))
                If Last Is Nothing Then Return One(A(0), "", "0", "0", "0", "0", "0")
                Return One(A(0), Last(1), Last(2), Last(4), Last(5), Last(3), Last(6))
            Case "submitpoppingperformance"
                If Auth(A(0), A(1)) Is Nothing Then Return One("FAIL")
                T("poppings").Add({A(0), A(2), A(3), A(4), A(5), A(6), A(7), Today.ToString("yyyy-MM-dd")})
                Save()
                Return One("OK")

            ' Credits
            Case "setintro"
                If A.Count = 1 Then
                    Dim Id As String = CStr(T("intros").Count + 1)
                    T("intros").Add({Id, A(0), ""})
                    Save()
                    Return One(Id)
                End If
                T("intros").First(Function(r) r(0) = A(1))(2) = A(2)
                Save()
                Return One("OK")
            Case "loadcredits"
                Return T("credits")

            ' Story editor
            Case "getstorylist"
                Return T("stories").Select(Function(s) New String() {s(0), s(1), s(2), s(6), CStr(T("readings").Where(Function(r) r(2) = s(0)).Count())}).ToList()
            Case "savestory"
                If Auth(A(7), A(8)) Is Nothing Then Return One("0")
                Dim Story As String() = {A(0), A(1), A(2), A(3), A(6), A(5), A(4)}
                Dim Index As Integer = T("stories").FindIndex(Function(r) r(0) = A(0))
                If Index < 0 Then
                    Story(0) = NextId("stories")
                    T("stories").Add(Story)
                Else
                    T("stories")(Index) = Story
                End If
                Save()
                Return One(Story(0))
            Case "savequestion"
                If Auth(A(4), A(5)) Is Nothing Then Return One("0")
                Dim Question As String() = {A(0), A(1), A(2), If(A(3) = "1", "True", "False")}
                Dim Index As Integer = T("questions").FindIndex(Function(r) r(0) = A(0))
                If Index < 0 Then
                    Question(0) = NextId("questions")
                    T("questions").Add(Question)
                Else
                    T("questions")(Index) = Question
                End If
                Save()
                Return One(Question(0))
        End Select
        Return One("UNKNOWN PROCEDURE " & Name)
    End Function

    ''' <summary>
    ''' The 207 stages in the order they open: the activities of each centre, the centre's game,
    ''' and after every seventh centre its level reward (P1, P2, P3, GR).
    ''' </summary>
    Function Stages() As List(Of String)
        Dim Result As New List(Of String)
        For Centre As Integer = 1 To 28
            For k As Integer = 1 To If(Centre > 21, 7, 6)
                Result.Add(Centre.ToString("00") & "-" & k)
            Next
            Result.Add(Centre.ToString("00"))
            If Centre Mod 7 = 0 Then Result.Add(If(Centre = 28, "GR", "P" & Centre \ 7))
        Next
        Return Result
    End Function

    ''' <summary>
    ''' The res files of the release (the folder given with --release, which holds res\ as the
    ''' installer ships it, and the sponsors' files in res\sponsor\, which the downloader brings)
    ''' as they are on disk, with backslashes as the program writes its paths.
    ''' </summary>
    Function ResourceList() As List(Of String())
        Dim Rows As New List(Of String())
        If ReleasePath = "" OrElse Not IO.Directory.Exists(IO.Path.Combine(ReleasePath, "res")) Then Return Rows
        ' A sponsor's files (seed.txt #sponsorfiles: sponsor id, path) carry that sponsor's id, the others 0.
        Dim Sponsors As Dictionary(Of String, String) = T("sponsorfiles").ToDictionary(Function(r) r(1), Function(r) r(0))
        For Each FilePath As String In IO.Directory.GetFiles(IO.Path.Combine(ReleasePath, "res"), "*", IO.SearchOption.AllDirectories).OrderBy(Function(f) f, StringComparer.Ordinal)
            Dim Path As String = IO.Path.GetRelativePath(ReleasePath, FilePath).Replace("/", "\")
            Rows.Add({CStr(Rows.Count + 1), If(Sponsors.ContainsKey(Path), Sponsors(Path), "0"), Path, CStr(New IO.FileInfo(FilePath).Length)})
        Next
        Return Rows
    End Function

    ''' <summary>
    ''' Ten rows, one per question, of the story asked for or else the one the user has read least.
    ''' </summary>
    Function GetStory(A As List(Of String)) As List(Of String())
        Dim ReadCount = Function(Id As String) T("readings").Where(Function(r) r(0) = A(0) And r(2) = Id).Count()
        Dim Story As String()
        If A.Count > 3 AndAlso A(3) <> "" Then
            Story = T("stories").First(Function(s) s(0) = A(3))
        Else
            Story = T("stories").Where(Function(s) Not s(1).StartsWith("TASLAK")).OrderBy(Function(s) ReadCount(s(0))).ThenBy(Function(s) Val(s(0))).First()
        End If
        Dim Times As String = CStr(ReadCount(Story(0)))
        Return T("questions").Where(Function(q) q(1) = Story(0)).Take(10).Select(Function(q) Story.Concat({q(0), q(2), q(3), Times}).ToArray()).ToList()
    End Function

    ''' <summary>
    ''' One row of 33 columns: name, second line, figures (2-8), ranks by last reading speed
    ''' (9-15), head counts (16-20, 31-32), region names (21-24), grade, class and the four
    ''' progress series, one character per sample (27-30).
    ''' </summary>
    Function UserStats(Login As String) As List(Of String())
        Dim U As String() = User(Login)
        If U Is Nothing Then Return One(Enumerable.Repeat("0", 33).ToArray())
        Dim Mine = T("readings").Where(Function(r) r(0) = Login).ToList()
        Dim Pops = T("poppings").Where(Function(r) r(0) = Login).ToList()
        Dim Last As String() = If(Mine.LastOrDefault(), New String() {Login, "", "0", "0", "0", "0", "0", "", ""})
        Dim Speed = Function(Other As String) Val(T("readings").Where(Function(r) r(0) = Other).Select(Function(r) r(3)).LastOrDefault())
        Dim Groups As Func(Of String(), String)() = {
            Function(x) Region(x)(0), Function(x) Region(x)(1), Function(x) x(7), Function(x) x(7) & "|" & x(8),
            Function(x) x(9), Function(x) x(9) & "|" & x(10), Function(x) x(9) & "|" & x(10) & "|" & x(11)}
        Dim Members = Function(g As Integer) T("users").Where(Function(o) Groups(g)(o) = Groups(g)(U)).ToList()
        Dim Stats As String() = Enumerable.Repeat("0", 33).ToArray()
        Stats(0) = U(3)
        Stats(1) = U(4)
        Stats(2) = Last(3)
        Stats(3) = CStr(Val(Last(6)) * 10)
        Stats(4) = CStr(Mine.Count)
        Stats(5) = CStr(T("progress").Where(Function(p) p(0) = Login).Sum(Function(p) Val(p(2))))
        Stats(6) = Last(4)
        Stats(7) = Last(5)
        Stats(8) = Last(3)
        For g As Integer = 0 To 6
            Stats(9 + g) = CStr(1 + Members(g).Where(Function(o) Speed(o(0)) > Val(Last(3))).Count())
        Next
        Stats(16) = CStr(Members(4).Count)
        Stats(17) = CStr(Members(5).Count)
        Stats(18) = CStr(Members(6).Count)
        Stats(19) = CStr(Members(2).Count)
        Stats(20) = CStr(Members(3).Count)
        Stats(31) = CStr(Members(1).Count)
        Stats(32) = CStr(Members(0).Count)
        Dim Place As String() = Region(U)
        Stats(21) = Place(2)
        Stats(22) = Place(3)
        Stats(23) = Place(4)
        Stats(24) = U(8)
        Stats(25) = U(10)
        Stats(26) = U(11)
        Stats(27) = Series(Mine.Select(Function(r) Val(r(3))))
        Stats(28) = Series(Mine.Select(Function(r) Val(r(6)) * 10))
        Stats(29) = Series(Pops.Select(Function(r) Val(r(6)) * 20))
        Stats(30) = Series(Pops.Select(Function(r) Val(r(3)) / Math.Max(1, Val(r(2)) / 1000)))
        Return One(Stats)
    End Function

    ''' <summary>
    ''' Country id, city id, country name, city name and district name of a user's district.
    ''' </summary>
    Function Region(U As String()) As String()
        Dim District As String() = If(T("districts").FirstOrDefault(Function(d) d(0) = U(7)), {"", "", ""})
        Dim City As String() = If(T("cities").FirstOrDefault(Function(c) c(0) = District(1)), {"", "", "", ""})
        Dim Country As String() = If(T("countries").FirstOrDefault(Function(c) c(0) = City(1)), {"", "", ""})
        Return {Country(0), City(0), Country(2), City(3), District(2)}
    End Function

    Function Series(Samples As IEnumerable(Of Double)) As String
        Return New String(Samples.Select(Function(v) ChrW(CInt(Math.Min(Math.Max(1, v), 9999)))).ToArray())
    End Function

    ''' <summary>
    ''' A user row: login, password, e-mail, full name, nickname, gender, birth date, district id,
    ''' village, school id, grade, class, sponsor id.
    ''' </summary>
    Function User(Login As String) As String()
        Return T("users").FirstOrDefault(Function(r) r(0) = Login)
    End Function

    Function Auth(Login As String, Password As String) As String()
        Dim U As String() = User(Login)
        Return If(U IsNot Nothing AndAlso U(1) = Password, U, Nothing)
    End Function

    Function NextId(Table As String) As String
        Return CStr(T(Table).Select(Function(r) CInt(Val(r(0)))).DefaultIfEmpty(0).Max() + 1)
    End Function

    Function One(ParamArray Values As String()) As List(Of String())
        Return New List(Of String()) From {Values}
    End Function

    Function Pick(Rows As IEnumerable(Of String()), ParamArray Columns As Integer()) As List(Of String())
        Return Rows.Select(Function(r) Columns.Select(Function(c) r(c)).ToArray()).ToList()
    End Function

    Function T(Name As String) As List(Of String())
        If Not Tables.ContainsKey(Name) Then Tables(Name) = New List(Of String())
        Return Tables(Name)
    End Function

    ''' <summary>
    ''' Reads tables written as a "#name" line followed by one tab-separated row a line. A table in
    ''' the file replaces the one held.
    ''' </summary>
    Sub Load(FilePath As String)
        Dim Current As List(Of String()) = Nothing
        For Each Line As String In IO.File.ReadAllLines(FilePath)
            If Line.StartsWith("#") Then
                Current = New List(Of String())
                Tables(Line.Substring(1)) = Current
            ElseIf Line <> "" AndAlso Current IsNot Nothing Then
                Current.Add(Line.Split(vbTab))
            End If
        Next
    End Sub

    Sub Save()
        Dim Text As New StringBuilder
        For Each Table In Tables
            Text.AppendLine("#" & Table.Key)
            For Each Row In Table.Value
                Text.AppendLine(String.Join(vbTab, Row.Select(Function(v) v.Replace(vbTab, " ").Replace(vbCr, " ").Replace(vbLf, " "))))
            Next
        Next
        IO.File.WriteAllText(StatePath, Text.ToString())
    End Sub
End Module
