Option Strict On

Imports System.IO
Imports System.Runtime.InteropServices

<ComVisible(True)>
Partial Public Class Security

    ''' <summary>
    ''' Keeps a 56-word image of a key device's memory in DData and offers typed reads and writes of
    ''' it (integers, bits, packed dates and two-character strings), a checksum over it, and a COM
    ''' entry point Q that dispatches numeric commands to these members. Open must run first: it
    ''' checks a time-derived password, then in physical mode runs a handshake through the native
    ''' KFUNC entry, reads the serial number into ID and loads the data, while in software mode it
    ''' only sets the key words. KData, ID and ExpirationDate all feed CalcCSum, so words 54 and 55
    ''' only compare equal to a checksum computed under the same Open state. IsPhysical decides
    ''' whether Update, SetExpirationDate, CheckExpiryDate and Close reach the device or return
    ''' early. Reads and writes touch only DData until Update sends all 56 words to the device.
    ''' </summary>
    Private DData(55) As UInt16
    ''' <summary>
    ''' Four key words hashed ahead of the data words in CalcCSum; only Open sets them, so a
    ''' checksum computed before Open differs from one computed after it.
    ''' </summary>
    Private KData(3) As Int32
    ''' <summary>
    ''' Serial number; filled from the device by DongleEnableRead or by SetSerialNumber in software
    ''' mode, and hashed into the checksum.
    ''' </summary>
    Private ID As UInt16
    ''' <summary>
    ''' Hashed into the checksum as a packed date through MakeKDate; an unset value has year 1 and
    ''' so packs to 0.
    ''' </summary>
    Private ExpirationDate As Date
    Private IsPhysical As Boolean = False 'Flags hardware or software dongle

#Region "Win API declarations"
    ''' <summary>
    ''' The 32-bit library exports the stdcall-decorated name for four 4-byte arguments, the 64-bit
    ''' one the plain name.
    ''' </summary>
    Declare Function KFUNC32 Lib "KL2DLL32.DLL" Alias "_KFUNC@16" (ByVal Arg1 As Int32, ByVal Arg2 As Int32, ByVal Arg3 As Int32, ByVal Arg4 As Int32) As UInt32
    Declare Function KFUNC64 Lib "KL2DLL64.DLL" Alias "KFUNC" (ByVal Arg1 As Int32, ByVal Arg2 As Int32, ByVal Arg3 As Int32, ByVal Arg4 As Int32) As UInt32

    ''' <summary>
    ''' Picks the library by process bitness: 8-byte pointers call the 64-bit export, anything else
    ''' the 32-bit one.
    ''' </summary>
    Private Function KFUNC(ByVal Arg1 As Int32, ByVal Arg2 As Int32, ByVal Arg3 As Int32, ByVal Arg4 As Int32) As UInt32
        If IntPtr.Size = 8 Then
            Return KFUNC64(Arg1, Arg2, Arg3, Arg4)
        Else
            Return KFUNC32(Arg1, Arg2, Arg3, Arg4)
        End If
    End Function
#End Region

#Region "Control functions"

    ''' <summary>
    ''' Reports the mode set by the last Open, not a live probe of the device.
    ''' </summary>
    Friend Function DonglePresent() As Boolean
        Return IsPhysical
    End Function

    <ComVisible(False)>
    Friend Function SetSerialNumber(ByVal v As Int32) As Int32
        If IsPhysical Then Throw New Exception("Cannot set serial number of physical dongle")
        ID = CUShort(v)
    End Function

    ''' <summary>
    ''' Numeric command codes a COM caller passes as r to Q.
    ''' </summary>
    Private Enum dongleCmd
        dngGetInt = 1
        dngPutInt = 2
        dngGetSerialNumber = 3
        dngOpen = 4
        dngClose = 5
        dngCheckExpiryDate = 6
        dngUpdate = 7
        dngCheckChecksum = 8
    End Enum

    ' Override the dongleCmd commands
    <ComVisible(True)>
    Public Function Q(ByVal r As Int32, ByVal s As Int64, ByVal t As Int32) As Int32
        Dim retn As Int32
        ' s carries the word index, password or update flag and t the value to store; an unknown r
        ' leaves retn at 0, and CInt(s) throws OverflowException when s is outside the Int32
        ' range.
        Select Case r
            Case dongleCmd.dngGetInt
                retn = GetInt32(CInt(s))
            Case dongleCmd.dngPutInt
                retn = PutInt32(CInt(s), t)
            Case dongleCmd.dngCheckChecksum
                If CheckChecksum() Then retn = 1 Else retn = 0
            Case dongleCmd.dngCheckExpiryDate
                retn = CheckExpiryDate()
            Case dongleCmd.dngClose
                retn = Close()
            Case dongleCmd.dngGetSerialNumber
                retn = GetSerialNumber()
            Case dongleCmd.dngOpen
                ' Open from COM always asks for the physical device; software mode is reached only
                ' from Friend callers.
                retn = Open(s, True)
            Case dongleCmd.dngUpdate
                ' Any nonzero s recalculates words 54 and 55 before they are written.
                If s = 0 Then retn = Update(False) _
                    Else retn = Update(True)
        End Select
        Return retn
    End Function

    <ComVisible(False)>
    Friend Function MakeKDate(ByVal dt As Date) As UInt16
        ' Years before 1990, including an unset Date, pack to 0.
        If dt.Year < 1990 Then Return CUShort(0)
        ' Layout: bits 9-15 hold year minus 1990, bits 5-8 the month, bits 0-4 the day. Example 15
        ' March 2010: 20<<9 = 10240, plus 3<<5 = 96, plus 15 gives 10351. Year 2118 or later gives
        ' at least 65536 and CUShort throws OverflowException.
        Dim d As Int32 = dt.Year - 1990
        d = d << 9
        Dim m As Int32 = dt.Month
        m = m << 5
        Dim day As Int32 = dt.Day
        Dim i As Int32 = d + m + day
        Dim u As UInt16 = CUShort(i)
        Return u
    End Function

    <ComVisible(False)>
    Friend Function Close() As Int32
        Return DongleClose()
    End Function

    <ComVisible(False)>
    Friend Function Open(ByVal pw As Int64, ByVal bPhysical As Boolean) As Int32
        Dim retn As Int32

        Dim dt, serverNow As Date
        Dim w(7) As Int16

        'For time correction
        serverNow = Date.Now

        Dim guard As Integer
        Dim pwTime As Int64
        Dim sa As String = ""

        Try
            trace("open start")

            ' Check if probe error is fresh!
            'fix to work with servers more than 30 seconds off local time
            For guard = 0 To 3
                ' Tries the current second and the three before it, so a password computed up to
                ' three seconds earlier still matches; dt keeps the matched second for the reply.
                dt = DateAdd(DateInterval.Second, -guard, serverNow)

                ' For years up to 2520 each product stays below 32768 (the largest elsewhere is
                ' 59*541 = 31919), so CShort does not overflow and every w value is non-negative.
                w(0) = CShort(dt.Year * 13)
                w(1) = CShort(dt.Month * 2111)
                w(2) = CShort(dt.Day * 997)
                w(3) = CShort(dt.Hour * 1231)
                w(4) = CShort(dt.Minute * 523)
                w(5) = CShort(dt.Second * 541)

                'old formula
                w(0) = CShort(w(0) Xor w(1))
                ' XOR of values in 0..32767 stays in that range, so pwTime is always non-negative
                ' and w(0)*65536 + w(1) fits Int32.
                w(1) = CShort(w(2) Xor w(3))
                w(2) = CShort(w(4) Xor w(5))

                'old formula
                w(0) = CShort(w(0) Xor w(2))
                w(1) = CShort(w(1) Xor w(2))

                'old formula
                pwTime = w(0) * 65536 + w(1)

                ' With no match the loop ends holding the pwTime for three seconds back, which the
                ' check below rejects.
                If pw = pwTime Then
                    trace("open pw ok " & CStr(guard))
                    Exit For
                End If
            Next

            If pw <> pwTime Then
                trace("open pw fail")
                retn = -1
                Return retn
            End If
            ' Password verified
            If bPhysical Then
                ' ** PHYSICAL dongle
                trace("open physical")
                ' Each failure returns before IsPhysical is touched, so a failed Open keeps the
                ' previous mode.
                Dim ok As Boolean = DongleIsPresent()
                If Not ok Then
                    Return -2
                End If
                trace("open about to enable read")
                ok = DongleEnableRead()
                If Not ok Then
                    Return -3
                End If
                trace("open make kdata")
                ' Both branches set the same four key words; here KData(3) takes the ID that
                ' DongleEnableRead has just read from the device.
                KData(0) = CInt(Int(314159.2653589793))
                KData(1) = CInt(Int(271828.1828459045))
                KData(2) = CInt(Int(Math.Sqrt(2) * 100000))
                KData(3) = ID
                trace("open dew")
                ' Write authorization stays open after this, and its result is not checked because
                ' DongleEnableWrite always returns True.
                DongleEnableWrite()
                trace("open drd")
                DongleReadData()    ' Does NOT close enablewrite unlock
                IsPhysical = True
            Else
                ' ** SOFTWARE dongle
                trace("open make kdata")
                KData(0) = CInt(Int(314159.2653589793))
                KData(1) = CInt(Int(271828.1828459045))
                KData(2) = CInt(Int(Math.Sqrt(2) * 100000))
                ' ID here is whatever SetSerialNumber last stored, or 0 if it was never called.
                KData(3) = ID
                IsPhysical = False
            End If

            'Build reply and return 
            Dim revNum As Double

            trace("open make reply")
            ' Example for 15:30:00: hour mod 12 gives 3, 3*15 + 30*0.25 = 52.5 degrees, about
            ' 0.916 radians, sine 0.7934, plus 1 gives retn 1793353. The angle stays below 180
            ' degrees, so the sine stays in 0..1.
            revNum = (dt.Hour Mod 12) * 15
            revNum = revNum + dt.Minute * 0.25
            revNum = revNum + dt.Second * 0.25 / 60
            revNum = revNum / 360 * 2 * Math.PI
            revNum = Math.Sin(revNum) + 1

            trace("open return")
            retn = CInt(revNum * 1000000)

        Catch ex As Exception
            trace("exception in open: " & ex.Message)
            ' A reply of 0 marks an exception, distinct from the negative failure codes.
            retn = 0
        End Try

        Return retn
    End Function

    <ComVisible(False)>
    Friend Function Update(ByVal updateCSum As Boolean) As Int32
        ' Gives -1 in software mode, although with updateCSum the checksum words in memory are
        ' still recalculated.
        If DongleWriteData(updateCSum) Then Return 0
        Return -1
    End Function

#End Region

#Region "Date management functions"

    <ComVisible(False)>
    Friend Function SetExpirationDate(ByVal dt As Date) As Int32
        ' The date is stored before the device call, so in software mode it is kept, and changes
        ' the checksum, even though -1 is returned.
        ExpirationDate = dt
        If DongleSetExpirationDate() Then
            Return 0
        Else
            Return -1
        End If
    End Function

    <ComVisible(False)>
    Friend Function GetDate(ByVal x As Int32) As Date
        If x < 0 Or x > 55 Then Throw New Exception("Invalid dongle word index")
        Dim d, m As Int32
        Dim w As UInt16 = DData(x)
        ' Reverses MakeKDate: 10351 gives day 15, month 3, year 2010. A 0 word, fields out of
        ' range or a year before 2007 decode to 1 January 0001; a day within 1..31 that the month
        ' lacks, such as 31 April, makes New Date throw.
        d = w And &H1F ' 000000000011111 (binary string)   1111 = &HF
        w = CUShort(w >> 5)
        m = w And &HF
        w = CUShort(w >> 4)
        Dim y As Int32 = CInt(w + 1990)
        If d < 1 Or d > 31 Or
                        m < 1 Or m > 12 Or
                        y < 2007 Then Return New Date(1, 1, 1)
        Return New Date(y, m, d)
    End Function

    <ComVisible(False)>
    Friend Function GetDateStr(ByVal x As Int32) As String
        ' In a .NET custom format the "/" is replaced by the current culture's date separator.
        Return GetDate(x).ToString("dd/MM/yyyy")
    End Function

    ' GetString pulls from either 1 or two consecutive dongle words.
    ' Also, note that (1) it includes starting and terminating spaces
    ' and (2) the word(s) at x may represent just the length of the string
    ' and the actual string may be at x+1 etc
    <ComVisible(False)>
    Friend Function GetString(ByVal x As Int32, ByVal len As Int32) As String
        ' First, read and validate a width representing the number of words
        Dim i As Int32
        Dim c1 As Int32
        Dim s As String

        Dim iDW As Int32 ' Tracks dongle word
        ' len counts characters rounded up to whole words: len 5 reads 3 words, so up to 6
        ' characters.
        Dim words As Int32 = (len + 1) \ 2
        s = ""
        If x < 0 Then Return s
        For iDW = 0 To words - 1
            ' Fetch the next word (2 characters)
            If x + iDW > 55 Then Return s
            Dim d As Int32 = GetInt32(x + iDW)
            ' First get the high byte
            c1 = (d >> 8)
            ' Each word holds two ASCII characters, high byte first; reading stops at the first
            ' byte outside 32..127, so the 0 padding written by PutString ends the string.
            If c1 < 32 Or c1 > 127 Then Return s
            s = s & Chr(c1)
            ' Then get the low byte
            c1 = d And &HFF
            If c1 < 32 Or c1 > 127 Then Return s
            s = s & Chr(c1)
        Next
        Return s
    End Function

    ' PutString writes from either 1 or two consecutive dongle words
    <ComVisible(False)>
    Friend Function PutString(ByVal s As String, ByVal x As Int32, ByVal len As Int32) As Boolean
        Dim iDW As Int32 ' Tracks dongle word
        Dim c1, c2 As Int32
        Dim d As Int32
        ' Same rounding as GetString; when len is odd and s is long enough, one character past len
        ' lands in the last low byte.
        Dim words As Int32 = (len + 1) \ 2

        ' len does NOT include the counter
        ' There must be enough room from the starting position
        ' to the end of the dongle record
        If x < 0 Then Return False
        For iDW = 0 To words - 1
            ' Fetch the next word (2 characters)
            If x + iDW > 55 Then Return False
            ' Chop off desired first two characters into c1 and c2
            If s <> "" Then
                c1 = Asc(s.Chars(0))
                s = s.Substring(1)
            Else
                ' Once s runs out the remaining bytes are 0, which GetString treats as the end of
                ' the string.
                c1 = 0
            End If
            If s <> "" Then
                c2 = Asc(s.Chars(0))
                s = s.Substring(1)
            Else
                c2 = 0
            End If
            ' Example "AB": 65<<8 + 66 = 16706.
            d = (c1 << 8) + c2
            PutInt32(x + iDW, d)
        Next
        Return True ' ie no error
    End Function
#End Region

#Region "Get functions"

    <ComVisible(False)>
    Friend Function GetInt32(ByVal x As Int32) As Int32
        If x < 0 Or x > 55 Then Throw New Exception("Invalid dongle word index")
        ' Widens without sign, so results are always 0..65535.
        Return GetUInt16(x)
    End Function

    <ComVisible(False)>
    Friend Function GetUInt16(ByVal x As Int32) As UInt16
        If x < 0 Or x > 55 Then Throw New Exception("Invalid dongle word index")
        Return DData(x)
    End Function

    <ComVisible(False)>
    Friend Function GetBool(ByVal x As Int32, ByVal b As Int32) As Boolean
        If x < 0 Or x > 55 Then
            Throw New Exception("Invalid dongle word index")
        End If
        If b < 0 Or b > 15 Then
            Throw New Exception("Invalid dongle bit index")
        End If
        ' Shift the required word right by b and mask out all except least significant bit
        Dim i As Int32 = CInt((DData(x) >> (b And 15)) And 1)
        Return i <> 0
    End Function

    <ComVisible(False)>
    Friend Function GetSerialNumber() As Int32
        Return CInt(ID)
    End Function

    <ComVisible(False)>
    Friend Function GetExpirationdate() As Date
        Return ExpirationDate
    End Function

    <ComVisible(False)>
    Friend Function GetExpirationdateString() As String
        Return ExpirationDate.ToString("dd/MM/yyyy")
    End Function

#End Region

#Region "Put functions"

    <ComVisible(False)>
    Friend Function PutDate(ByVal x As Int32, ByVal d As Date) As Int32
        ' The trace runs before the index check.
        trace("Putdate " & d.Day & "/" & d.Month & "/" & d.Year & " at location " & x)
        If x < 0 Or x > 55 Then Return -1
        DData(x) = MakeKDate(d)
        Return 0
    End Function

    Friend Sub trace(ByVal s As String)
    End Sub

    <ComVisible(False)>
    Friend Function PutDateYMD(ByVal x As Int32, ByVal y As Int32, ByVal m As Int32, ByVal d As Int32) As Int32
        ' Verified
        If y = 0 And m = 0 And d = 0 Then
            ' Nothing becomes the default Date with year 1, which MakeKDate packs as 0 and GetDate
            ' reads back as 1 January 0001.
            Return PutDate(x, Nothing) ' Nothing date
        Else
            Dim newDate As Date
            Try
                ' Out-of-range parts such as month 13 or 30 February make the constructor throw,
                ' reported as -3; the valid-date path ends without Return and yields the default
                ' 0.
                newDate = New Date(y, m, d) 'New statement tests for valid date
                PutDate(x, newDate)
            Catch ex As Exception
                Return -3 'Invalid date
            End Try
        End If
    End Function

    <ComVisible(False)>
    Friend Function PutInt32(ByVal x As Int32, ByVal i32 As Int32) As Int32
        If x < 0 Or x > 55 Then Return -1
        ' Keeps only the low 16 bits: -1 stores 65535 and 65536 stores 0.
        DData(x) = CUShort(i32 And &HFFFF)
        Return 0
    End Function

    <ComVisible(False)>
    Friend Function PutUInt16(ByVal x As Int32, ByVal ui16 As UInt16) As Int32
        If x < 0 Or x > 55 Then Return -1
        DData(x) = ui16
        Return 0
    End Function

    <ComVisible(False)>
    Friend Function PutBool(ByVal x As Int32, ByVal b As Int32, ByVal tf As Boolean) As Int32
        If x < 0 Or x > 55 Then Return -1
        If b < 0 Or b > 15 Then Return -2
        ' 1 << 15 is 32768, which still fits UInt16; clearing uses the inverted mask so the other
        ' 15 bits stay as they were.
        If tf Then
            ' Set the bit
            DData(x) = DData(x) Or CUShort(1 << b)
        Else
            ' Clear the bit
            DData(x) = DData(x) And Not CUShort(1 << b)
        End If
        Return 0
    End Function

#End Region

#Region "Checksum functions"

    <ComVisible(False)>
    Friend Function CheckChecksum() As Boolean
        ' Nominally return true
        Dim crc32 As UInt32
        crc32 = CalcCSum()
        ' Words 54 and 55 hold the high and low halves of CalcCSum as RecalculateChecksum writes
        ' them; any change to words 0..53, KData, ExpirationDate or ID makes this False until
        ' recalculated.
        If CUShort(crc32 >> 16) =
                        DData(54) And
                        CUShort(crc32 And &HFFFF) =
                        DData(55) Then Return True
        Return False
    End Function

    <ComVisible(False)>
    Friend Function CheckExpiryDate() As Int32
        ' Nominally return 0
        ' If physical dongle, always check and return current value
        Return DongleCheckExpirationDate()
    End Function

    <ComVisible(False)>
    Friend Sub RecalculateChecksum()
        Dim crc32 As UInt32
        crc32 = CalcCSum()
        ' Words 54 and 55 lie outside the hashed range, so writing them here does not alter the
        ' value they store.
        DData(54) = CUShort(crc32 >> 16)
        DData(55) = CUShort(crc32 And &HFFFF)
    End Sub


    ''' <summary>
    ''' Hashes 16 key bytes followed by 113 data bytes: words 53 down to 0 (108 bytes), the packed
    ''' expiry date and ID, each written little-endian by BinaryWriter, with the 113th byte never
    ''' written and left 0. The 129-byte buffer goes through MD5_bytes, and the first 16 result
    ''' bytes are read as four UInt32 values XORed into the 32-bit result.
    ''' </summary>
    Private Function CalcCSum() As UInt32
        ' Populate buffers for CRC calculation
        Dim byts(KData.GetUpperBound(0) * 4 + 3) As Byte, byts2(112) As Byte
        Dim crc(15) As Byte
        ' Each MemoryStream wraps its fixed array, so the writers fill byts and byts2 in place and
        ' cannot grow them.
        Dim ms As New MemoryStream(byts)
        Dim ms2 As New MemoryStream(byts2)
        Dim br As BinaryReader
        Dim bw As BinaryWriter = New BinaryWriter(ms)
        Dim i As Int32
        With bw
            ' Write key data words
            For i = 0 To KData.GetUpperBound(0)
                .Write(KData(i))
            Next
            .Close()
            bw = New BinaryWriter(ms2)
            ' The descending order is part of the hashed input; changing it would change every
            ' checksum already stored.
            For i = 53 To 0 Step -1
                bw.Write(DData(i))
            Next
            bw.Write(MakeKDate(ExpirationDate))
            bw.Write(ID)
            bw.Close()
        End With

        ' Create array big enough for all 
        Dim md5 As New md5
        Dim ByteCount As Int32 = byts.Length
        Dim big(CType(ByteCount + byts2.Length - 1, Integer)) As Byte

        With md5  ' Use instance so KDATA does not change
            For i = 0 To ByteCount - 1
                big(i) = byts(i)
            Next
            For i = 0 To byts2.Length - 1
                big(ByteCount + i) = byts2(i)
            Next
            crc = .MD5_bytes(big, CType(big.Length, Integer))
        End With

        ms2 = New MemoryStream(crc)
        br = New BinaryReader(ms2)
        Dim retn As UInt32 = 0UI
        For i = 0 To 3
            retn = retn Xor br.ReadUInt32()
        Next
        br.Close()
        Return retn
    End Function

    ''' <summary>
    ''' Rotates a 16-bit value left by n for n in 0..15: &amp;H8001 by 1 gives &amp;H10002, whose
    ''' low word 2 Or the carried 1 gives 3. Callers pass h And 7 or k And 15, which stay in that
    ''' range.
    ''' </summary>
    Private Function RotateLeft(ByVal val As UInt16, ByVal n As Int32) As UInt16
        Dim w As Int32 = CInt(val)
        w = w << n
        Dim retn As Int32 = CInt(w And &HFFFF Or (w >> 16))
        Return CUShort(retn)
    End Function

