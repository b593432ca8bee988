Option Strict Off
Option Explicit On
Imports System.Windows.Forms
Imports FarPoint.Win.Spread

Namespace Global.cspModComSpread
    Public Module modComSpread
        ' 마지막으로 정렬한 시트와 열, 방향. 같은 열을 다시 누르면 반대로 정렬한다.
        Private SortSheet As SheetView
        Private SortColumn As Integer = -1
        Private SortAscending As Boolean

        '폼 안의 모든 스프레드 커서를 기본 화살표로 지정 (하위 컨트롤까지)
        Public Sub SpreadSetCursor(ByVal frm As Control)
            For Each ctl As Control In frm.Controls
                If TypeOf ctl Is FpSpread Then ctl.Cursor = Cursors.Default
                SpreadSetCursor(ctl)
            Next
        End Sub

        '헤더 클릭시 클릭한 체크 열의 모든 행을 체크
        Public Sub CheckAll_SpreadHeader(ByVal spr As FpSpread, ByVal e As CellClickEventArgs)
            With spr.ActiveSheet
                For iRow As Integer = 0 To .RowCount - 1
                    .Cells(iRow, e.Column).Value = True
                Next
            End With
        End Sub

        '헤더 클릭시 클릭한 열로 정렬 (같은 열을 다시 누르면 역순)
        Public Sub SpreadSort(ByVal spr As FpSpread, ByVal e As CellClickEventArgs)
            Dim sheet As SheetView = spr.ActiveSheet
            If sheet Is SortSheet AndAlso e.Column = SortColumn Then
                SortAscending = Not SortAscending
            Else
                SortAscending = True
            End If
            SortSheet = sheet
            SortColumn = e.Column
            sheet.SortRows(e.Column, SortAscending)
        End Sub
    End Module
End Namespace
