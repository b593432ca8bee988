' Lists the unsent vaccination records of table irinfo in a grid, sends the ticked ones one at a
' time through an embedded browser page, and writes each reply back into irinfo. ListLoad fills
' the grid and tags each check cell with its DataRow. Connect turns the ticked rows into the UVI
' array of two pipe-built strings per record and calls SendData. SendData navigates to the address
' in WSREC.Setup213; DocumentCompleted fills the page's inputs, runs its script, and when the
' reply page loads it saves the reply, advances uCnt and calls SendData again. The loop ends when
' uCnt passes the last UVI entry, when a reply reports an error, or when the reply status is not
' 1.
Imports cspCalculateStructure.clsCalculateStructure
Imports cspCalculateStructure.clsCalculateStructure.wjtRecord
Imports cspModCommon.modCommon
Imports cspModComSpread.modComSpread
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports MySql.Data.MySqlClient

Public Class frmIRSend
    ''' <summary>
    ''' IRID and IRPW are not assigned in this class; they are written into the inID and inPWD
    ''' inputs each time the send page loads.
    ''' </summary>
    Friend IRID As String
    Friend IRPW As String
    Friend WJ As wjtRecord
    Friend Saup As String
    Friend JinChal As String
    Friend Ymd As String
    ''' <summary>
    ''' Stays False until Load has filled the grid, so clicks that arrive earlier are ignored.
    ''' </summary>
    Dim FormLoadChk As Boolean = False
    ''' <summary>
    ''' One entry per record ticked in the list, holding the patient and vaccination strings sent
    ''' to the registry page.
    ''' </summary>
    Private UVI() As UsrVcnInfo
    ''' <summary>
    ''' Index into UVI of the record now being sent; Connect resets it to 0 and each saved reply
    ''' adds 1.
    ''' </summary>
    Private uCnt As Integer
    Private Structure UsrVcnInfo
        Dim strUsrInfo As String
        Dim strVcnInfo As String
    End Structure

    Sub New()

        ' 디자이너에서 이 호출이 필요합니다.
        InitializeComponent()

        ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하세요.
        SpreadSetCursor(Me)
        ' Designer rows are removed so the grid holds only what ListLoad puts there.
        sprSend.Sheets(0).RowCount = 0
    End Sub

    ''' <summary>
    ''' Opened from the individual form with its patient, examination type, date and institution.
    ''' </summary>
    Sub New(WJ As wjtRecord, JinChal As String, Ymd As String, Saup As String)
        ' Runs the parameterless constructor first, so the grid is set up before the fields are
        ' stored.
        Me.New()
        Me.WJ = WJ
        Me.JinChal = JinChal
        Me.Ymd = Ymd
        Me.Saup = Saup
    End Sub
    Private Sub frmIRSend_Load(sender As Object, e As EventArgs) Handles Me.Load
        ListLoad()
        ' about:blank has no http in its address, so DocumentCompleted returns at once for this
        ' first load.
        webBr.Navigate("about:blank")
        FormLoadChk = True
    End Sub

    Private Sub frmIRSend_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Me.Dispose()
    End Sub

    Private Sub frmIRSend_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        lbSub.Focus()
    End Sub

    ''' <summary>
    ''' Also handles clicks on the form itself; sender.name is then the form's name, which matches
    ''' neither button, so nothing happens.
    ''' </summary>
    Private Sub frmIRSend_Click(sender As Object, e As EventArgs) Handles btnConnect.Click, btnExit.Click, MyBase.Click
        If FormLoadChk = False Then Exit Sub

        Select Case sender.name
            Case btnConnect.Name
                Connect()
            Case btnExit.Name
                Me.Close()
        End Select
    End Sub

    Private Sub sprSend_CellClick(sender As Object, e As CellClickEventArgs) Handles sprSend.CellClick
        '헤더의 C+클릭시 모든셀 체크
        If e.Button = MouseButtons.Left Then
            If e.ColumnHeader Then
                ' A left click on column C's header ticks or clears every row through
                ' CheckAll_SpreadHeader; a click on any other header sorts.
                If e.Column = sender.Sheets(0).Columns("C").Index Then
                    CheckAll_SpreadHeader(sender, e)
                Else
                    SpreadSort(sender, e)
                End If
            Else
                With sender.Sheets(0)
                    If .RowCount = 0 Then Exit Sub
                    If e.Column = .Columns("C").Index Then
                        ' A click anywhere in a C cell flips its tick. The tag holding the DataRow
                        ' is left untouched, so Connect can still read the row.
                        .Cells(e.Row, .Columns("C").Index).Value = IIf(.Cells(e.Row, .Columns("C").Index).Value = True, False, True)
                    End If
                End With
            End If
        End If
    End Sub

    Private Sub webBr_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles webBr.DocumentCompleted
        ' Skips pages whose address has no http, such as the about:blank loaded at startup.
        If InStr(1, e.Url.ToString, "http", CompareMethod.Text) = 0 Then
            Exit Sub
        End If

        ' The send page: the login and the current record's two strings go into its inputs before
        ' its fOcsLoad script runs, so uCnt must point at a valid UVI entry by this time.
        If InStr(1, e.Url.ToString, "/ocs.jsp", CompareMethod.Text) > 0 Then
            JSFSetLogInf(sender, "inID", IRID)
            JSFSetLogInf(sender, "inPWD", IRPW)
            JSFSetLogInf(sender, "inUsrInf", UVI(uCnt).strUsrInfo)
            JSFSetLogInf(sender, "inVcnInf", UVI(uCnt).strVcnInfo)
            DoHTMLScript(sender, "fOcsLoad", Nothing)
        ElseIf InStr(1, e.Url.ToString, "blank.jsp", CompareMethod.Text) > 0 Then
            ' The reply page reports its status in otstat. Only 1 is handled; 0 or any other
            ' number leaves the batch at the current record, with no message and no further send.
            Select Case CInt(webBr.Document.GetElementById("otstat").GetAttribute("value"))
                Case 0
                Case 1
                    Dim usrInfo As String = webBr.Document.GetElementById("otUsrinf").GetAttribute("value")
                    Dim vcnInfo As String = webBr.Document.GetElementById("otVcninf").GetAttribute("value")
                    ' A saved reply moves the batch on to the next record.
                    If UpdateUsrVcnInf(usrInfo, vcnInfo) Then
                        uCnt += 1
                        SendData()
                    End If
            End Select
        End If

    End Sub

    Private Sub ListLoad()
        Dim SQL As String
        Dim dt As DataTable
        ' The join hides rows with no matching irpckind entry (vcncode and vcntime). Rows marked
        ' gubun D are also excluded. Each row is read whole, for Connect to send.
        SQL = " SELECT  a.*, vcnname " _
            & " FROM irinfo a, irpckind b " _
            & " WHERE  a.vcncode = b.vcncode  and a.vkind = b.vcntime and sendyon ='N' and gubun <> 'D' "
        dt = My_SELECT(myCon, SQL, WSREC.DBDir)
        ' The grid is cleared first, so an empty result leaves it empty and no cell keeps a value
        ' of an earlier list.
        sprSend.Sheets(0).RowCount = 0
        If dt.Rows.Count = 0 Then
            dt = Nothing
            Exit Sub
        End If
        With sprSend.Sheets(0)
            .RowCount = dt.Rows.Count
            Dim iRow As Integer = 0
            For Each dR As DataRow In dt.Rows
                ' Every row starts ticked. The tag keeps the whole DataRow so that Connect can
                ' build the strings from columns the grid does not show.
                .Cells(iRow, .Columns("C").Index).Value = True
                .Cells(iRow, .Columns("C").Index).Tag = dR
                .Cells(iRow, .Columns("접종일자").Index).Value =
                    Trim(dR("vdate") & "")
                .Cells(iRow, .Columns("차트번호").Index).Value =
                    Trim(dR("chart") & "")
                .Cells(iRow, .Columns("수진자명").Index).Value =
                    Trim(dR("pname") & "")
                If Not (Trim(dR("pperid") & "") = "") Then
                    ' Val reads the digits as a number, and the format restores leading zeros and
                    ' splits six and seven digits: 0123451234567 becomes 012345-1234567. An empty
                    ' value skips this, so the cell stays blank instead of showing 000000-0000000.
                    .Cells(iRow, .Columns("수진자주민번호").Index).Value =
                        Format(Val(Trim(dR("pperid") & "")), "000000-0000000")
                End If
                .Cells(iRow, .Columns("쌍둥이").Index).Value =
                    Trim(dR("babygubun") & "")
                .Cells(iRow, .Columns("접종명").Index).Value =
                    Trim(dR("vcnname") & "")
                .Cells(iRow, .Columns("백신명").Index).Value =
                    Trim(dR("vaname") & "")
                .Cells(iRow, .Columns("보호자명").Index).Value =
                    Trim(dR("hname") & "")
                If Not (Trim(dR("hperid") & "") = "") Then
                    .Cells(iRow, .Columns("보호자주민번호").Index).Value =
                        Format(Val(Trim(dR("hperid") & "")), "000000-0000000")
                End If
                iRow += 1
            Next
        End With
    End Sub

    Private Sub Connect()
        Dim TickedRows As New List(Of DataRow)
        Dim dR As DataRow
        Dim i As Integer

        ' The rows ticked in the list are sent, in its order. Each check cell's tag holds the row.
        With sprSend.Sheets(0)
            For r As Integer = 0 To .RowCount - 1
                ' Rows are collected top to bottom in the grid's current order, and that becomes
                ' the send order.
                If .Cells(r, .Columns("C").Index).Value = True Then TickedRows.Add(.Cells(r, .Columns("C").Index).Tag)
            Next
        End With

        ' An empty selection only shows a message; UVI and uCnt keep their previous values.
        If TickedRows.Count = 0 Then
            TickedRows = Nothing
            Msg("전송할 자료가 없습니다.", MessageBoxButtons.OK, 1, "")
            Return
        Else
            i = 0
            For Each dR In TickedRows
                ' Resizing starts again at index 0, so UVI ends with exactly one entry per ticked
                ' row and any extra entries from an earlier, larger batch are dropped.
                ReDim Preserve UVI(i)
                With UVI(i)
                    .strUsrInfo = GetUserInfo(dR)
                    .strVcnInfo = GetVcnInfo(dR)
                End With
                i += 1
            Next
            uCnt = 0
            TickedRows = Nothing

            ' Only the first record is sent here; each later one is started from DocumentCompleted
            ' after the previous reply is saved.
            SendData()
        End If

    End Sub

    Private Function GetUserInfo(dR As DataRow) As String
        Dim USrInfo As String

        USrInfo = "I"
        USrInfo &= PrefixPipe(Trim(dR("Pperid") & ""))
        USrInfo &= PrefixPipe(Trim(dR("Babygubun") & ""))
        USrInfo &= PrefixPipe(Trim(dR("hperid") & ""))
        USrInfo &= PrefixPipe(Trim(dR("write_gcode") & ""))
        USrInfo &= PrefixPipe(Trim(dR("hospi_name") & ""))
        USrInfo &= PrefixPipe(Trim(dR("pname") & ""))
        USrInfo &= PrefixPipe(Trim(dR("hname") & ""))
        USrInfo &= PrefixPipe(Trim(dR("ptelno1") & ""))
        USrInfo &= PrefixPipe(Trim(dR("ptelno2") & ""))
        USrInfo &= PrefixPipe(Trim(dR("ptelno3") & ""))
        USrInfo &= PrefixPipe(Trim(dR("mphone1") & ""))
        USrInfo &= PrefixPipe(Trim(dR("mphone2") & ""))
        USrInfo &= PrefixPipe(Trim(dR("mphone3") & ""))
        USrInfo &= PrefixPipe(Trim(dR("plno") & ""))
        USrInfo &= PrefixPipe(Trim(dR("padd2") & ""))
        USrInfo &= PrefixPipe(Trim(dR("Rela") & ""))
        USrInfo &= PrefixPipe(Trim(dR("email") & ""))
        USrInfo &= PrefixPipe(Trim(dR("last_update") & ""))
        USrInfo &= PrefixPipe(Trim(dR("pinfousedyon") & ""))
        USrInfo &= PrefixPipe(Trim(dR("birthday") & ""))
        USrInfo &= PrefixPipe(Trim(dR("aname") & ""))
        USrInfo &= PrefixPipe(Trim(dR("Doctor_name") & ""))
        ' A fixed literal at position 23; no reply field at this position is saved.
        USrInfo &= PrefixPipe("예시솔루션")
        USrInfo &= PrefixPipe(Trim(dR("padd1") & ""))
        ' The three key values pperid, babygubun and hperid are sent again at positions 25 to 27.
        USrInfo &= PrefixPipe(Trim(dR("pperid") & ""))
        USrInfo &= PrefixPipe(Trim(dR("babygubun") & ""))
        USrInfo &= PrefixPipe(Trim(dR("hperid") & ""))

        USrInfo &= "I"
        GetUserInfo = USrInfo
    End Function

    ''' <summary>
    ''' Builds the vaccination string: a leading I, twenty-four row values, a fixed literal at
    ''' position 25, eight key and flag values at 26 to 33, and a closing I. SaveVcnData reads reply
    ''' fields by these positions, e.g. 5 vcncode, 7 vdate, 33 revcnyon.
    ''' </summary>
    Private Function GetVcnInfo(dR As DataRow) As String
        Dim VcnInfo As String

        VcnInfo = "I"
        VcnInfo &= PrefixPipe(Trim(dR("pperid") & ""))
        VcnInfo &= PrefixPipe(Trim(dR("babygubun") & ""))
        VcnInfo &= PrefixPipe(Trim(dR("hperid") & ""))
        VcnInfo &= PrefixPipe(Trim(dR("write_gcode") & ""))
        VcnInfo &= PrefixPipe(Trim(dR("Vcncode") & ""))
        VcnInfo &= PrefixPipe(Trim(dR("VKind") & ""))
        VcnInfo &= PrefixPipe(Trim(dR("VDate") & ""))
        VcnInfo &= PrefixPipe(Trim(dR("Hospi_Name") & ""))
        VcnInfo &= PrefixPipe(Trim(dR("plno") & ""))
        VcnInfo &= PrefixPipe(Trim(dR("LotNo") & ""))
        VcnInfo &= PrefixPipe(Trim(dR("Lopperid") & ""))
        VcnInfo &= PrefixPipe(Trim(dR("VaCode") & ""))
        VcnInfo &= PrefixPipe(Trim(dR("vaname") & ""))
        VcnInfo &= PrefixPipe(Trim(dR("Vendorcode") & ""))
        VcnInfo &= PrefixPipe(Trim(dR("vendorname") & ""))
        VcnInfo &= PrefixPipe(Trim(dR("unit") & ""))
        VcnInfo &= PrefixPipe(Trim(dR("amethod") & ""))
        VcnInfo &= PrefixPipe(Trim(dR("aPart") & ""))
        VcnInfo &= PrefixPipe(Trim(dR("volumn") & ""))
        VcnInfo &= PrefixPipe(Trim(dR("p_age") & ""))
        VcnInfo &= PrefixPipe(Trim(dR("p_month") & ""))
        VcnInfo &= PrefixPipe(Trim(dR("BillYon") & ""))
        VcnInfo &= PrefixPipe(Trim(dR("aname") & ""))
        VcnInfo &= PrefixPipe(Trim(dR("Doctor_name") & ""))
        VcnInfo &= PrefixPipe("예시솔루션")

        ' The key columns are repeated after the literal, ending with revcnyon at position 33.
        VcnInfo &= PrefixPipe(Trim(dR("Pperid") & ""))
        VcnInfo &= PrefixPipe(Trim(dR("Babygubun") & ""))
        VcnInfo &= PrefixPipe(Trim(dR("hperid") & ""))
        VcnInfo &= PrefixPipe(Trim(dR("write_gcode") & ""))
        VcnInfo &= PrefixPipe(Trim(dR("vcncode") & ""))
        VcnInfo &= PrefixPipe(Trim(dR("vkind") & ""))
        VcnInfo &= PrefixPipe(Trim(dR("vdate") & ""))
        VcnInfo &= PrefixPipe(Trim(dR("revcnyon") & ""))

        VcnInfo &= ("I")

        GetVcnInfo = VcnInfo
    End Function

    Private Sub SendData()
        ' Needs UVI filled by Connect. With three entries UBound is 2, so uCnt 3 ends the batch:
        ' the list is reloaded, dropping the rows just marked sent, and the completion message is
        ' shown.
        If uCnt > UBound(UVI) Then
            ListLoad()
            Msg("전송이 완료 되었습니다.", MessageBoxButtons.OK, 1, "")
            Exit Sub
        End If
        ' A blank address navigates nowhere, so no DocumentCompleted follows and the batch stops
        ' without a message.
        If Trim(WSREC.Setup213) <> "" Then
            webBr.Navigate(Trim(WSREC.Setup213))
        End If
    End Sub

    ''' <summary>
    ''' Returns False, after an error message and a list reload, only when a reply reports an error,
    ''' which stops the batch; otherwise True. A blank reply string skips its half, so an empty
    ''' patient reply still lets the vaccination half be saved.
    ''' </summary>
    Private Function UpdateUsrVcnInf(UsrInf As String, VcnInf As String) As Boolean
        Dim strUsr() As String = Nothing
        Dim strVcn() As String = Nothing

        If Trim(UsrInf) <> "" Then
            strUsr = Split(UsrInf, "|")
            ' Field 28 of the patient reply holds its status; only 0 saves, and every other value
            ' is treated as an error.
            Select Case strUsr(28)
                Case "0"  '정상적으로 등록가능
                    SaveUsrData(strUsr)
                Case Else
                    Msg("전송 중에 오류가 발생했습니다.", MessageBoxButtons.OK, 1, "")
                    ListLoad()
                    Return False
            End Select
        End If

        If Trim(VcnInf) <> "" Then
            strVcn = Split(VcnInf, "|")
            ' Field 34 of the vaccination reply holds its status: 0 saves, 1 is an error, and any
            ' other value neither saves nor stops the batch, so the record is skipped.
            Select Case strVcn(34)
                Case "0"
                    SaveVcnData(strVcn)
                Case "1"
                    Msg("전송 중에 오류가 발생했습니다.", MessageBoxButtons.OK, 1, "")
                    ListLoad()
                    Return False
            End Select
        End If

        Return True

    End Function

    ''' <summary>
    ''' Saves a patient reply: counts the irinfo rows matching the patient, then updates all of them
    ''' with the same WHERE, or inserts a new row when none match. Because the array is ByRef, the
    ''' caller's array holds the escaped values afterwards.
    ''' </summary>
    Private Function SaveUsrData(ByRef UsrInfs() As String) As Boolean
        Dim SQL As String
        Dim dt As DataTable
        Dim ic As Integer
        Dim Where As String

        For k As Integer = 0 To UBound(UsrInfs)
            ' Each field is escaped in place, so the trimming and concatenation below work on
            ' escaped text.
            UsrInfs(k) = MySqlHelper.EscapeString(UsrInfs(k))
        Next

        SQL = " SELECT count(*) as iCount FROM irinfo "
        ' The length is taken before Trim. A 13-character pperid is matched on its own; any other
        ' length, e.g. 7 characters, also needs hperid and babygubun to match.
        If Len(UsrInfs(1)) = 13 Then
            Where = " WHERE pperid = '" & Trim(UsrInfs(1)) & "' "
        Else
            Where = " WHERE pperid = '" & Trim(UsrInfs(1)) & "' AND hperid = '" & Trim(UsrInfs(3)) & "' AND babygubun = '" & Trim(UsrInfs(2)) & "' "
        End If
        If Where <> "" Then
            SQL &= Where
        End If
        dt = My_SELECT(myCon, SQL, WSREC.DBDir)
        ic = CInt(dt.Rows(0).Item("iCount"))
        dt = Nothing

        ' The update rewrites the patient columns on every matching row, each of that patient's
        ' vaccination rows included, and leaves sendyon unchanged.
        If ic > 0 Then
            SQL = ""
            SQL &= " UPDATE irinfo SET "
            SQL &= " Pperid = '" & Trim(UsrInfs(1)) & "' "
            SQL &= " ,PName = '" & Trim(UsrInfs(6)) & "' "
            SQL &= " ,Hperid = '" & Trim(UsrInfs(3)) & "' "
            SQL &= " ,hname = '" & Trim(UsrInfs(7)) & "' "
            SQL &= " ,rela = '" & Trim(UsrInfs(16)) & "' "
            SQL &= " ,ptelno1 = '" & Trim(UsrInfs(8)) & "' "
            SQL &= " ,ptelno2 = '" & Trim(UsrInfs(9)) & "' "
            SQL &= " ,ptelno3 = '" & Trim(UsrInfs(10)) & "' "
            SQL &= " ,plno = '" & Trim(UsrInfs(14)) & "' "
            SQL &= " ,padd1 = '" & Trim(UsrInfs(24)) & "' "
            SQL &= " ,padd2 = '" & Trim(UsrInfs(15)) & "' "
            SQL &= " ,email = '" & Trim(UsrInfs(17)) & "' "
            SQL &= " ,write_gcode = '" & Trim(UsrInfs(4)) & "' "
            SQL &= " ,Mphone1 = '" & Trim(UsrInfs(11)) & "' "
            SQL &= " ,MPhone2 = '" & Trim(UsrInfs(12)) & "' "
            SQL &= " ,MPhone3 = '" & Trim(UsrInfs(13)) & "' "
            SQL &= " ,Hospi_name = '" & Trim(UsrInfs(5)) & "' "
            SQL &= " ,Babygubun = '" & Trim(UsrInfs(2)) & "' "
            SQL &= " ,Birthday = '" & Trim(UsrInfs(20)) & "' "
            SQL &= " ,Last_update = '" & Trim(UsrInfs(18)) & "' "
            SQL &= " ,Pinfousedyon = '" & Trim(UsrInfs(19)) & "' "
            SQL &= " ,Aname = '" & Trim(UsrInfs(21)) & "' "
            SQL &= " ,Doctor_name = '" & Trim(UsrInfs(22)) & "' "
            SQL &= Where
        Else
            ' REPLACE INTO inserts the row, first deleting any existing row that has the same
            ' primary or unique key.
            SQL = " REPLACE INTO irinfo ( "
            SQL &= " Pperid, pname, hperid, hname, rela,ptelno1, ptelno2, ptelno3, plno, padd1, padd2, email, write_gcode, mphone1, mphone2, mphone3, "
            SQL &= " Hospi_name, babygubun, birthday, last_update, pinfousedyon, aname, doctor_name "
            SQL &= " ) VALUES ( "
            SQL &= " '" & Trim(UsrInfs(1)) & "', "
            SQL &= " '" & Trim(UsrInfs(6)) & "', "
            SQL &= " '" & Trim(UsrInfs(3)) & "', "
            SQL &= " '" & Trim(UsrInfs(7)) & "', "
            SQL &= " '" & Trim(UsrInfs(16)) & "', "
            SQL &= " '" & Trim(UsrInfs(8)) & "', "
            SQL &= " '" & Trim(UsrInfs(9)) & "', "
            SQL &= " '" & Trim(UsrInfs(10)) & "', "
            SQL &= " '" & Trim(UsrInfs(14)) & "', "
            SQL &= " '" & Trim(UsrInfs(24)) & "', "
            SQL &= " '" & Trim(UsrInfs(15)) & "', "
            SQL &= " '" & Trim(UsrInfs(17)) & "', "
            SQL &= " '" & Trim(UsrInfs(4)) & "', "
            SQL &= " '" & Trim(UsrInfs(11)) & "', "
            SQL &= " '" & Trim(UsrInfs(12)) & "', "
            SQL &= " '" & Trim(UsrInfs(13)) & "', "
            SQL &= " '" & Trim(UsrInfs(5)) & "', "
            SQL &= " '" & Trim(UsrInfs(2)) & "', "
            SQL &= " '" & Trim(UsrInfs(20)) & "', "
            SQL &= " '" & Trim(UsrInfs(18)) & "', "
            SQL &= " '" & Trim(UsrInfs(19)) & "', "
            SQL &= " '" & Trim(UsrInfs(21)) & "', "
            SQL &= " '" & Trim(UsrInfs(22)) & "' ) "
        End If
        My_EXECUTE(myCon, SQL, WSREC.DBDir)
        Return True
    End Function

    ''' <summary>
    ''' Saves a vaccination reply, matching rows on pperid, vcncode and vdate, plus hperid and
    ''' babygubun when pperid has 7 characters. An existing match is updated; otherwise a new row is
    ''' inserted.
    ''' </summary>
    Private Function SaveVcnData(ByRef Vcninfs() As String) As Boolean
        Dim SQL As String
        Dim dt As DataTable
        Dim ic As Integer
        Dim Where As String

        ' As in SaveUsrData, the caller's array is escaped in place before any value goes into
        ' SQL.
        For k As Integer = 0 To UBound(Vcninfs)
            Vcninfs(k) = MySqlHelper.EscapeString(Vcninfs(k))
        Next

        SQL = " SELECT count(*) AS 'iCount' FROM irinfo "
        Where = " WHERE pperid = '" & Trim(Vcninfs(1)) & "' "
        Where &= " AND vcncode = '" & Trim(Vcninfs(5)) & "' AND vdate = '" & Trim(Vcninfs(7)) & "' "
        ' The length is checked before Trim, so surrounding spaces change which branch is taken.
        If Len(Vcninfs(1)) = 7 Then
            Where &= " AND hperid = '" & Trim(Vcninfs(3)) & "' AND babygubun = '" & Trim(Vcninfs(2)) & "' "
        End If
        SQL &= Where
        dt = My_SELECT(myCon, SQL, WSREC.DBDir)
        ic = CInt(dt.Rows(0).Item("iCount"))
        dt = Nothing

        If ic > 0 Then
            SQL = " UPDATE irinfo SET"
            SQL &= " vKind = '" & Trim(Vcninfs(6)) & "' "
            SQL &= ", VaCode = '" & Trim(Vcninfs(12)) & "' "
            SQL &= ", vendorcode = '" & Trim(Vcninfs(14)) & "' "
            SQL &= ", LotNo = '" & Trim(Vcninfs(10)) & "' "
            SQL &= ", LopPerid = '" & Trim(Vcninfs(11)) & "' "
            SQL &= ", Aname = '" & Trim(Vcninfs(23)) & "' "
            SQL &= ", Amethod = '" & Trim(Vcninfs(17)) & "' "
            SQL &= ", Apart = '" & Trim(Vcninfs(18)) & "' "
            SQL &= ", Volumn = '" & Vcninfs(19) & "' "
            SQL &= ", P_age = '" & Vcninfs(20) & "' "
            SQL &= ", P_month = '" & Vcninfs(21) & "' "
            SQL &= ", Plno = '" & Trim(Vcninfs(9)) & "' "
            SQL &= ", Doctor_name = '" & Trim(Vcninfs(24)) & "' "
            SQL &= ", Hospi_name = '" & Trim(Vcninfs(8)) & "' "
            SQL &= ", Billyon = '" & Trim(Vcninfs(22)) & "' "
            SQL &= ", vaname = '" & Trim(Vcninfs(13)) & "' "
            SQL &= ", vendorname = '" & Trim(Vcninfs(15)) & "' "
            SQL &= ", unit = '" & Trim(Vcninfs(16)) & "' "
            SQL &= ", Write_gCode = '" & Trim(Vcninfs(4)) & "' "
            ' Setting sendyon to Y takes the record off the list, because ListLoad keeps only rows
            ' whose sendyon is N.
            SQL &= ", sendyon = 'Y' "
            SQL &= ", revcnyon = '" & Trim(Vcninfs(33)) & "' "
            SQL &= Where
        Else
            SQL = " REPLACE INTO irinfo( "
            SQL &= " pPerID, hPerID, vcnCode, vDate, vKind, vaCode, vendorCode, lotNo, lopPerID, aName, aMethod, aPart, Volumn, "
            SQL &= " p_Age, p_Month, pLno, Doctor_name, Hospi_name, BabyGubun, BillYon, vaName, VendorName, Unit, Write_gCode, sendYon, revcnyon "
            SQL &= " ) VALUES ( "
            SQL &= " '" & Trim(Vcninfs(1)) & "', "
            SQL &= " '" & Trim(Vcninfs(3)) & "', "
            SQL &= " '" & Trim(Vcninfs(5)) & "', "
            SQL &= " '" & Trim(Vcninfs(7)) & "', "
            SQL &= " '" & Trim(Vcninfs(6)) & "', "
            SQL &= " '" & Trim(Vcninfs(12)) & "', "
            SQL &= " '" & Trim(Vcninfs(14)) & "', "
            SQL &= " '" & Trim(Vcninfs(10)) & "', "
            SQL &= " '" & Trim(Vcninfs(11)) & "', "
            SQL &= " '" & Trim(Vcninfs(23)) & "', "
            SQL &= " '" & Trim(Vcninfs(17)) & "', "
            SQL &= " '" & Trim(Vcninfs(18)) & "', "
            SQL &= " '" & Trim(Vcninfs(19)) & "', "
            SQL &= " '" & Trim(Vcninfs(20)) & "', "
            SQL &= " '" & Trim(Vcninfs(21)) & "', "
            SQL &= " '" & Trim(Vcninfs(9)) & "', "
            SQL &= " '" & Trim(Vcninfs(24)) & "', "
            SQL &= " '" & Trim(Vcninfs(8)) & "', "
            SQL &= " '" & Trim(Vcninfs(2)) & "', "
            SQL &= " '" & Trim(Vcninfs(22)) & "', "
            SQL &= " '" & Trim(Vcninfs(13)) & "', "
            SQL &= " '" & Trim(Vcninfs(15)) & "', "
            SQL &= " '" & Trim(Vcninfs(16)) & "', "
            SQL &= " '" & Trim(Vcninfs(4)) & "', "
            ' A newly inserted row is marked sent as well, so it never appears in the list.
            SQL &= " 'Y', "
            SQL &= " '" & Trim(Vcninfs(33)) & "' ) "
        End If
        ' The statement runs once per reply; the True returned here is not checked by
        ' UpdateUsrVcnInf.
        My_EXECUTE(myCon, SQL, WSREC.DBDir)
        Return True
    End Function

End Class
