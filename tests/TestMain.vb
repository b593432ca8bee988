' The test runner: runs every Public Sub named Test* on one STA thread (under Xvfb), against
' MariaDB loaded with src/schema.sql and the registry stand-in, and prints "N passed, N failed".
Imports System.Reflection

Module TestMain
    ''' <summary>The texts of the message boxes shown since the last test started.</summary>
    Friend Messages As New List(Of String)

    <STAThread>
    Function Main() As Integer
        Dim Passed, Failed As Integer
        Setup(IO.Path.Combine(Application.StartupPath, "veldeDex.conf"))
        Dim Registry As Process = Process.Start(New ProcessStartInfo("mono", String.Join(" ", "registry.exe", New Uri(WSREC.Setup212).Port, Settings("IRID"), Settings("IRPW"))) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Threading.Thread.Sleep(2000)
        Dim Closer As New Timer With {.Interval = 50, .Enabled = True}
        AddHandler Closer.Tick, AddressOf CloseMessageBoxes
        For Each M As MethodInfo In GetType(TestMain).Assembly.GetTypes().SelectMany(Function(T) T.GetMethods()).Where(Function(T) T.Name.StartsWith("Test"))
            Try
                For Each T As String In {"wj", "irinfo", "irpckind", "irlotno", "kt", "pt", "doctor"}
                    My_EXECUTE(myCon, "DELETE FROM " & T, WSREC.DBDir)
                Next
                Messages.Clear()
                M.Invoke(Nothing, Nothing)
                Passed += 1
                Console.WriteLine("ok   " & M.Name)
            Catch Ex As TargetInvocationException
                Failed += 1
                Console.WriteLine("FAIL " & M.Name & ": " & Ex.InnerException.ToString())
            End Try
            For Each F As Form In Application.OpenForms.Cast(Of Form).ToList()
                F.Close()
            Next
        Next
        Registry.Kill()
        Console.WriteLine(Passed & " passed, " & Failed & " failed")
        Return If(Failed = 0, 0, 1)
    End Function

    ''' <summary>Records and answers OK to each message box, as a user reading it would.</summary>
    Private Sub CloseMessageBoxes(sender As Object, e As EventArgs)
        For Each F As Form In Application.OpenForms.Cast(Of Form).ToList()
            If F.GetType().Name = "MessageBoxForm" Then
                Messages.Add(F.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(F))
                F.DialogResult = DialogResult.OK
            End If
        Next
    End Sub

    ''' <summary>Lets the forms run until Done is true; fails after Seconds.</summary>
    Friend Sub WaitFor(Done As Func(Of Boolean), What As String, Optional Seconds As Integer = 20)
        Dim Until As Date = Now.AddSeconds(Seconds)
        Do Until Done()
            If Now > Until Then Throw New Exception("timed out waiting for " & What)
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    Friend Function Reached(Browser As WebBrowser, Page As String) As Boolean
        Return Browser.Url IsNot Nothing AndAlso Browser.Url.ToString().Contains(Page)
    End Function

    Friend Sub Check(Condition As Boolean, What As String)
        If Not Condition Then Throw New Exception(What)
    End Sub

    Friend Sub Equal(Expected As Object, Actual As Object, What As String)
        If Not Object.Equals(Expected, Actual) Then Throw New Exception(What & ": expected <" & Expected & "> but was <" & Actual & ">")
    End Sub

    Friend Sub Exec(Sql As String)
        My_EXECUTE(myCon, Sql, WSREC.DBDir)
    End Sub

    Friend Function Rows(Sql As String) As DataRowCollection
        Return My_SELECT(myCon, Sql, WSREC.DBDir).Rows
    End Function
End Module
