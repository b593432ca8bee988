Option Strict Off
Option Explicit On

Namespace Global.cspCalculateStructure
    Public Class clsCalculateStructure
        ''' <summary>
        ''' The patient record, read from the wj table by chart.
        ''' </summary>
        Public Structure wjtRecord
            Dim Chart As String         '차트번호
            Dim Jumin As String         '주민번호
            Dim Suname As String        '수진자명
            Dim Wj9 As String           '보호자주민번호
            Dim Wj10 As String          '보호자명
            Dim Tel As String           '전화번호
            Dim hpTel As String         '휴대전화
            Dim Post As String          '우편번호
            Dim Bunji As String         '주소
            Dim Email As String         '이메일
            Dim Lymd As String          '최종내원일
            Dim BirthDay As String      '생년월일(YYMMDD+성별)
        End Structure
    End Class
End Namespace
