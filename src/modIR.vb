' Builds a pipe-delimited record for one patient from a wjtRecord, and also holds small SQL text
' builders and a helper that runs script functions in a WebBrowser page. GetUsrInf drives the
' record. BaseInfoSet1 starts the string with "I" and identity fields, GetUsrInf adds contact and
' address fields, BaseInfoSet2 adds the doctor name, a postal lookup follows, and BaseInfoSet3 and
' an age flag close it. The string passes through these steps by ByRef or by return value, so the
' call order fixes the field order that a reader of the string sees. Database lookups go through
' My_SELECT on myCon, and each text value passes through EscapeSql before it is placed between
' quotes.
Option Strict Off
Option Explicit On
Imports System.Windows.Forms
Imports DevComponents.DotNetBar
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports MySql.Data.MySqlClient
Imports cspModCommon.modCommon

Module modIR
    '쿼리 생성
    Friend Function BuildSelectQuery(ByVal astrFields As Object, ByVal astrTblName As Object, ByVal astrWhere As Object, ByVal astrOrderby As Object, ByVal astrGroupby As Object) As Object
        BuildSelectQuery = MakeSelectQry(astrFields, astrTblName, astrWhere, astrOrderby, astrGroupby)
    End Function

    Friend Function BuildInsertQuery(ByVal astrTblName As Object, ByVal astrFields As Object, ByVal astrValues As Object, ByVal aFlagisValueSQL As Object) As Object
        BuildInsertQuery = MakeInsertQry(astrTblName, astrFields, astrValues, aFlagisValueSQL)
    End Function
    '쿼리 생성2
    Friend Function MakeSelectQry(ByVal astrFields As Object, ByVal astrTblName As Object, ByVal astrWhere As Object, ByVal astrOrderby As Object, ByVal astrGroupby As Object) As Object

        Dim strQuery As Object

        'SELECT문 생성
        strQuery = "SELECT " & astrFields

        'FROM 문 생성
        strQuery = strQuery & " FROM " & astrTblName

        'WHERE 조건 추가
        If astrWhere <> "" Then
            strQuery = strQuery & " WHERE " & astrWhere
        End If

        '그룹조건 추가
        If astrGroupby <> "" Then
            strQuery = strQuery & " GROUP BY " & astrGroupby
        End If

        'ORDER BY 조건 추가
        If astrOrderby <> "" Then
            strQuery = strQuery & " ORDER BY " & astrOrderby
        End If
        MakeSelectQry = strQuery
    End Function


    '쿼리생성
    Friend Function MakeInsertQry(ByVal astrTblName As Object, ByVal astrFields As Object, ByVal astrValues As Object, ByVal aFlagisValueSQL As Object) As Object
        Dim strQuery As Object
        strQuery = "INSERT INTO " & astrTblName & " (" & astrFields & ") "
        If aFlagisValueSQL <> True Then strQuery = strQuery & "VALUES "
        strQuery = strQuery & "(" & astrValues & ")"
        MakeInsertQry = strQuery
    End Function


    '쿼리 생성3
    Friend Function MakeUpdateQry(ByVal astrTblName As Object, ByVal astrSetValues As Object, ByVal astrWhere As Object) As Object

        Dim strQuery As String

        'UPDATE 문 생성
        strQuery = "UPDATE " & astrTblName & " SET " & astrSetValues

        'WHERE문 추가
        If astrWhere <> "" Then
            strQuery = strQuery & " WHERE " & astrWhere
        End If

        MakeUpdateQry = strQuery
    End Function

    Friend Function NullToEmpty(ByVal aValue As Object) As Object
        '=========================================================================================
        'Purpose   : Variant형의 null value를 "" 로 변환
        '-----------------------------------------------------------------------------------------
        'Parameters: aValue (I/o)
        'Returns   : Null이면 "" 없으면 aValue
        'Examples  : NullToEmpty(rs.Fields("col"))
        '=========================================================================================
        If aValue Is Nothing Then aValue = ""
        NullToEmpty = aValue
    End Function

    Friend Function PrefixPipe(ByVal Str As String) As String
        Return "|" & Str
    End Function

    ''' <summary>
    ''' Calls the page's fSetLogInf with the key and an optional text, which defaults to empty, as
    ''' its two arguments.
    ''' </summary>
    Friend Sub JSFSetLogInf(ByVal WBR As WebBrowser, ByVal Key As String, Optional ByVal Str As String = "")
        Call DoHTMLScript(WBR, "fSetLogInf", {Key, Str})
    End Sub

    Friend Sub DoHTMLScript(ByVal WBR As WebBrowser, ByVal Func As String, Optional ByVal Val As Object() = Nothing)
        On Error GoTo L0
        If Val Is Nothing Then
            WBR.Document.InvokeScript(Func)
        Else
            WBR.Document.InvokeScript(Func, Val)
        End If
        Exit Sub
