Option Strict On

' The part of Security that reads the dongle's data words (missing from the first commit).
Partial Public Class Security

    ' Reads the data words DData(0..55), checksum words 54 and 55 included, from the dongle, one
    ' GETVARWORD call a word, the way the serial number is read. Leaves write-enable open.
    Private Function DongleReadData() As Boolean
        ' Nominally return true
        For i As Int32 = 0 To 55
            Dim Key As UInt32 = KFUNC(KeyCmdEnum.GETVARWORD, i, RanWord(), RanWord())
            DData(i) = CUShort(Key And &HFFFFUI)
        Next
        Return True
    End Function

End Class