#End Region

#Region "Dongle interface functions"

    ''' <summary>
    ''' First KFUNC argument, selecting the device operation.
    ''' </summary>
    Private Enum KeyCmdEnum As Int32
        TERMINATE = -1
        KLCHECK = 1
        READAUTH = 2
        GETSerialNumber = 3
        GETVARWORD = 4
        WRITEAUTHCODE = 5
        WRITEVARWORD = 6
        DECREMENTMEM = 7
        GETEXPDATE = 8
        CKLEASEDATE = 9
        SETEXPIREDATE = 10
    End Enum

    Private Enum KeyCodeEnum As Int32 ' Hex constants
        ValidateCode1 = &H8B26
        ValidateCode2 = &HAE37
        ValidateCode3 = &HD12D
        ClientIDCode1 = &HDD2
        ClientIDCode2 = &HF3C2
        READCODE1 = &HBAB1
        READCODE2 = &H11B6
        READCODE3 = &H1C6
        WRITECODE1 = &HE5F0
        WRITECODE2 = &H914A
        WRITECODE3 = &HB715
    End Enum

    Private Enum KeyErrEnum As Int32 ' Hex constants
        KEY_ERROR_NOERROR = &H0
        KEY_ERROR_NOKEYLOK_ALSO = &H2
        KEY_ERROR_NO_SESSIONS = &H5
        KEY_ERROR_NOKEYLOK = &H20000001
        KEY_ERROR_BADVERSION = &H20000002
        KEY_ERROR_BADFUNC = &H20000003
        KEY_ERROR_WRONGKEYLOK = &H20000004
        KEY_ERROR_NOREADAUTH = &H20000005
        KEY_ERROR_NOWRITEAUTH = &H20000006
        KEY_ERROR_INVALIDADDRESS = &H20000007
        KEY_ERROR_NOCOUNTSLEFT = &H20000008
        KEY_ERROR_WRITETIMEOUT = &H20000009
        KEY_ERROR_NOKEYTAG = &H2000000A
        KEY_ERROR_LEASEOVER = &H20000010
        KEY_ERROR_SYSDATESETBK = &H20000011
        KEY_ERROR_NOLEASEDATE = &H20000012
        KEY_ERROR_LEASEDATEBAD = &H20000013
        KEY_ERROR_FSDATEBAD = &H20000014
    End Enum

    ''' <summary>
    ''' KLCHECK with the three validate codes returns a 32-bit value split into low k and high h; a
    ''' second call with arguments derived from k and h (rotations, XORs and a random word) must
    ''' answer with ClientIDCode1 in the low half and ClientIDCode2 in the high half.
    ''' </summary>
    Private Function DongleIsPresent() As Boolean
        trace("dip")
        Dim k As UInt16, h As UInt16

        ' Check if dongle present

        Dim Key As UInt32 = CUInt(KFUNC(KeyCmdEnum.KLCHECK, CInt(KeyCodeEnum.ValidateCode1),
                                         CInt(KeyCodeEnum.ValidateCode2),
                                         CInt(KeyCodeEnum.ValidateCode3)))
        trace("dip done 1 " & Hex(KeyCmdEnum.KLCHECK) & " " & Hex(KeyCodeEnum.ValidateCode1) & " " & Hex(KeyCodeEnum.ValidateCode2) & " " & Hex(KeyCodeEnum.ValidateCode3))
        k = CUShort(Key And &HFFFFUI)
        trace("dip done 2 " & Hex(Key) & " " & Hex(k) & " " & Hex(Key >> 16))
        h = CUShort(Key >> 16)

        trace("dip done 3")

        Key = CUInt(KFUNC(CInt(RotateLeft(k, CInt(h And 7)) Xor 454 Xor h),
               CInt(RotateLeft(h, k And 15)),
               CInt(k Xor h),
               RanWord))
        trace("dip done 4")
        k = CUShort(Key And &HFFFFUI)
        trace("dip done 4")
        h = CUShort(Key >> 16)
        trace("dip done 4")
        If k = KeyCodeEnum.ClientIDCode1 And h = KeyCodeEnum.ClientIDCode2 Then
            trace("dip retn true")
            Return True
        End If
        trace("dip retn false")
        Return False
    End Function

    Private Function DongleClose() As Int32
        ' Always return 0 and ignore errors
        If IsPhysical Then KFUNC(KeyCmdEnum.TERMINATE, RanWord(), RanWord(), RanWord())
        Return 0
    End Function

    ''' <summary>
    ''' ID is cleared first, so a failed read leaves it 0. The serial number is read twice, the
    ''' second time with random arguments, and only the low 16 bits of the two replies are compared;
    ''' on a match that value becomes ID.
    ''' </summary>
    Private Function DongleEnableRead() As Boolean
        ' Nominally return true

        ID = 0

        ' Enable read
        Dim Key As UInt32 = CUInt(
            KFUNC(KeyCmdEnum.READAUTH,
            CUShort(KeyCodeEnum.READCODE1),
            CUShort(KeyCodeEnum.READCODE2),
            CUShort(KeyCodeEnum.READCODE3)))

        Dim k As UInt16 = CUShort(Key And &HFFFFUI)
        Dim h As UInt16 = CUShort(Key >> 16)
        ' Get serial number
        Key = CUInt(KFUNC(KeyCmdEnum.GETSerialNumber, 0, 0, 0))
        k = CUShort(Key And &HFFFFUI)
        h = CUShort(Key >> 16)
        Dim serial As Int32 = k
        ' Read it again and compare
        Key = CUInt(KFUNC(KeyCmdEnum.GETSerialNumber, RanWord(), RanWord(), RanWord))
        k = CUShort(Key And &HFFFFUI)
        h = CUShort(Key >> 16)
        If CInt(k) <> serial Then Return False
        ID = CUShort(serial)
        Return True
    End Function

    ''' <summary>
    ''' Returns True whatever the device replies.
    ''' </summary>
    Private Function DongleEnableWrite() As Boolean
        ' Nominally return true
        Dim Key As UInt32 = KFUNC(KeyCmdEnum.WRITEAUTHCODE,
                        CInt(KeyCodeEnum.WRITECODE1),
                        CInt(KeyCodeEnum.WRITECODE2),
                        CInt(KeyCodeEnum.WRITECODE3))
        Return True
    End Function

    ''' <summary>
    ''' The checksum is recalculated before the mode check, so in software mode words 54 and 55
    ''' still change in memory while False is returned. In physical mode all 56 words, checksum
    ''' included, are sent one at a time after write authorization, and no KFUNC result is checked.
    ''' </summary>
    Private Function DongleWriteData(ByVal updateCSum As Boolean) As Boolean
        ' Nominally return true

        If updateCSum Then RecalculateChecksum()

        If Not IsPhysical Then Return False

        ' Enable write
        Dim Key As UInt32 = KFUNC(KeyCmdEnum.WRITEAUTHCODE,
                        CInt(KeyCodeEnum.WRITECODE1),
                        CInt(KeyCodeEnum.WRITECODE2),
                        CInt(KeyCodeEnum.WRITECODE3))
        ' Write each word including variable and checksum
        For i As Int32 = 0 To 55
            Key = KFUNC(KeyCmdEnum.WRITEVARWORD, i, DData(i), RanWord())
        Next

        Return True
    End Function

    ''' <summary>
    ''' MakeKDate sends dates before 1990 as 0; neither KFUNC result is checked, so True comes back
    ''' whenever the device is physical.
    ''' </summary>
    Private Function DongleSetExpirationDate() As Boolean
        ' Nominally return true

        If Not IsPhysical Then Return False

        Dim key As UInt32

        ' Format the expiry date for the dongle
        Dim wExp As UInt16 = MakeKDate(ExpirationDate)

        ' Enable write
        key = KFUNC(KeyCmdEnum.WRITEAUTHCODE,
                        CInt(KeyCodeEnum.WRITECODE1),
                        CInt(KeyCodeEnum.WRITECODE2),
                        CInt(KeyCodeEnum.WRITECODE3))
        key = KFUNC(KeyCmdEnum.SETEXPIREDATE, RanWord(), wExp, RanWord())

        Return True
    End Function

    ''' <summary>
    ''' The high 16 bits of the CKLEASEDATE reply are read as signed: 65535 becomes -1 and 32768
    ''' becomes -32768. Software mode also returns -1, the same as a 65535 reply.
    ''' </summary>
    Private Function DongleCheckExpirationDate() As Int32
        ' Nominally return 0 
        ' If This is a physical dongle, return the difference from latest file system date
        If Not IsPhysical Then Return -1

        Dim key As UInt32
        Dim retnUINT As UInt16
        Dim retn As Int32

        ' Check if leases day count over
        key = KFUNC(KeyCmdEnum.CKLEASEDATE, RanWord(), RanWord(), RanWord())
        retnUINT = CUShort(key >> 16)
        retn = CInt(retnUINT)
        If retn > 32767 Then Return retn - 65536

        Return retn
    End Function

#End Region

#Region "Random number generation"

    ''' <summary>
    ''' The Static local keeps one Random per instance across calls; Next(0, 65535) excludes its
    ''' upper bound, so results run 0..65534.
    ''' </summary>
    Private Function RanWord() As UInt16
        Static iRanGen As Random = New Random()
        Return CUShort(iRanGen.Next(0, 65535))
    End Function

#End Region

    ''' <summary>
    ''' IsPhysical starts False, so before Open every device-facing call takes the software path.
    ''' </summary>
    Public Sub New()
        IsPhysical = False
    End Sub


End Class
