' Example of the 018 Security library: a licence client calls Q for each command and prints
' what comes back. On this machine the dongle is absent, so every licence check refuses.
Public Module Program

    ' The open password a client sends: the current time folded the way Security.Open checks it.
    Function OpenPassword(ByVal dt As Date) As Long
        Dim w0 As Short = CShort(dt.Year * 13), w1 As Short = CShort(dt.Month * 2111)
        Dim w2 As Short = CShort(dt.Day * 997), w3 As Short = CShort(dt.Hour * 1231)
        Dim w4 As Short = CShort(dt.Minute * 523), w5 As Short = CShort(dt.Second * 541)
        w0 = w0 Xor w1 : w1 = w2 Xor w3 : w2 = w4 Xor w5
        w0 = w0 Xor w2 : w1 = w1 Xor w2
        Return w0 * 65536L + w1
    End Function

    Sub Show(ByVal what As String, ByVal q As Func(Of Integer))
        Try
            Console.WriteLine("{0,-36} {1}", what, q())
        Catch ex As Exception
            Console.WriteLine("{0,-36} error: {1}", what, ex.Message)
        End Try
    End Sub

    Sub Main()
        Dim s As New Security.Security()
        Show("Q(4) open, wrong password", Function() s.Q(4, 12345, 0))
        Show("Q(4) open, password of now", Function() s.Q(4, OpenPassword(Date.Now), 0))
        Show("Q(1) get word 3", Function() s.Q(1, 3, 0))
        Show("Q(2) put word 3 := 77", Function() s.Q(2, 3, 77))
        Show("Q(1) get word 3", Function() s.Q(1, 3, 0))
        Show("Q(1) get word 60", Function() s.Q(1, 60, 0))
        Show("Q(3) serial number", Function() s.Q(3, 0, 0))
        Show("Q(6) check expiry date", Function() s.Q(6, 0, 0))
        Show("Q(7) update dongle", Function() s.Q(7, 0, 0))
        Show("Q(8) check checksum", Function() s.Q(8, 0, 0))
        Show("Q(5) close", Function() s.Q(5, 0, 0))
    End Sub

End Module
