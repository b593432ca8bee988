' Embeds two browser controls: one to register a vaccination with a web registry, one to open a
' report page, and saves confirmed results to the local irinfo table. LoadWebBr opens the registry
' page in WebBr when the patient record has a chart number. When that page finishes loading, the
' handler passes the login, a patient string from GetUsrInf and a vaccination string from
' GetVcnInf, then runs the page's fOcsLoad script. When the browser reaches blank.jsp with status
' 1, UpdateUsrVcnInf splits the returned strings and SaveUsrData writes them to irinfo. The Friend
' fields are read from Load onward, so the caller fills them before showing the form.
Imports cspCalculateStructure.clsCalculateStructure
Imports cspModCommon.modCommon
Imports MySql.Data.MySqlClient


Public Class frmIRBasic

    Friend IRID As String               '접속ID
    Friend IRPW As String               '접속PW
    ''' <summary>
    ''' Converted with CInt and used as an index into WKSREC, so it must hold a number that is a
    ''' valid index there.
    ''' </summary>
    Friend Saup As String               '사업구분
    Friend Jinchal As String            '진찰구분
    ''' <summary>
    ''' Used as the vaccination date in the registry string, as jdate on insert, and with
    ''' WJ.BirthDay to derive the age fields.
    ''' </summary>
    Friend Ymd As String                'ClickDay
    Friend TelNum As String             '대표전화
    Friend HPNum As String              '대표휴대전화
    Friend Nai As String                '접종차수
    Friend RECODE As String             '자료구분
    ''' <summary>
    ''' Its value holds the vaccination round, not the user's name.
    ''' </summary>
    Friend UserName As String           '기관담당자
    ''' <summary>
    ''' Looked up as usrcode in irlotno, where it picks the lot row.
    ''' </summary>
    Friend YsCode As String             '영역코드
    Friend Ilto As String               '접종일또
    Friend Chasu As String              '접종차수
    ''' <summary>
    ''' Its first two characters decide whether GetVcnInf starts with 34 empty fields. It is also
    ''' the kt_code key used when the lot row has no vaccine code.
    ''' </summary>
    Friend HmCode As String             '임산부코드
    ''' <summary>
    ''' GetVcnInf and SaveUsrData read its Chart, BirthDay, Jumin and Wj9 members. An empty Chart
    ''' disables saving and printing.
    ''' </summary>
    Friend WJ As wjtRecord              '대상자레코드
    ''' <summary>
    ''' Set only after LoadWebBr returns, so Btn_Click and Save ignore clicks made before loading
    ''' ends.
    ''' </summary>
    Private FormLoadChk As Boolean = False   '폼로드체크

    Private Sub frmIRBasic_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The flag is set after this call, so clicks are ignored until both browsers have been
        ' reset and the registry page has started loading.
        LoadWebBr()
        FormLoadChk = True
    End Sub

    Private Sub frmIRBasic_FormClosed(sender As Object, e As EventArgs) Handles MyBase.FormClosed
        ' Disposing on close also releases both browser controls, because TheEnd closes the form
        ' instead of hiding it.
        Me.Dispose()
    End Sub

    Private Sub frmIRBasic_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Me.lbSub.Focus()
    End Sub

    ''' <summary>
    ''' The sender's Name is read late-bound and compared with each button's Name, so every handled
    ''' button needs a distinct Name.
    ''' </summary>
    Private Sub Btn_Click(sender As Object, e As EventArgs) Handles btnLocal.Click, btnPrint.Click, btnExit.Click, btnSave.Click
        If FormLoadChk = False Then Exit Sub
        With sender
            Select Case .name
                Case btnLocal.Name
                    LoadLocal()
                Case btnExit.Name
                    TheEnd()
                Case btnPrint.Name
                    Print()
                Case btnSave.Name
                    Save()
            End Select
        End With
    End Sub

    '예방등록화면 완료후에 처리로직
    Private Sub WebBr_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBr.DocumentCompleted
        ' Drops pages whose URL has no "http", such as the about:blank navigations in LoadWebBr
        ' and Print, so only registry pages run the logic below.
        If InStr(1, e.Url.ToString, "http", CompareMethod.Text) = 0 Then Exit Sub
        ' The registry entry page gets four values by element name before fOcsLoad runs, so the
        ' script starts with the login and both data strings in place.
        If InStr(1, e.Url.ToString, "/index_ocs.jsp", CompareMethod.Text) > 0 Then
            Call JSFSetLogInf(CType(sender, System.Windows.Forms.WebBrowser), "inID", Me.IRID)      '로그인ID
            Call JSFSetLogInf(CType(sender, System.Windows.Forms.WebBrowser), "inPWD", Me.IRPW)     '로그인PWD
            Call JSFSetLogInf(CType(sender, System.Windows.Forms.WebBrowser), "inUsrInf", GetUsrInf(WJ, Saup, Jinchal, Ymd))   '대상자자료(고정)
            ' GetVcnInf queries the database each time this page loads, so the string reflects the
            ' current irlotno row.
            Call JSFSetLogInf(CType(sender, System.Windows.Forms.WebBrowser), "inVcnInf", GetVcnInf())   '접종자료(변동)

            Call DoHTMLScript(CType(sender, System.Windows.Forms.WebBrowser), "fOcsLoad", Nothing)          '사용자정의 function 실행(로그인)
        ElseIf InStr(1, e.Url.ToString, "/blank.jsp", CompareMethod.Text) > 0 Then
            ' CInt on the otstat value expects a number. Status 0 and any value other than 1 leave
            ' the database untouched.
            Select Case CInt(WebBr.Document.GetElementById("otstat").GetAttribute("value"))
                Case 0

                Case 1
                    Dim strUsrInf As String
                    Dim strVcnInf As String

                    ' Both values are pipe-delimited and are split by UpdateUsrVcnInf, which reads
                    ' fixed positions in them.
                    strUsrInf = WebBr.Document.GetElementById("otusrinf").GetAttribute("value")     '사용자정보(throughput)
                    strVcnInf = WebBr.Document.GetElementById("otvcninf").GetAttribute("value")     '백신정보(throughput)
                    Call UpdateUsrVcnInf(strUsrInf, strVcnInf)                                      '접종내역 업데이트(PELNODEX/IR)
            End Select

        End If
    End Sub

    Private Sub WebBrReport_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrReport.DocumentCompleted
        ' InStr is used without CompareMethod.Text here, so the report login page is matched
        ' case-sensitively, unlike the registry pages.
        If InStr(1, e.Url.ToString, "ocslogin.asp") = 0 Then Exit Sub

        WebBrReport.Document.GetElementById("id").SetAttribute("value", Me.IRID)      '로그인ID
        WebBrReport.Document.GetElementById("Pwd").SetAttribute("value", Me.IRPW)     '로그인PWD

        ' The login button is clicked after both fields are set, so the report site receives the
        ' same ID and password as the registry.
        WebBrReport.Document.GetElementById("login").InvokeMember("click")

    End Sub

    ''' <summary>
    ''' The batch form takes the same patient, examination type, date and institution index, and the
    ''' registry login. This form then closes.
    ''' </summary>
    Private Sub LoadLocal()
        Dim frm As New frmIRSend(WJ, Jinchal, Ymd, Saup)
        With frm
            .IRID = IRID
            .IRPW = IRPW
            .Show()
        End With
        ' Called after Show, so the batch form is already open when this form stops its browser
        ' and closes.
        TheEnd()
    End Sub

    ''' <summary>
    ''' Resets both browsers before any real navigation. WebBr becomes the visible, docked view, and
    ''' WebBrReport stays hidden until Print.
    ''' </summary>
    Private Sub LoadWebBr()

        WebBr.Visible = True
        ' These about:blank navigations also raise DocumentCompleted, but the "http" check
        ' discards them.
        WebBr.Navigate("about:blank")
        WebBrReport.Visible = False
        WebBrReport.Navigate("about:blank")
        WebBr.Dock = DockStyle.Fill

        ' A chart number is required for both buttons. The registry is opened only when Setup212
        ' also holds a URL, otherwise the blank page stays.
        If WJ.Chart <> "" Then
            btnSave.Enabled = True
            btnPrint.Enabled = True
            If WSREC.Setup212 <> "" Then
                WebBr.Navigate(WSREC.Setup212)
            End If
        Else
            btnSave.Enabled = False
            btnPrint.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Builds the pipe-delimited vaccination string sent to the registry. Each PrefixPipe call or
    ''' bare "|" adds one position, and a bare "|" leaves that position empty.
    ''' </summary>
    Private Function GetVcnInf() As String
        '사용자정보
        Dim ReturnValue As String = ""
        Dim PSuJumin As String = Nothing
        Dim PGubun As String = Nothing
        Dim PHJumin As String = Nothing
        Dim SuJumin As String = Nothing
        Dim Gubun As String = Nothing
        Dim strVcnCode As String
        Dim dt As DataTable

        Dim strSql As String
        Dim iCal As Integer
        Dim X As Integer

        ' Example: HmCode "" or "21.." gives 34 leading empty fields. HmCode " 13.." is trimmed to
        ' "13.." and gets none.
        If Microsoft.VisualBasic.Left(Trim(HmCode), 2) <> "13" Then
            For X = 1 To 34     '접종정보 34개 Field
                ReturnValue = ReturnValue & "|"
            Next
        End If

        ' PGubun, PHJumin, SuJumin, Gubun and the string are passed here and read again below when
        ' the birth type and guardian number are chosen.
        Call BaseInfoSet1(WJ, PSuJumin, PGubun, PHJumin, SuJumin, Gubun, "", ReturnValue, Saup)  '대상자기본정보

        ' The lot data is taken from at most one irlotno row matching YsCode, which is escaped
        ' before being placed in the SQL text.
        strSql = " SELECT * FROM irlotno WHERE usrcode = '" & MySqlHelper.EscapeString(YsCode & "") & "' LIMIT 1 "
        dt = My_SELECT(myCon, strSql, WSREC.DBDir)

        ' With no lot row, everything so far, including the BaseInfoSet1 output, is discarded. The
        ' result is exactly 34 pipes with nothing appended after them.
        If dt.Rows.Count = 0 Then
            ReturnValue = ""
            For X = 1 To 34     '접종정보 34개 Field
                ReturnValue = ReturnValue & "|"
            Next
        Else
            ' The vaccine code from the lot row picks which of the two branches below appends the
            ' second block of fields 0 to 11.
            strVcnCode = Trim(dt.Rows(0).Item("Vcncode") & "")
            ReturnValue = ReturnValue & PrefixPipe(Trim(strVcnCode))    '0<백신코드>
            ReturnValue = ReturnValue & PrefixPipe(Trim(Chasu))         '1<접종차수>
            ReturnValue = ReturnValue & PrefixPipe(Trim(Ymd))           '2<접종일자>
            ReturnValue = ReturnValue & PrefixPipe(Trim(WKSREC(CInt(Saup)).SangHo))         '3<접종기관>
            ' Dashes are stripped from the postal code, so "123-456" is sent as "123456".
            ReturnValue = ReturnValue & PrefixPipe(Trim(Replace(WKSREC(CInt(Saup)).Postno, "-", "")))    '4<우편번호>
            ReturnValue = ReturnValue & PrefixPipe(Trim(dt.Rows(0).Item("lotno") & ""))      '5<백신제조번호>
            ReturnValue = ReturnValue & PrefixPipe(Trim(dt.Rows(0).Item("lopperid") & ""))   '7<유통기한>
            ReturnValue = ReturnValue & PrefixPipe(Trim(dt.Rows(0).Item("vacode") & ""))     '9<백신정식코드>
            ReturnValue = ReturnValue & PrefixPipe(Trim(dt.Rows(0).Item("vaname") & ""))      '10<백신정식명>
            ReturnValue = ReturnValue & PrefixPipe(Trim(dt.Rows(0).Item("vendorcode") & ""))  '11<백신제조사코드>
            ReturnValue = ReturnValue & PrefixPipe(Trim(dt.Rows(0).Item("vendorname") & ""))  '12<백신제조사명>
            ReturnValue = ReturnValue & PrefixPipe(Trim(dt.Rows(0).Item("unit") & ""))      '13<백신접종량>
            dt = Nothing

            ' With an empty lot code, a kt row found by HmCode supplies the code through kt_kita.
            ' If HmCode is empty or no kt row matches, no second block is appended.
            If strVcnCode = "" Then
                If HmCode <> "" Then
                    strSql = " SELECT * FROM kt WHERE kt_code = '" & MySqlHelper.EscapeString(HmCode & "") & "' "
                    dt = My_SELECT(myCon, strSql, WSREC.DBDir)
                    If dt.Rows.Count > 0 Then
                        strVcnCode = Trim(dt.Rows(0).Item("kt_kita") & "")
                        ReturnValue = ReturnValue & PrefixPipe(strVcnCode & "")                         '0<백신코드>
                        ReturnValue = ReturnValue & PrefixPipe(Chasu & "")                                        '1<접종차수>
                        ReturnValue = ReturnValue & PrefixPipe(Ymd & "")                            '2<접종일자>
                        ReturnValue = ReturnValue & PrefixPipe(WKSREC(CInt(Saup)).SangHo & "") '3<접종기관>
                        ReturnValue = ReturnValue & PrefixPipe(Replace(WKSREC(CInt(Saup)).Postno, "-", ""))    '4<우편번호>
                        ReturnValue = ReturnValue & "|"                                                                    '5<>
                        ReturnValue = ReturnValue & "|"                                                                    '6<>
                        ReturnValue = ReturnValue & "|"                                                                    '7<>
                        ReturnValue = ReturnValue & "|"                                                                    '8<>
                        ReturnValue = ReturnValue & "|"                                                                    '9<>
                        ReturnValue = ReturnValue & "|"                                                                    '10<>
                        ReturnValue = ReturnValue & "|"                                                                    '11<>
                    End If
                    dt = Nothing
                End If
            Else    '접종명 "None" 인경우 제외
                ' With a code on the lot row, the second block carries an empty code, and clearing
                ' strVcnCode also empties field 42 below.
                strVcnCode = ""
                ReturnValue = ReturnValue & "|"                                                                      '0<백신코드>
                ReturnValue = ReturnValue & PrefixPipe(Trim(Chasu & ""))                                        '1<접종차수>
                ReturnValue = ReturnValue & PrefixPipe(Trim(Ymd & ""))                            '2<접종일자>
                ReturnValue = ReturnValue & PrefixPipe(Trim(WKSREC(CInt(Saup)).SangHo & "")) '3<접종기관>
                ReturnValue = ReturnValue & PrefixPipe(Replace(WKSREC(CInt(Saup)).Postno, "-", ""))    '4<우편번호>
                ReturnValue = ReturnValue & "|"                                                                    '5<>
                ReturnValue = ReturnValue & "|"                                                                    '6<>
                ReturnValue = ReturnValue & "|"                                                                    '7<>
                ReturnValue = ReturnValue & "|"                                                                    '8<>
                ReturnValue = ReturnValue & "|"                                                                    '9<>
                ReturnValue = ReturnValue & "|"                                                                    '10<>
                ReturnValue = ReturnValue & "|"                                                                    '11<>
            End If

            ReturnValue = ReturnValue & "|"     '22<청구여부>

            ReturnValue = ReturnValue & "|"     '23<예정일>

            ReturnValue = ReturnValue & PrefixPipe(Trim(Ilto & ""))                    '24

            ' Characters 1 to 3 of the AgeCalculate result are taken as years and characters 4 to
            ' 5 as months. Example: a result starting "012" with "07" at positions 4 to 5 gives 12
            ' and 7. Val turns non-numeric text into 0. X, the former loop counter, is reused
            ' here.
            iCal = CInt(Val(Microsoft.VisualBasic.Left(AgeCalculate(Ymd, WJ.BirthDay), 3)))
            X = CInt(Val(Mid(AgeCalculate(Ymd, WJ.BirthDay), 4, 2)))

            ReturnValue = ReturnValue & PrefixPipe(Trim(iCal & ""))                '25<>
            ReturnValue = ReturnValue & PrefixPipe(Trim(X & ""))                '26<>

            ReturnValue = ReturnValue & PrefixPipe("0")                         '27<>

            ' BaseInfoSet2 receives the string built so far together with the examination type and
            ' date.
            BaseInfoSet2(ReturnValue, Jinchal, Ymd)

            ' The previous visit's birth type, when there is one, replaces the current one.
            If PGubun <> "" Then
                Gubun = PGubun
            End If

            Dim HJumin As String
            ' The guardian number is the previous visit's, or WJ.Wj9 when that is empty.
            If PHJumin <> "" Then
                HJumin = PHJumin
            Else
                HJumin = WJ.Wj9
            End If

            ' Gets the birth type and guardian number already chosen above, so a previous visit's
            ' values win over the current record.
            BaseInfoSet3(WJ, SuJumin, Gubun, HJumin, ReturnValue)

            ' The tail repeats the institution number, vaccine code, round and date. Fields 45 and
            ' 46 stay empty.
            ReturnValue = ReturnValue & PrefixPipe(Trim(WKSREC(CInt(Saup)).Yoyangno & ""))          '41<요양기관>
            ReturnValue = ReturnValue & PrefixPipe(Trim(strVcnCode & ""))      '42<백신접종코드>
            ReturnValue = ReturnValue & PrefixPipe(Trim(Chasu & ""))           '43<접종차수>
            ReturnValue = ReturnValue & PrefixPipe(Trim(Ymd & ""))           '44<접종일자>
            ReturnValue = ReturnValue & "|"     '45<판독결과>
            ReturnValue = ReturnValue & "|"     '46<의사 MMR종류>
        End If

        GetVcnInf = ReturnValue

    End Function

    ''' <summary>
    ''' Splits both returned strings on "|". Position 34 of the vaccine string is the result code,
    ''' and position 0 is the action. The function returns True whatever happens. A CDbl on
    ''' non-numeric text, or a string with fewer than 35 fields, raises an error here.
    ''' </summary>
    Private Function UpdateUsrVcnInf(ByVal UsrInf As String, ByVal VcnInf As String) As Boolean
        Dim strUsrInfs() As String = Nothing
        Dim strVcnInfs() As String = Nothing
        Dim strResult As String

        If UsrInf <> "" Then
            strUsrInfs = Split(UsrInf, "|")
            strResult = strUsrInfs(28)
        End If

        If VcnInf <> "" Then
            strVcnInfs = Split(VcnInf, "|")
            ' CDbl accepts "0" and "0.0" alike as an accepted result. Any nonzero code skips
            ' saving and shows no message.
            If CDbl(strVcnInfs(34)) = 0 Then    '결과코드가 0 인경우 정상접수
                Select Case strVcnInfs(0)
                    ' Registration and update are both stored with gubun "I", so only deletions
                    ' are marked "D".
                    Case "I", "U"
                        Call SaveUsrData(strUsrInfs, strVcnInfs, "I")
                        Call Msg("예방접종 등록이 완료되었습니다.", MessageBoxButtons.OK, 1, "")
                    Case "D"
                        Call SaveUsrData(strUsrInfs, strVcnInfs, "D")
                        Call Msg("예방접종 삭제가 완료되었습니다.", MessageBoxButtons.OK, 1, "")
                    Case Else

                End Select
            End If
        End If

        UpdateUsrVcnInf = True
    End Function

    ''' <summary>
    ''' Writes one irinfo row per confirmed result. The row is updated if it exists, otherwise
    ''' inserted, with Gubun in gubun: a deletion ("D") marks the row, which the batch list leaves
    ''' out. Both arrays are escaped in place, so the caller's arrays change too.
    ''' </summary>
    Private Sub SaveUsrData(ByRef UsrInfs() As String, ByRef VcnInfs() As String, ByVal Gubun As String)
        Dim strSql As String = " SELECT count(*) as 'iCount' FROM irinfo "
        Dim strWhere As String
        Dim idx As Integer

        ' Every element is escaped before it is joined into the SQL below, including fields that
        ' are never written.
        For idx = 0 To UBound(UsrInfs)
            UsrInfs(idx) = MySqlHelper.EscapeString(UsrInfs(idx) & "")
        Next
        For idx = 0 To UBound(VcnInfs)
            VcnInfs(idx) = MySqlHelper.EscapeString(VcnInfs(idx) & "")
        Next
        Dim strChart As String = MySqlHelper.EscapeString(Trim(WJ.Chart & ""))

        ' A 13-character resident number in field 1 identifies the row together with the chart. A
        ' shorter value also needs the guardian number (field 3) and birth type (field 2).
        ' Example: a 6-character number matches only when all four columns agree.
        If Len(UsrInfs(1)) = 13 Then
            strWhere = " WHERE pperid = '" & Trim(UsrInfs(1) & "") & "' AND chart = '" & strChart & "' "
        Else
            strWhere = " WHERE pperid = '" & Trim(UsrInfs(1) & "") & "' AND hperid = '" & Trim(UsrInfs(3) & "") & "' AND babygubun = '" & Trim(UsrInfs(2) & "") & "' "
            strWhere = strWhere & " AND chart = '" & strChart & "' "
        End If

        Dim dt As DataTable = My_SELECT(myCon, strSql & strWhere, WSREC.DBDir)
        ' count(*) always returns a single row, so Rows(0) exists even when no record matches.
        Dim iCount As Integer = dt.Rows(0).Item("iCount")

        '마이에스클 처리
        If iCount > 0 Then
            ' An existing row is updated in place with the same WHERE clause that counted it, so
            ' jdate and jinchal keep their stored values.
            strSql = " UPDATE irinfo SET "
            strSql = strSql & " chart = '" & strChart & "' "
            strSql = strSql & " ,Pperid = '" & Trim(UsrInfs(1) & "") & "' "                 '주민번호
            strSql = strSql & " ,PName = '" & Trim(UsrInfs(6) & "") & "' "                  '수진자명
            strSql = strSql & " ,Hperid = '" & Trim(UsrInfs(3) & "") & "' "                 '세대주주민번호
            strSql = strSql & " ,hname = '" & Trim(UsrInfs(7) & "") & "' "                  '세대주명
            strSql = strSql & " ,rela = '" & Trim(UsrInfs(16) & "") & "' "                  '관계
            strSql = strSql & " ,ptelno1 = '" & Trim(UsrInfs(8) & "") & "' "                '전화번호1
            strSql = strSql & " ,ptelno2 = '" & Trim(UsrInfs(9) & "") & "' "                '전화번호2
            strSql = strSql & " ,ptelno3 = '" & Trim(UsrInfs(10) & "") & "' "               '전화번호3
            strSql = strSql & " ,plno = '" & Trim(UsrInfs(14) & "") & "' "                  '우편번호
            strSql = strSql & " ,padd1 = '" & Trim(UsrInfs(24) & "") & "' "                 '일련번호
            strSql = strSql & " ,padd2 = '" & Trim(UsrInfs(15) & "") & "' "                 '일련번호
            strSql = strSql & " ,email = '" & Trim(UsrInfs(17) & "") & "' "                 '이메일주소
            strSql = strSql & " ,write_gcode = '" & Trim(UsrInfs(4) & "") & "' "            '보호자코드
            strSql = strSql & " ,Mphone1 = '" & Trim(UsrInfs(11) & "") & "' "               '핸드폰번호1
            strSql = strSql & " ,MPhone2 = '" & Trim(UsrInfs(12) & "") & "' "               '핸드폰번호2
            strSql = strSql & " ,MPhone3 = '" & Trim(UsrInfs(13) & "") & "' "               '핸드폰번호3
            strSql = strSql & " ,Hospi_name = '" & Trim(UsrInfs(5) & "") & "' "             '접종기관명
            strSql = strSql & " ,Babygubun = '" & Trim(UsrInfs(2) & "") & "' "              '출생구분
            strSql = strSql & " ,Birthday = '" & Trim(UsrInfs(20) & "") & "' "              '생년월일
            strSql = strSql & " ,Last_update = '" & Trim(UsrInfs(18) & "") & "' "           '최종수정일
            strSql = strSql & " ,Pinfousedyon = '" & Trim(UsrInfs(19) & "") & "' "           '최종사용일
            strSql = strSql & " ,vcncode = '" & Trim(VcnInfs(5) & "") & "' "                '백신코드
            strSql = strSql & " ,vdate = '" & Trim(VcnInfs(7) & "") & "' "                  '백신일자
            strSql = strSql & " ,vKind = '" & Trim(VcnInfs(6) & "") & "' "                  '접종차수
            strSql = strSql & " ,VaCode = '" & Trim(VcnInfs(12) & "") & "' "                '백신정식코드
            strSql = strSql & " ,vendorcode = '" & Trim(VcnInfs(14) & "") & "' "            '백신제조사코드
            strSql = strSql & " ,LotNo = '" & Trim(VcnInfs(10) & "") & "' "                 '백신제조번호
            strSql = strSql & " ,LopPerid = '" & Trim(VcnInfs(11) & "") & "' "              '유통기한
            strSql = strSql & " ,Aname = '" & Trim(VcnInfs(23) & "") & "' "                 '접종부위
            strSql = strSql & " ,Amethod = '" & Trim(VcnInfs(17) & "") & "' "               '접종방법
            strSql = strSql & " ,Apart = '" & Trim(VcnInfs(18) & "") & "' "                 '접종량
            strSql = strSql & " ,Volumn = '" & Trim(VcnInfs(19) & "") & "' "                '1회분량
            strSql = strSql & " ,P_age = '" & Trim(VcnInfs(20) & "") & "' "                 '나이(년)
            strSql = strSql & " ,P_month = '" & Trim(VcnInfs(21) & "") & "' "               '나이(월)
            strSql = strSql & " ,Doctor_name = '" & Trim(VcnInfs(24) & "") & "' "           '담당의사
            strSql = strSql & " ,Billyon = '" & Trim(VcnInfs(22) & "") & "' "               '청구여부
            strSql = strSql & " ,vaname = '" & Trim(VcnInfs(13) & "") & "' "                '백신약품명
            strSql = strSql & " ,vendorname = '" & Trim(VcnInfs(15) & "") & "' "            '백신제조사명
            strSql = strSql & " ,unit = '" & Trim(VcnInfs(16) & "") & "' "                  '백신1회투여량
            strSql = strSql & " ,sendyon = 'Y' "                                            'IR전송여부
            strSql = strSql & " ,revcnyon = '" & Trim(VcnInfs(33) & "") & "' "              '재접종
            strSql = strSql & " ,gubun = '" & Trim(Gubun) & "' "
            ' When characters 8 to 12 of WJ.Jumin are "00000", the current identifiers are also
            ' stored as the prev_ columns.
            If Trim(Mid(WJ.Jumin, 8, 5)) = "00000" Then
                strSql = strSql & " ,prev_pperid = '" & Trim(UsrInfs(1) & "") & "' "        '이전주민번호
                strSql = strSql & " ,prev_babygubun = '" & Trim(UsrInfs(2) & "") & "' "     '이전출생구분
                strSql = strSql & " ,prev_hperid = '" & Trim(UsrInfs(3) & "") & "' "        '이전세대주주민번호
            End If
            strSql = strSql & strWhere
        Else
            ' REPLACE INTO inserts the row, or deletes and re-inserts it if a unique key in irinfo
            ' already holds that value. Only this branch writes jdate and jinchal.
            strSql = " REPLACE INTO irinfo( "
            strSql = strSql & " chart, jdate, jinchal, Pperid, pname, hperid, hname, rela, ptelno1, ptelno2, ptelno3, plno, padd1, padd2, email, write_gcode, "
            strSql = strSql & " mphone1, mphone2, mphone3, Hospi_name, babygubun, birthday, last_update, pinfousedyon, vcnCode, vDate, vKind, vaCode, vendorCode, "
            strSql = strSql & " lotNo, lopPerid, aName, aMethod, aPart, Volumn, p_Age, p_Month, Doctor_name, BillYon, vaName, VendorName, Unit, sendYon, revcnyon, gubun "
            If Trim(Mid(WJ.Jumin, 8, 5)) = "00000" Then
                strSql = strSql & " ,prev_pperid, prev_babygubun, prev_hperid "
            End If
            strSql = strSql & " ) VALUES ( "
            ' Ymd and Jinchal are escaped here because they are not part of the arrays escaped
            ' above.
            strSql = strSql & " '" & strChart & "', '" & MySqlHelper.EscapeString(Trim(Ymd)) & "', '" & MySqlHelper.EscapeString(Trim(Jinchal)) & "', '" & Trim(UsrInfs(1)) & "', '" & Trim(UsrInfs(6)) & "', "
            strSql = strSql & " '" & Trim(UsrInfs(3)) & "', '" & Trim(UsrInfs(7)) & "', '" & Trim(UsrInfs(16)) & "', '" & Trim(UsrInfs(8)) & "', '" & Trim(UsrInfs(9)) & "', "
            strSql = strSql & " '" & Trim(UsrInfs(10)) & "', '" & Trim(UsrInfs(14)) & "', '" & Trim(UsrInfs(24)) & "', '" & Trim(UsrInfs(15)) & "', '" & Trim(UsrInfs(17)) & "', "
            strSql = strSql & " '" & Trim(UsrInfs(4)) & "', '" & Trim(UsrInfs(11)) & "', '" & Trim(UsrInfs(12)) & "', '" & Trim(UsrInfs(13)) & "', '" & Trim(UsrInfs(5)) & "', "
            strSql = strSql & " '" & Trim(UsrInfs(2)) & "', '" & Trim(UsrInfs(20)) & "', '" & Trim(UsrInfs(18)) & "', '" & Trim(UsrInfs(19)) & "', '" & Trim(VcnInfs(5)) & "', "
            strSql = strSql & " '" & Trim(VcnInfs(7)) & "', '" & Trim(VcnInfs(6)) & "', '" & Trim(VcnInfs(12)) & "', '" & Trim(VcnInfs(14)) & "', '" & Trim(VcnInfs(10)) & "', "
            strSql = strSql & " '" & Trim(VcnInfs(11)) & "', '" & Trim(VcnInfs(23)) & "', '" & Trim(VcnInfs(17)) & "', '" & Trim(VcnInfs(18)) & "', '" & Trim(VcnInfs(19)) & "', "
            strSql = strSql & " '" & Trim(VcnInfs(20)) & "', '" & Trim(VcnInfs(21)) & "', '" & Trim(VcnInfs(24)) & "', '" & Trim(VcnInfs(22)) & "', '" & Trim(VcnInfs(13)) & "', "
            strSql = strSql & " '" & Trim(VcnInfs(15)) & "', '" & Trim(VcnInfs(16)) & "', 'Y', '" & Trim(VcnInfs(33)) & "', '" & Trim(Gubun) & "' "
            ' Uses the same check as the column list, so the three extra values appear only when
            ' their three columns were added.
            If Trim(Mid(WJ.Jumin, 8, 5)) = "00000" Then
                strSql = strSql & " , '" & Trim(UsrInfs(1)) & "', '" & Trim(UsrInfs(2)) & "', '" & Trim(UsrInfs(3)) & "' "
            End If
            strSql = strSql & " )"
        End If

        ' Only one statement runs, either the UPDATE or the REPLACE, on the shared connection.
        Call My_EXECUTE(myCon, strSql, WSREC.DBDir)
    End Sub

    ''' <summary>
    ''' Opening the registry URL again fires the index_ocs.jsp handler once more, which rebuilds
    ''' both strings from current data and logs in again.
    ''' </summary>
    Private Sub Save()
        If FormLoadChk = False Then Exit Sub
        WebBr.Visible = True
        WebBrReport.Visible = False

        If WJ.Chart <> "" Then
            If Trim(WSREC.Setup212) <> "" Then WebBr.Navigate(Trim(WSREC.Setup212))     '예방접종정보저장화면
        End If

    End Sub

    ''' <summary>
    ''' Swaps which browser is visible, then clears the report browser before opening Setup214. Its
    ''' login page is filled and submitted by WebBrReport_DocumentCompleted.
    ''' </summary>
    Private Sub Print()
        WebBr.Visible = False
        WebBrReport.Visible = True
        WebBrReport.Dock = DockStyle.Fill

        WebBrReport.Navigate("about:blank")

        If Trim(WSREC.Setup214) <> "" Then WebBrReport.Navigate(Trim(WSREC.Setup214))     '예방접종행정서식

    End Sub

    ''' <summary>
    ''' Only the browser currently visible is stopped before the form closes, and FormClosed then
    ''' disposes the form.
    ''' </summary>
    Private Sub TheEnd()
        If WebBr.Visible = True Then
            WebBr.Stop()
        Else
            WebBrReport.Stop()
        End If
        Me.Close()
    End Sub
End Class
