Option Strict Off
Option Explicit On
Imports MySql.Data.MySqlClient

Namespace Global.cspModCommon
    Public Module modCommon
        ''' <summary>
        ''' Setup fills each field from the settings-file key of the same name.
        ''' </summary>
        Public Structure wstRecord
            Dim DBDir As String         '데이터베이스
            Dim Setup212 As String      '예방접종등록 화면
            Dim Setup213 As String      '일괄전송 화면
            Dim Setup214 As String      '행정서식 화면
        End Structure

        Public Structure wkstRecord
            Dim SangHo As String        '기관명
            Dim Yoyangno As String      '요양기관번호
            Dim Postno As String        '우편번호
        End Structure

        ''' <summary>
        ''' Opened once by Setup and shared by every caller; My_SELECT and My_EXECUTE may switch its
        ''' current database, and that switch stays in force for later calls on the same connection.
        ''' </summary>
        Public myCon As MySqlConnection
        Public WSREC As wstRecord
        ''' <summary>
        ''' Setup sizes this to Saup + 1 entries and fills only entry Saup, so lower indexes hold
        ''' empty records.
        ''' </summary>
        Public WKSREC() As wkstRecord   '사업장별 기관정보

        Public Function My_SELECT(ByVal Con As MySqlConnection, ByVal Sql As String, ByVal DBDir As String) As DataTable
            Dim Dt As New DataTable
            If Con.Database <> DBDir Then Con.ChangeDatabase(DBDir)
            Using Da As New MySqlDataAdapter(Sql, Con)
                Da.Fill(Dt)
            End Using
            Return Dt
        End Function

        Public Function My_EXECUTE(ByVal Con As MySqlConnection, ByVal Sql As String, ByVal DBDir As String) As Integer
            If Con.Database <> DBDir Then Con.ChangeDatabase(DBDir)
            Using Cmd As New MySqlCommand(Sql, Con)
                Return Cmd.ExecuteNonQuery()
            End Using
        End Function

        ''' <summary>
        ''' Kind 1 shows the information icon; any other value shows no icon.
        ''' </summary>
        Public Function Msg(ByVal Text As String, ByVal Buttons As MessageBoxButtons, ByVal Kind As Integer, ByVal Caption As String) As DialogResult
            Return MessageBox.Show(Text, Caption, Buttons, If(Kind = 1, MessageBoxIcon.Information, MessageBoxIcon.None))
        End Function

        ''' <summary>
        ''' The age on Ymd (YYYYMMDD) as years in 3 digits then months in 2, e.g. "00507". BirthDay
        ''' is YYMMDD followed by the resident-number digit that gives the century.
        ''' </summary>
        Public Function AgeCalculate(ByVal Ymd As String, ByVal BirthDay As String) As String
            Dim Century As Integer
            Select Case Mid(BirthDay, 7, 1)
                Case "0", "9"
                    Century = 1800
                Case "3", "4", "7", "8"
                    Century = 2000
                Case Else
                    Century = 1900
            End Select
            ' Whole months from the birth month to the month of Ymd. E.g. BirthDay 1909203
            ' (century 2000, born 2019-09-20) on 20240315: (2024 - 2000 - 19) * 12 + 3 - 9 = 54,
            ' then day 15 < 20 gives 53, returned as 004 and 05, "00405".
            Dim Months As Integer = (Val(Left(Ymd, 4)) - Century - Val(Left(BirthDay, 2))) * 12 + Val(Mid(Ymd, 5, 2)) - Val(Mid(BirthDay, 3, 2))
            ' A month counts only once its day of the month has been reached.
            If Val(Mid(Ymd, 7, 2)) < Val(Mid(BirthDay, 5, 2)) Then Months -= 1
            Return Format(Months \ 12, "000") & Format(Months Mod 12, "00")
        End Function
    End Module
End Namespace
