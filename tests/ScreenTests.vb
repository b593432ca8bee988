Imports System.Reflection
Imports cspCalculateStructure.clsCalculateStructure
Imports FarPoint.Win.Spread

Module ScreenTests
    ''' <summary>Two unsent rows to list; one sent, one marked D and one with no irpckind name.</summary>
    Friend Sub AddUnsentRows()
        Exec("INSERT INTO irpckind VALUES ('V01', '1', 'BCG 1차'), ('V02', '2', 'DTaP 2차')")
        ' 2001 has a guardian (hname and hperid) and 2002 has none, so the list checks see both a
        ' filled and an empty guardian pair.
        Exec("INSERT INTO irinfo (chart, pperid, pname, babygubun, hperid, hname, vcncode, vkind, vdate, vaname, sendyon, gubun) VALUES " &
             "('2001', '0101011234567', '박가', '1', '6001012345678', '박부', 'V01', '1', '20261201', '백신A', 'N', ''), " &
             "('2002', '2201014123456', '가나', '1', '', '', 'V02', '2', '20261202', '백신B', 'N', ''), " &
             "('2003', '2201014000001', '다라', '1', '', '', 'V02', '2', '20261203', '백신B', 'Y', ''), " &
             "('2004', '2201014000002', '마바', '1', '', '', 'V02', '2', '20261204', '백신B', 'N', 'D'), " &
             "('2005', '2201014000003', '사아', '1', '', '', 'V09', '1', '20261205', '백신C', 'N', '')")
    End Sub

    Friend Function OpenBatch() As frmIRSend
        Dim F As New frmIRSend With {.IRID = Settings("IRID"), .IRPW = Settings("IRPW"), .Saup = Settings("Saup")}
        F.Show()
        Return F
    End Function

    Friend Function OpenIndividual(WJ As wjtRecord, Optional IRPW As String = Nothing) As frmIRBasic
        ' The date 20261216 and YsCode Y01 match AddLot's irlotno row; an IRPW that is passed in
        ' replaces the configured one, as 'wrong' does for the refused login.
        Dim F As New frmIRBasic With {.WJ = WJ, .Ymd = "20261216", .Jinchal = "01", .YsCode = "Y01", .Chasu = "1", .HmCode = "", .Ilto = "",
                                      .IRID = Settings("IRID"), .IRPW = If(IRPW, Settings("IRPW")), .Saup = Settings("Saup")}
        F.Show()
        Return F
    End Function

    Friend Sub Click(F As frmIRSend, Header As Boolean, Row As Integer, Column As Integer)
        ' Calls the grid's private CellClick handler through reflection with a left click; Header
        ' chooses a click on the column header rather than on cell (Row, Column).
        GetType(frmIRSend).GetMethod("sprSend_CellClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(F, {F.sprSend, New CellClickEventArgs(MouseButtons.Left, Header, Row, Column)})
    End Sub

    Friend Function RowText(Sheet As SheetView, Row As Integer) As String
        ' Appending "" turns an empty cell's Nothing into "", so blank cells show as adjacent
        ' bars.
        Return String.Join("|", Enumerable.Range(0, Sheet.ColumnCount).Select(Function(C) Sheet.Cells(Row, C).Value & ""))
    End Function

    Public Sub TestBatchListShowsTheUnsentRows()
        AddUnsentRows()
        Dim Sheet As SheetView = OpenBatch().sprSend.Sheets(0)
        Equal(2, Sheet.RowCount, "listed rows")
        ' Tick, date, chart, name, pperid as six digits, a dash and seven, babygubun, the irpckind
        ' name for V01 kind 1, vaccine name, then guardian name and hperid formatted the same way.
        Equal("True|20261201|2001|박가|010101-1234567|1|BCG 1차|백신A|박부|600101-2345678", RowText(Sheet, 0), "first row")
        Equal("True|20261202|2002|가나|220101-4123456|1|DTaP 2차|백신B||", RowText(Sheet, 1), "second row")
    End Sub

    Public Sub TestBatchGridChecksAllSortsAndFlips()
        AddUnsentRows()
        Dim F As frmIRSend = OpenBatch()
        Dim Sheet As SheetView = F.sprSend.Sheets(0)
        ' A click on a row's column 0 flips that row's tick, so both rows, ticked when listed,
        ' read False.
        Click(F, False, 0, 0)
        Click(F, False, 1, 0)
        Equal("False|False", Sheet.Cells(0, 0).Value & "|" & Sheet.Cells(1, 0).Value, "ticks after a click on each row's C cell")
        ' A click on header column 0 ticks every row; a header click on column 3 then sorts by
        ' name and puts 가나 (2002) first.
        Click(F, True, 0, 0)
        Equal("True|True", Sheet.Cells(0, 0).Value & "|" & Sheet.Cells(1, 0).Value, "ticks after a click on header C")
        Click(F, True, 0, 3)
        Equal("True|20261202|2002|가나|220101-4123456|1|DTaP 2차|백신B||", RowText(Sheet, 0), "first row sorted by name")
        ' The tick cell's Tag keeps its source row, so reading chart from it shows that 2001 moved
        ' to index 1 together with its cells.
        Equal("2001", Sheet.Cells(1, 0).Tag("chart"), "source row moved with its row")
    End Sub
End Module

Module IndividualScreenTests
    Public Sub TestIndividualFormOpenStates()
        ' Nothing as the chart gives an empty form, which must disable Save and Print and request
        ' no registry page.
        Dim Empty As frmIRBasic = OpenIndividual(Nothing)
        Check(Not Empty.btnSave.Enabled AndAlso Not Empty.btnPrint.Enabled, "an empty chart disables Save and Print")
        Dim F As frmIRBasic = OpenIndividual(AddPatient())
        Check(F.btnSave.Enabled AndAlso F.btnPrint.Enabled, "a chart enables Save and Print")
        WaitFor(Function() Reached(F.WebBr, "blank.jsp"), "the registry's reply")
        ' Checked only once F has its reply, so the empty form has had as long to make a request.
        Check(Not Reached(Empty.WebBr, "http"), "no registry page requested for an empty chart")
    End Sub

    Public Sub TestLocalRegistrationHandsOverToTheBatchForm()
        AddUnsentRows()
        Dim F As frmIRBasic = OpenIndividual(AddPatient())
        F.btnLocal.PerformClick()
        Check(F.IsDisposed, "the individual form closes")
        Dim B As frmIRSend = Application.OpenForms.OfType(Of frmIRSend).Single()
        ' Chart 1001 and the form's Jinchal and Ymd, then Saup, IRID and IRPW as read from the
        ' settings.
        Equal("1001|01|20261216|1|clinic01|pass01", String.Join("|", B.WJ.Chart, B.JinChal, B.Ymd, B.Saup, B.IRID, B.IRPW), "values handed over")
        Equal(2, B.sprSend.Sheets(0).RowCount, "rows listed on the batch form")
    End Sub

    Public Sub TestExitClosesEachForm()
        Dim F As frmIRBasic = OpenIndividual(AddPatient())
        F.btnExit.PerformClick()
        Dim B As frmIRSend = OpenBatch()
        B.btnExit.PerformClick()
        Check(F.IsDisposed AndAlso B.IsDisposed, "both forms closed")
    End Sub
End Module
