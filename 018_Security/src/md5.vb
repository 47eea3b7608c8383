Option Strict On

' The MD5 digest the checksum is made of (missing from the first commit); hands on to the
' framework's MD5.
Friend Class md5

    ' Digest (16 bytes) of the first len bytes of b.
    Friend Function MD5_bytes(ByVal b() As Byte, ByVal len As Integer) As Byte()
        Using h As System.Security.Cryptography.MD5 = System.Security.Cryptography.MD5.Create()
            Return h.ComputeHash(b, 0, len)
        End Using
    End Function

End Class
