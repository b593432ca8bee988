' A stand-in for the immunisation registry's web site, for testing veldeDex. It is not the real registry.
' Usage: mono registry.exe PORT ID PASSWORD
Imports System.Collections.Generic
Imports System.IO
Imports System.Net
Imports System.Text

Module Registry
    Private Acct, Pass As String
    ' Registered vaccinations: key, then the report columns pperid, babygubun, name, vcncode, vkind, vdate, lotno, vaname, hospi_name
    Private ReadOnly Store As New List(Of String())
    ' frmIRBasic's vaccination string -> record fields 0-25: source index, negative counts from the end, 999 = none
    Private ReadOnly VMap As Integer() = {0, 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 999, 999, 999, -15, -14, -18, -12, -11, -10}

    Function Main(args As String()) As Integer
        If args.Length < 3 Then
            Console.Error.WriteLine("usage: mono registry.exe PORT ID PASSWORD")
            Return 2
        End If
        Acct = args(1) : Pass = args(2)
        Dim l As New HttpListener()
        l.Prefixes.Add("http://127.0.0.1:" & args(0) & "/")
        l.Start()
        Console.WriteLine("registry stand-in listening on http://127.0.0.1:" & args(0) & "/")
        Do
            Dim c = l.GetContext()
            Dim code = 200, note = "", html As String
            Dim path = c.Request.Url.AbsolutePath.ToLowerInvariant()
            Try
                Dim f = ReadForm(c.Request)
                Select Case path
                    Case "/index_ocs.jsp" : html = Entry(True)
                    Case "/ocs.jsp" : html = Entry(False)
                    Case "/blank.jsp" : html = Blank(f, note)
                    Case "/ocslogin.asp" : html = Page("로그인", "<form method=""POST"" action=""report.asp"" accept-charset=""UTF-8"">" &
                        "아이디 <input type=""text"" id=""id"" name=""id""> 비밀번호 <input type=""password"" id=""Pwd"" name=""Pwd""> " &
                        "<input type=""submit"" id=""login"" value=""로그인""></form>")
                    Case "/report.asp" : html = Report(f, note)
                    Case Else : code = 404 : html = Page("Not found", "<p>Not found</p>")
                End Select
            Catch ex As Exception
                code = 500 : note = ex.Message : html = Page("Error", "<p>Error</p>")
            End Try
            Console.WriteLine(Date.Now.ToString("HH:mm:ss") & " " & c.Request.HttpMethod & " " & c.Request.Url.PathAndQuery & " " & code & " " & note)
            Dim b = Encoding.UTF8.GetBytes(html)
            c.Response.StatusCode = code
            c.Response.ContentType = "text/html; charset=utf-8"
            c.Response.ContentLength64 = b.Length
            c.Response.OutputStream.Write(b, 0, b.Length)
            c.Response.Close()
        Loop
    End Function

    Function ReadForm(r As HttpListenerRequest) As Dictionary(Of String, String)
        Dim f As New Dictionary(Of String, String)
        If Not r.HasEntityBody Then Return f
        Dim body = New StreamReader(r.InputStream, Encoding.UTF8).ReadToEnd()
        For Each p In body.Split("&"c)
            Dim i = p.IndexOf("="c)
            If i > 0 Then f(WebUtility.UrlDecode(p.Substring(0, i))) = WebUtility.UrlDecode(p.Substring(i + 1))
        Next
        Return f
    End Function

    Function V(f As Dictionary(Of String, String), k As String) As String
        Return If(f.ContainsKey(k), f(k), "")
    End Function

    Function H(s As String) As String
        Return s.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;").Replace("""", "&quot;")
    End Function

    Function Page(title As String, body As String) As String
        Return "<!DOCTYPE html>" & vbLf & "<html><head><meta charset=""utf-8""><title>" & title & "</title></head><body>" & vbLf & body & vbLf & "</body></html>" & vbLf
    End Function

    ' index_ocs.jsp carries a hidden "layout" input so blank.jsp knows frmIRBasic's layout is coming.
    Function Entry(index As Boolean) As String
        Dim s = "<script>" & vbLf & "function fSetLogInf(key, value) { document.getElementById(key).value = value; }" & vbLf &
            "function fOcsLoad() { document.forms[0].submit(); }" & vbLf & "</script>" & vbLf &
            "<form method=""POST"" action=""blank.jsp"" accept-charset=""UTF-8"">" & vbLf
        For Each n In {"inID", "inPWD", "inUsrInf", "inVcnInf"}
            s &= "<input type=""hidden"" id=""" & n & """ name=""" & n & """ value="""">" & vbLf
        Next
        If index Then s &= "<input type=""hidden"" id=""layout"" name=""layout"" value=""index"">" & vbLf
        Return Page("예방접종 등록", s & "</form>")
    End Function

    ' Field i of a, negative i counting from the end; "" when out of range.
    Function Pick(a As String(), i As Integer) As String
        If i < 0 Then i += a.Length
        Return If(i >= 0 AndAlso i < a.Length, a(i), "")
    End Function

    ' The first n fields of a, padded with "".
    Function Fit(a As String(), n As Integer) As String()
        Dim r(n - 1) As String
        For i = 0 To n - 1 : r(i) = If(i < a.Length, a(i), "") : Next
        Return r
    End Function

    Function Blank(f As Dictionary(Of String, String), ByRef note As String) As String
        Dim index = V(f, "layout") = "index"
        Dim st = "0", u = "", w = ""
        note = If(index, "layout=index", "layout=record")
        If V(f, "inID") = Acct AndAlso V(f, "inPWD") = Pass Then
            st = "1"
            Dim ui = V(f, "inUsrInf"), vi = V(f, "inVcnInf")
            ' The record layout ends with an "I" end mark glued to the last field.
            If Not index Then ui = ui.Substring(0, ui.Length - If(ui.EndsWith("I"), 1, 0)) : vi = vi.Substring(0, vi.Length - If(vi.EndsWith("I"), 1, 0))
            Dim us = Fit(ui.Split("|"c), 28), vs = Fit(vi.Split("|"c), 34)
            If index Then
                Dim src = vi.Split("|"c)
                For i = 1 To 25 : vs(i) = Pick(src, VMap(i)) : Next
                ' Vaccine code: the irlotno code at 5, else the kt code that GetVcnInf puts 5th from the end.
                If vs(5) = "" Then vs(5) = Pick(src, -5)
                For i = 26 To 32 : vs(i) = vs(i - 25) : Next
                vs(33) = ""
            End If
            Dim uOk = us(1) <> "", vOk = vs(1) <> "" AndAlso vs(5) <> "" AndAlso vs(7) <> ""
            If vOk Then
                Dim key = String.Join("|", vs(1), vs(2), vs(3), vs(5), vs(6), vs(7))
                Dim row = {key, vs(1), vs(2), us(6), vs(5), vs(6), vs(7), vs(10), vs(13), vs(8)}
                Dim k = Store.FindIndex(Function(x) x(0) = key)
                vs(0) = If(k < 0, "I", "U")
                If k < 0 Then Store.Add(row) Else Store(k) = row
            End If
            If ui <> "" Then u = String.Join("|", us) & "|" & If(uOk, "0", "1")
            If vi <> "" Then w = String.Join("|", vs) & "|" & If(vOk, "0", "1")
            note &= " login=ok usr=" & If(ui = "", "-", If(uOk, "0", "1")) & " vcn=" & If(vi = "", "-", If(vOk, "0 " & vs(0), "1"))
        Else
            note &= " login=refused"
        End If
        ' frmIRBasic reads otusrinf/otvcninf, frmIRSend reads otUsrinf/otVcninf.
        Return Page("blank", "<form>" & vbLf & "<input type=""hidden"" id=""otstat"" name=""otstat"" value=""" & st & """>" & vbLf &
            "<input type=""hidden"" id=""" & If(index, "otusrinf", "otUsrinf") & """ value=""" & H(u) & """>" & vbLf &
            "<input type=""hidden"" id=""" & If(index, "otvcninf", "otVcninf") & """ value=""" & H(w) & """>" & vbLf & "</form>")
    End Function

    Function Report(f As Dictionary(Of String, String), ByRef note As String) As String
        If V(f, "id") <> Acct OrElse V(f, "Pwd") <> Pass Then
            note = "login=refused"
            Return Page("로그인 오류", "<p id=""error"">아이디 또는 비밀번호가 올바르지 않습니다.</p>")
        End If
        note = "login=ok rows=" & Store.Count
        Dim s = "<h1>예방접종 등록 내역 (" & H(Acct) & ")</h1>" & vbLf & "<table id=""list"" border=""1"">" & vbLf &
            "<tr><th>주민번호</th><th>출생구분</th><th>이름</th><th>백신코드</th><th>차수</th><th>접종일자</th><th>제조번호</th><th>백신명</th><th>접종기관</th></tr>" & vbLf
        For Each r In Store
            s &= "<tr>"
            For i = 1 To 9 : s &= "<td>" & H(r(i)) & "</td>" : Next
            s &= "</tr>" & vbLf
        Next
        Return Page("예방접종 행정서식", s & "</table>")
    End Function
End Module
