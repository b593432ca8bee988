Imports cspCalculateStructure.clsCalculateStructure

Module ModIRTests
    Friend ReadOnly Patient As String = "INSERT INTO wj VALUES ('1001', '2301013123456', '김하나', '900101-2345678', '이엄마', '02-123-4567', '010-1234-5678', '135-080', '강남대로 1', 'a@b.c', '20261201', '2301013')"

    ''' <summary>The patient, doctor and region rows that GetUsrInf reads.</summary>
    Friend Function AddPatient() As wjtRecord
        Exec(Patient)
        ' Two rows for doctor code 01: the expected string names only 홍의사, whose period starts
        ' 20200101 with no end, not the one that ended 20191231.
        Exec("INSERT INTO doctor VALUES ('01', '홍의사', '20200101', ''), ('01', '옛의사', '20100101', '20191231')")
        Exec("INSERT INTO pt VALUES ('135-080', '서울 강남구')")
        Return ReadWJ("1001")
    End Function

    Public Sub TestGetUsrInfBuildsThePatientString()
        Dim WJ As wjtRecord = AddPatient()
        Equal("I|2301013|1|9001012345678|12345678|예시의원|김하나|이엄마|02|123|4567|010|1234|5678|135080|강남대로 1|모|a@b.c|20261201|N|2301013" &
              "|홍의사|홍의사|예시회사(주)|서울 강남구|2301013|1|9001012345678||N", GetUsrInf(WJ, Settings("Saup"), "01", "20261216"), "patient string")
        Exec("UPDATE wj SET tel = '0212345678', hptel = '010-12345678'")
        ' Fields 8 to 13 are tel and hptel split in three; '0212345678', with no dash, fills only
        ' the first of its fields, and '010-12345678' fills two, leaving the third empty.
        Equal("0212345678|||010|12345678|", String.Join("|", Split(GetUsrInf(ReadWJ("1001"), Settings("Saup"), "01", "20261216"), "|"), 8, 6), "numbers with fewer dashes")
    End Sub

    Public Sub TestGetUsrInfSendsThePreviousGuardianNumber()
        Dim WJ As wjtRecord = AddPatient()
        Exec("INSERT INTO irinfo (chart, pperid, vdate, prev_pperid, prev_babygubun, prev_hperid) VALUES ('1001', '2301010000001', '20230105', '2301010000001', '2', '800101-1234567')")
        Dim Fields As String() = Split(GetUsrInf(WJ, Settings("Saup"), "01", "20261216"), "|")
        ' Without an irinfo row, fields 26 and 27 read 1 and the patient's own hperid
        ' 9001012345678; here they come from prev_babygubun and from prev_hperid with its dash
        ' removed.
        Equal("2", Fields(26), "previous birth type")
        Equal("8001011234567", Fields(27), "previous guardian number")
    End Sub

    Public Sub TestAgeCalculateGivesYearsAndMonths()
        ' Years in three digits, then months in two: 2023-01-01 to 2026-08-15 is 3 years 7 months;
        ' 1958-01-17 to 2026-12-16 is 68 years 10 months, since day 17 is not yet reached.
        Equal("00307", AgeCalculate("20260815", "2301013"), "child born 2023")
        Equal("06810", AgeCalculate("20261216", "5801171"), "born 1958, day of month not reached")
    End Sub
End Module
