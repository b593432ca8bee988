Module BatchSendTests
    Private Function Unsent() As String
        Return String.Join(",", Rows("SELECT chart FROM irinfo WHERE sendyon = 'N' ORDER BY chart").Cast(Of DataRow).Select(Function(R) R!chart))
    End Function

    Public Sub TestBatchSendSendsEveryRecordThenReloads()
        AddUnsentRows()
        Dim F As frmIRSend = OpenBatch()
        F.btnConnect.PerformClick()
        WaitFor(Function() Messages.Count = 1, "the end of the batch", 60)
        Equal("전송이 완료 되었습니다.", Messages(0), "message")
        Equal("", Unsent(), "unsent rows")
        Equal(0, F.sprSend.Sheets(0).RowCount, "rows listed after the send")
    End Sub

    Public Sub TestBatchSendStopsAtARefusedRecord()
        AddUnsentRows()
        Exec("INSERT INTO irinfo (chart, pperid, vdate, sendyon) VALUES ('2001b', '0202021234567', '20261201', 'N')")
        Dim F As frmIRSend = OpenBatch()
        F.btnConnect.PerformClick()
        WaitFor(Function() Messages.Count = 1, "the refusal", 60)
        Equal("전송 중에 오류가 발생했습니다.", Messages(0), "message")
        Equal("2001b,2002,2004,2005", Unsent(), "unsent rows")
        Equal(1, F.sprSend.Sheets(0).RowCount, "rows listed after the refusal")
        Equal("True|20261202|2002|가나|220101-4123456|1|DTaP 2차|백신B||", RowText(F.sprSend.Sheets(0), 0), "row listed after the refusal")
    End Sub

    Public Sub TestBatchSendWithNothingToSend()
        OpenBatch().btnConnect.PerformClick()
        Equal("전송할 자료가 없습니다.", Messages.Single(), "message")
    End Sub
End Module
