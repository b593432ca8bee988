Option Strict Off
Option Explicit On
Imports MySql.Data.MySqlClient
Imports cspCalculateStructure.clsCalculateStructure
Imports cspModCommon.modCommon

Module modMain
    Friend Settings As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>
    ''' With no argument the batch form opens; with CHART YYYYMMDD JINCHAL YSCODE CHASU [HMCODE]
    ''' [ILTO] the individual form opens for that patient. The program ends with its last form.
    ''' </summary>
    Sub Main(ByVal Args As String())
        Dim Frm As Form
        Setup(IO.Path.Combine(Application.StartupPath, "veldeDex.conf"))
        If Args.Length = 0 Then
            Frm = New frmIRSend With {.IRID = Settings("IRID"), .IRPW = Settings("IRPW"), .Saup = Settings("Saup")}
        Else
            ReDim Preserve Args(6)
            Frm = New frmIRBasic With {.WJ = ReadWJ(Args(0)), .Ymd = Args(1), .Jinchal = Args(2), .YsCode = Args(3), .Chasu = Args(4),
                                       .HmCode = Args(5) & "", .Ilto = Args(6) & "", .IRID = Settings("IRID"), .IRPW = Settings("IRPW"), .Saup = Settings("Saup")}
        End If
        AddHandler Application.Idle, Sub() If Application.OpenForms.Count = 0 Then Application.ExitThread()
        Frm.Show()
        Application.Run()
    End Sub

    ''' <summary>
    ''' Reads the settings file (key = value lines), opens myCon and fills WSREC and WKSREC(Saup).
    ''' </summary>
    Friend Sub Setup(ByVal ConfPath As String)
        For Each Line As String In IO.File.ReadAllLines(ConfPath)
            If InStr(Line, "=") > 0 AndAlso Left(Trim(Line), 1) <> "#" Then Settings(Trim(Split(Line, "=", 2)(0))) = Trim(Split(Line, "=", 2)(1))
        Next
        myCon = New MySqlConnection(Settings("Connection"))
        myCon.Open()
        WSREC.DBDir = Settings("DBDir")
        WSREC.Setup212 = Settings("Setup212")
        WSREC.Setup213 = Settings("Setup213")
        WSREC.Setup214 = Settings("Setup214")
        Dim Saup As Integer = CInt(Settings("Saup"))
        ReDim WKSREC(Saup)
        WKSREC(Saup).SangHo = Settings("SangHo")
        WKSREC(Saup).Yoyangno = Settings("Yoyangno")
        WKSREC(Saup).Postno = Settings("Postno")
    End Sub

    ''' <summary>
    ''' The patient of that chart; an unknown chart gives an empty record.
    ''' </summary>
    Friend Function ReadWJ(ByVal Chart As String) As wjtRecord
        Dim Dt As New DataTable
        Using Da As New MySqlDataAdapter("SELECT * FROM wj WHERE chart = @chart", myCon)
            Da.SelectCommand.Parameters.AddWithValue("@chart", Chart)
            Da.Fill(Dt)
        End Using
        If Dt.Rows.Count = 0 Then Return Nothing
        Dim R As DataRow = Dt.Rows(0)
        Return New wjtRecord With {.Chart = R!chart, .Jumin = R!jumin, .Suname = R!suname, .Wj9 = R!wj9, .Wj10 = R!wj10, .Tel = R!tel,
                                   .hpTel = R!hptel, .Post = R!post, .Bunji = R!bunji, .Email = R!email, .Lymd = R!lymd, .BirthDay = R!birthday}
    End Function
End Module