' A failed InvokeScript, for example when the page has no such function or no document is loaded,
' is only printed. Resume Next then continues after the failed call, which reaches Exit Sub, so
' the caller gets no error.
L0:
        Debug.Print("doHtmlScript " & Func & Err.Description)
        Resume Next
    End Sub

    Private Function RB(Data As String) As String
        Return "(" & Data & ")"
    End Function
    Private Function CS(ByVal Data As String) As String
        Return "," & Data
    End Function

    Private Function QM(Data As String) As String
        Return "'" & Data & "'"
    End Function

    Private Function EscapeSql(ByVal Value As String) As String
        ' Nothing is turned into an empty string first, so the result can always be placed between
        ' quotes.
        Return MySqlHelper.EscapeString(If(Value, ""))
    End Function


    Public Function GetUsrInf(WJ As cspCalculateStructure.clsCalculateStructure.wjtRecord, Saup As String, Jinchal As String, Ymd As String) As String
        Dim tPSuJumin As String = Nothing
        Dim tPGubun As String = Nothing
        Dim tPHJumin As String = Nothing
        Dim tSuJumin As String = Nothing
        Dim tGubun As String = Nothing
        Dim tRelation As String = Nothing
        Dim tJm As String
        Dim tUsrData As String = Nothing
        Dim Tds As String()

        ' BaseInfoSet1 overwrites tUsrData with "I" and four identity fields. It fills the
        ' prior-visit values only when no irinfo row matches this chart and number and an earlier
        ' row exists. Otherwise those values stay Nothing, which VB compares as equal to "".
        BaseInfoSet1(WJ, tPSuJumin, tPGubun, tPHJumin, tSuJumin, tGubun, tRelation, tUsrData, Saup)
        tUsrData += PrefixPipe(Trim(WKSREC(Saup).SangHo & ""))
        tUsrData += PrefixPipe(Trim(WJ.Suname & ""))
        tUsrData += PrefixPipe(Trim(WJ.Wj10 & ""))

        ' A non-empty number writes its dash-separated parts as three fields, the missing ones
        ' empty. An empty number still writes three empty fields.
        If WJ.Tel <> "" Then
            Tds = Split(WJ.Tel, "-")
            ' ReDim Preserve forces exactly three slots. Extra parts are dropped, and missing
            ' slots are Nothing, which the & "" turns into empty text. For example, "010-1234"
            ' writes |010|1234| and "02-123-4567-8" writes |02|123|4567.
            ReDim Preserve Tds(2)
            tUsrData += PrefixPipe(Trim(Tds(0) & ""))
            tUsrData += PrefixPipe(Trim(Tds(1) & ""))
            tUsrData += PrefixPipe(Trim(Tds(2) & ""))
        Else
            tUsrData += PrefixPipe("")
            tUsrData += PrefixPipe("")
            tUsrData += PrefixPipe("")
        End If

        If WJ.hpTel <> "" Then
            Tds = Split(WJ.hpTel, "-")
            ReDim Preserve Tds(2)
            tUsrData += PrefixPipe(Trim(Tds(0) & ""))
            tUsrData += PrefixPipe(Trim(Tds(1) & ""))
            tUsrData += PrefixPipe(Trim(Tds(2) & ""))
        Else
            tUsrData += PrefixPipe("")
            tUsrData += PrefixPipe("")
            tUsrData += PrefixPipe("")
        End If

        ' Dashes are stripped from the postal code written here, but the lookup below uses it with
        ' its dashes kept.
        tUsrData += PrefixPipe(Trim(Replace(WJ.Post, "-", "")))
        tUsrData += PrefixPipe(Trim(WJ.Bunji & ""))
        tUsrData += PrefixPipe(Trim(tRelation & ""))
        tUsrData += PrefixPipe(Trim(WJ.Email & ""))
        tUsrData += PrefixPipe(Trim(WJ.Lymd & ""))
        tUsrData += PrefixPipe("N")
        tUsrData += PrefixPipe(Trim(WJ.BirthDay & ""))

        BaseInfoSet2(tUsrData, Jinchal, Ymd)

        Dim PTRst As String = PTResult(Trim(WJ.Post))
        tUsrData += PrefixPipe(Trim(PTRst & ""))


        ' A category from an earlier irinfo row takes precedence over the one derived from the
        ' current number. The same holds for the guardian number below, which otherwise falls back
        ' to Wj9 without dashes.
        If tPGubun <> "" Then
            tGubun = Trim(tPGubun & "")
        Else
            tGubun = Trim(tGubun & "")
        End If

        If tPHJumin <> "" Then
            tJm = Trim(tPHJumin & "")
        Else
            tJm = Trim(Replace(WJ.Wj9, "-", "") & "")
        End If

        BaseInfoSet3(WJ, tSuJumin, tGubun, tJm, tUsrData)
        ' Appends a bare separator, which leaves one empty field before the age flag.
        tUsrData += "|"

        tUsrData += PrefixPipe(NoinCheck(WJ.BirthDay, Ymd))

        Return tUsrData
    End Function

    ''' <summary>
    ''' Returns "Y" when the whole-year difference is 65 or more. Month and day are ignored.
    ''' Non-numeric input gives "N", while a non-numeric Ymd year makes CInt throw.
    ''' </summary>
    Private Function NoinCheck(Jumin As String, Ymd As String) As String
        If Not IsNumeric(Jumin) Then
            Return "N"
        End If

        Dim tY As String = Left(Ymd, 4)

        ' The seventh character picks the century of the two-digit year. For example, birth
        ' "5001011" with Ymd "20240101" takes the Case Else branch, gives 1950, and 2024 - 1950 =
        ' 74 returns "Y".
        Dim G As String = Mid(Jumin, 7, 1)
        Dim tYY As String = Left(Jumin, 2)
        Dim tAge As Integer
        Select Case Trim(G)
            Case "0", "9"
                tYY = "18" & tYY
            Case "3", "4"
                tYY = "20" & tYY
            Case "5", "6", "7", "8"
                If Trim(tYY) <= Mid(Ymd, 3, 4) Then
                    tYY = "20" & tYY
                Else
                    tYY = "19" & tYY
                End If

            Case Else
                tYY = "19" & tYY
        End Select

        tAge = CInt(tY) - CInt(tYY)
        If tAge >= 65 Then
            Return "Y"
        Else
            Return "N"
        End If
    End Function

    Private Function PTResult(Post As String) As String
        Dim Sql As String

        ' Returns the first pt_myung found for the postal code, or "" when no row matches.
        Sql = " SELECT pt_myung FROM pt WHERE pt_post='" & EscapeSql(Post) & "' "
        Dim DtTemp As DataTable
        DtTemp = My_SELECT(myCon, Sql, WSREC.DBDir)
        If DtTemp.Rows.Count = 0 Then Return ""
        PTResult = Trim(DtTemp.Rows(0).Item("pt_myung") & "")
    End Function

    Friend Function DoctorName(JinChal As String, Ymd As String) As String
        Dim Sql As String
        Sql = " SELECT doctor_name FROM doctor "
        Sql = Sql + " WHERE doctor_code = '" & EscapeSql(JinChal) & "' "
        ' A doctor row applies on Ymd when it started on or before Ymd and either has no end value
        ' or ends on or after Ymd. These are string comparisons, so Ymd must use the same format
        ' as the stored columns.
        Sql = Sql + " AND (( doctor_jungji = '' AND doctor_ymd <= '" & EscapeSql(Ymd) & "' ) "
        Sql = Sql + " OR ( doctor_jungji <> '' AND doctor_ymd <= '" & EscapeSql(Ymd) & "' AND doctor_jungji >= '" & EscapeSql(Ymd) & "' )) "
        ' Sorting newest first means that, when several rows apply, the latest start date wins.
        Sql = Sql + " ORDER BY doctor_ymd DESC "
        Dim DtTemp As DataTable
        DtTemp = My_SELECT(myCon, Sql, WSREC.DBDir)
        If DtTemp.Rows.Count = 0 Then Return ""
        DoctorName = Trim(DtTemp.Rows(0).Item("doctor_name") & "")
    End Function

    Friend Sub BaseInfoSet1(WJ As cspCalculateStructure.clsCalculateStructure.wjtRecord,
                            ByRef pSujumin As String, ByRef pGubun As String, ByRef pHJumin As String, ByRef suJumin As String,
                            ByRef Gubun As String, ByRef Relation As String, ByRef SendData As String, Saup As String)
        Dim Sql As String
        Dim Dt As DataTable
        Dim Cnt As Integer
        Dim tSuJumin As String = ""
        Dim tGubun As String = ""
        Dim tHJumin As String = ""
        ' SendData is replaced here, not appended to, so this must run first when a record is
        ' built.
        SendData = "I"

        ' The prior-visit lookup is skipped when characters 8 to 12 of the number are zeros.
        If Trim(Mid(WJ.Jumin, 8, 5)) <> "00000" Then
            Sql = " SELECT count(*) as cnt FROM irinfo WHERE chart = '" & EscapeSql(WJ.Chart) & "' AND pperid = '" & EscapeSql(WJ.Jumin) & "' "
            Dt = My_SELECT(myCon, Sql, WSREC.DBDir)
            If Dt.Rows.Count > 0 Then
                ' Cnt stays 0 when no row comes back, which also leads into the earlier-row
                ' lookup.
                Cnt = Dt.Rows(0).Item("cnt")
            End If
            Dt = Nothing

            If Cnt = 0 Then
                ' Takes the irinfo row for this chart with the smallest vdate and copies its prev_
                ' fields to the ByRef outputs, with each empty value written as "".
                Sql = " SELECT Prev_pperid, Prev_babygubun, prev_hperid FROM irinfo WHERE chart = '" & EscapeSql(WJ.Chart) & "' ORDER BY vdate LIMIT 1 "
                Dt = My_SELECT(myCon, Sql, WSREC.DBDir)
                If Dt.Rows.Count > 0 Then
                    If Trim(Dt.Rows(0).Item("prev_pperid") & "") <> "" Then
                        pSujumin = Trim(Dt.Rows(0).Item("prev_pperid") & "")
                    Else
                        pSujumin = ""
                    End If
                    If Trim(Dt.Rows(0).Item("prev_babygubun") & "") <> "" Then
                        pGubun = Trim(Dt.Rows(0).Item("prev_babygubun") & "")
                    Else
                        pGubun = ""
                    End If
                    If Trim(Dt.Rows(0).Item("prev_hperid") & "") <> "" Then
                        pHJumin = Trim(Dt.Rows(0).Item("prev_hperid") & "")
                    Else
                        pHJumin = ""
                    End If
                End If
                Dt = Nothing
            End If
        End If

        '//원 고객과 수진자구분
        If Mid(Trim(WJ.Jumin), 8, 6) <> "000000" Then
            suJumin = Left(Trim(WJ.Jumin), 7)
            Gubun = "1"
            Relation = "모"
        ElseIf Mid(Trim(WJ.Jumin), 8, 5) = "00000" And Mid(Trim(WJ.Jumin), 13, 1) <> "0" Then
            suJumin = Left(Trim(WJ.Jumin), 7)
            Gubun = Mid(WJ.Jumin, 13, 1) '//납세번호가 있을경우
            Relation = "모"
        Else
            suJumin = WJ.Jumin
            Gubun = "1"
            Relation = "본인"
        End If


        If tSuJumin <> "" Then
            SendData += PrefixPipe(Trim(tSuJumin & ""))
        Else
            SendData += PrefixPipe(Trim(suJumin & ""))
        End If

        If tGubun <> "" Then
            SendData += PrefixPipe(Trim(tGubun & ""))
        Else
            SendData += PrefixPipe(Trim(Gubun & ""))
        End If

        If tHJumin <> "" Then
            SendData += PrefixPipe(Trim(tHJumin & ""))
        Else
            SendData += PrefixPipe(Trim(Replace(WJ.Wj9, "-", "") & ""))
        End If

        ' The last field is the Yoyangno of the WKSREC entry selected by Saup.
        SendData += PrefixPipe(Trim(WKSREC(Saup).Yoyangno & ""))

    End Sub

    Friend Sub BaseInfoSet2(ByRef SendData As String, JinChal As String, Ymd As String)
        ' The same doctor name is written twice, followed by a fixed literal. An unmatched code
        ' writes two empty fields.
        Dim tDoctor As String = DoctorName(JinChal, Ymd)
        SendData += PrefixPipe(Trim(tDoctor & ""))
        SendData += PrefixPipe(Trim(tDoctor & ""))
        SendData += PrefixPipe("예시회사(주)")

    End Sub

    Friend Sub BaseInfoSet3(WJ As cspCalculateStructure.clsCalculateStructure.wjtRecord,
                             suJumin As String, Gubun As String, HJumin As String, ByRef SendData As String)

        ' The guardian number is written with dashes removed, whatever form the caller passes.
        SendData += PrefixPipe(Trim(suJumin & ""))
        SendData += PrefixPipe(Trim(Gubun & ""))
        SendData += PrefixPipe(Trim(Replace(HJumin, "-", "") & ""))

    End Sub


End Module
