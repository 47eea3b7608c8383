' 018 Security: each Q command on this machine, where the dongle stand-in is always absent.
Imports System.Runtime.InteropServices
Imports SecurityExample

''' <summary>
''' Counts calls into KL2DLL64 through its exported kfunc_calls, so a test can tell whether a Q
''' command reached the dongle library and how many times.
''' </summary>
Public Class SecurityTests
    <DllImport("KL2DLL64")>
    Private Shared Function kfunc_calls() As Integer
    End Function

    <Fact>
    Public Sub OpenRefusesWrongPasswordWithoutAskingTheDongle()
        Dim before As Integer = kfunc_calls()
        ' A wrong password gives -1 with the counter unchanged, so the password is checked before
        ' the library is called at all.
        Assert.Equal(-1, New Security.Security().Q(4, 12345, 0))
        Assert.Equal(before, kfunc_calls())
    End Sub

    <Fact>
    Public Sub OpenWithPasswordOfNowRefusesAbsentDongle()
        Dim before As Integer = kfunc_calls()
        ' Program.OpenPassword(Date.Now) gives a password the command accepts. The open then
        ' reaches the library and returns -2.
        Assert.Equal(-2, New Security.Security().Q(4, Program.OpenPassword(Date.Now), 0))
        Assert.Equal(before + 2, kfunc_calls()) ' the check and its challenge, nothing more
    End Sub

    <Fact>
    Public Sub PutThenGetWordAndRejectBadIndex()
        Dim s As New Security.Security()
        Assert.Equal(0, s.Q(2, 3, 77))
        Assert.Equal(77, s.Q(1, 3, 0))
        ' Put at index 56 returns -1, while Get at index 60 throws, so the two commands treat a
        ' bad index differently.
        Assert.Equal(-1, s.Q(2, 56, 1))
        Assert.Throws(Of Exception)(Function() s.Q(1, 60, 0))
    End Sub

    <Fact>
    Public Sub WithoutDongleEveryCheckRefuses()
        Dim s As New Security.Security()
        Assert.Equal(0, s.Q(3, 0, 0))   ' no serial number
        Assert.Equal(-1, s.Q(6, 0, 0))  ' expiry date
        Assert.Equal(0, s.Q(8, 0, 0))   ' checksum
        Assert.Equal(-1, s.Q(7, 0, 0))  ' update
        Assert.Equal(0, s.Q(5, 0, 0))   ' close
    End Sub

    <Fact>
    Public Sub UpdateRecalculatesChecksumEvenWhenItRefuses()
        Dim s As New Security.Security()
        ' After the refused update the checksum command reads 1; after a put at index 0 it reads 0
        ' again.
        Assert.Equal(-1, s.Q(7, 1, 0))
        Assert.Equal(1, s.Q(8, 0, 0))
        s.Q(2, 0, 5)
        Assert.Equal(0, s.Q(8, 0, 0))
    End Sub
End Class
