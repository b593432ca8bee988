''' <summary>
''' Drives the batch form frmIRSend over the rows of AddUnsentRows, where only charts 2001 and 2002
''' are listed. Each test checks the message box text, the charts left with sendyon 'N', and the
''' rows still listed. Each send is awaited for up to 60 seconds through the Messages list that
''' TestMain's timer fills.
''' </summary>
Module BatchSendTests
    Private Function Unsent() As String
        Return String.Join(",", Rows("SELECT chart FROM irinfo WHERE sendyon = 'N' ORDER BY chart").Cast(Of DataRow).Select(Function(R) R!chart))
    End Function

    Public Sub TestBatchSendSendsEveryTickedListedRecordThenReloads()
        AddUnsentRows()
        Dim F As frmIRSend = OpenBatch()
        ' A header click on column 2, the chart column, sorts by chart, as a header click on
        ' column 3 sorts by name in ScreenTests; the row click then unticks 2002, so 2001 alone is
        ' sent.
        Click(F, True, 0, 2)
        Click(F, False, 1, 0)
        F.btnConnect.PerformClick()
        WaitFor(Function() Messages.Count = 1, "the end of the batch", 60)
        Equal("전송이 완료 되었습니다.", Messages(0), "message")
        Equal("2002,2004,2005", Unsent(), "unsent rows: the unticked, the one marked D and the one not listed")
        Equal(1, F.sprSend.Sheets(0).RowCount, "rows listed after the send")
        F.btnConnect.PerformClick()
        WaitFor(Function() Messages.Count = 2, "the end of the second batch", 60)
        Equal(0, F.sprSend.Sheets(0).RowCount, "rows listed once all are sent")
    End Sub

    Public Sub TestBatchSendStopsAtARefusedRecord()
        AddUnsentRows()
        ' 2001b, with an empty pperid, sorts between 2001 and 2002; the expected unsent list shows
        ' 2001 sent and the batch halting at 2001b, leaving 2002 unsent too.
        Exec("INSERT INTO irinfo (chart, pperid, vcncode, vkind, vdate, sendyon) VALUES ('2001b', '', 'V01', '1', '20261201', 'N')")
        Dim F As frmIRSend = OpenBatch()
        Click(F, True, 0, 2)
        F.btnConnect.PerformClick()
        WaitFor(Function() Messages.Count = 1, "the refusal", 60)
        Equal("전송 중에 오류가 발생했습니다.", Messages(0), "message")
        Equal("2001b,2002,2004,2005", Unsent(), "unsent rows")
        Equal(2, F.sprSend.Sheets(0).RowCount, "rows listed after the refusal")
    End Sub

    Public Sub TestBatchSendWithNothingToSend()
        OpenBatch().btnConnect.PerformClick()
        Equal("전송할 자료가 없습니다.", Messages.Single(), "message")
    End Sub
End Module
