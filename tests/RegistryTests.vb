Module RegistryTests
    Friend Sub AddLot()
        Exec("INSERT INTO irlotno VALUES ('Y01', 'V01', 'L123', '20271231', 'VA01', '백신A', 'VE01', '제조사A', '0.5ml')")
    End Sub

    Private Function SavedRow() As String
        Return String.Join("|", Rows("SELECT * FROM irinfo").Cast(Of DataRow).Select(Function(R) String.Join("|", R!chart, R!pperid, R!pname, R!hperid, R!vcncode, R!vkind, R!vdate, R!lotno, R!vaname, R!p_age, R!p_month, R!doctor_name, R!sendyon)))
    End Function

    Public Sub TestOpeningRegistersAndSaveRegistersAgain()
        AddLot()
        Dim F As frmIRBasic = OpenIndividual(AddPatient())
        WaitFor(Function() Messages.Count = 1, "the registration message")
        Equal("예방접종 등록이 완료되었습니다.", Messages(0), "message")
        ' hperid without its dash, V01, L123 and 백신A from irlotno, the form's date 20261216, an
        ' age of 3 years 11 months from birth on 2023-01-01, the current doctor, and sendyon Y
        ' once sent.
        Dim Expected As String = "1001|2301013|김하나|9001012345678|V01|1|20261216|L123|백신A|3|11|홍의사|Y"
        Equal(Expected, SavedRow(), "irinfo row")
        F.btnSave.PerformClick()
        WaitFor(Function() Messages.Count = 2, "the second registration message")
        Equal(Expected, SavedRow(), "irinfo row after the update")
        ' A reply that confirms the deletion (action code D, result 0) of this vaccination.
        GetType(frmIRBasic).GetMethod("UpdateUsrVcnInf", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(F,
            {"I|2301013|1|9001012345678" & StrDup(25, "|"), "D|2301013|1|9001012345678|12345678|V01|1|20261216" & StrDup(27, "|") & "0"})
        Equal("예방접종 삭제가 완료되었습니다.", Messages(2), "message of a deletion reply")
        Equal("D", Rows("SELECT gubun FROM irinfo")(0)!gubun, "row marked by the deletion reply")
    End Sub

    Public Sub TestRefusedRepliesLeaveIrinfoUntouched()
        Dim WJ = AddPatient()
        AddLot()
        Dim F As frmIRBasic = OpenIndividual(WJ, "wrong")
        WaitFor(Function() Reached(F.WebBr, "blank.jsp"), "the reply to a wrong password")
        ' With no irlotno row, the next form has no vaccine code; its reply page is still reached,
        ' but neither refusal may save a row or show a message.
        Exec("DELETE FROM irlotno")
        Dim G As frmIRBasic = OpenIndividual(WJ)
        WaitFor(Function() Reached(G.WebBr, "blank.jsp"), "the reply to a record with no vaccine code")
        ' One more pass of the message loop lets a message box raised by the last reply reach
        ' Messages before the count is checked.
        Application.DoEvents()
        Equal("", SavedRow(), "irinfo rows")
        Equal(0, Messages.Count, "messages")
    End Sub

    Public Sub TestPrintShowsTheAdministrativeForm()
        AddLot()
        Dim F As frmIRBasic = OpenIndividual(AddPatient())
        WaitFor(Function() Messages.Count = 1, "the registration")
        F.btnPrint.PerformClick()
        Check(F.WebBrReport.Visible AndAlso Not F.WebBr.Visible, "the report browser shows")
        WaitFor(Function() Reached(F.WebBrReport, "report.asp"), "the administrative form")
        Check(F.WebBrReport.Document.GetElementById("list") IsNot Nothing, "the list of registered vaccinations shows")
    End Sub
End Module
