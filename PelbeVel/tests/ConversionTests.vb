Imports Xunit

''' <summary>
''' L1 byte and bit-rate text, L2 duration text, L5 epoch seconds, L6 IPv4 numbers, L7 MAC forms,
''' L9 password protection and L10 small helpers.
''' </summary>
Public Class ConversionTests

    <Fact>
    Public Sub ByteAndBitRateTexts()
        ' 1536 / 1024 = 1.5, so the unit steps at 1024 and keeps one decimal. Zero still carries
        ' the Kbytes unit.
        Assert.Equal("1.5 Kbytes", CalcBytesToString(1536))
        Assert.Equal("0 Kbytes", CalcBytesToString(0))
        Assert.Equal("3 Mbytes", CalcBytes(3 * 1048576.0))
        Assert.Equal("2 Gbps", CalcBps(2 * 1073741824.0))
        Assert.Equal("512 B", CalcBytesShortSizeDescr(512))
        Assert.Equal("1 KB", CalcBytesShortSizeDescr(1024))
        Assert.Equal(1.0, CalcBytesToMBytes(1048576))
        Assert.Equal(1.0, CalcBytesToGBytes(1073741824))
        Assert.Equal(1.0, CalcBytesToTBytes(1099511627776))
        ' CalcKBytes and CalculateBPS return only the unit name, not a number.
        Assert.Equal("Mbytes", CalcKBytes(5000))
        Assert.Equal("Mbit", CalculateBPS(5000000))
        ' (2000 - 1000) octets × 8 bits / 10 seconds = 800 bits per second.
        Assert.Equal(800, CalcCounter32ToBps(2000, 1000, 10))
        ' The counter wrapped: 100 octets up to 2^32, then 100 more.
        Assert.Equal(1600, CalcCounter32ToBps(100, UInt32.MaxValue - 99UI, 1))
    End Sub

    <Fact>
    Public Sub DurationTexts()
        ' 9000 timeticks are hundredths of a second, that is 90 seconds, or 1 minute 30 seconds.
        ' The padding spaces belong to the expected text.
        Assert.Equal("  1 minute 30 seconds ", getPrettyTimeFromSysUptime(9000))
        ' 9360000 hundredths = 93600 seconds = 26 hours, which is 1 day 2 hours.
        Assert.Equal("1 day 2 hours  ", getPrettyTimeFromTimeticks1(9360000))
        Assert.Equal("1 Hour. 30 Min. ", getPrettyTimeFromTimeticks(TimeSpan.FromMinutes(90).Ticks))
        ' The 4 seconds of the span are not shown, so the text stops at minutes.
        Assert.Equal("1 Day. 2 Hour. 3 Min.", getPrettyTimeFromTimeSpan(New TimeSpan(1, 2, 3, 4)))
        Assert.Equal("1 Sec. 500 msec. ", getPrettyTimeFromMilliSeconds(1500))
        ' 7384 = 2 × 3600 + 3 × 60 + 4.
        Assert.Equal("2 hours. 3 min. 4 sec.", getPrettyTimeFromSeconds(7384))
        Dim before = Date.Now
        Dim booted = getDatetimeFromTimeticks(6000)
        ' 6000 hundredths are 60 seconds before now. The two-second band absorbs the clock moving
        ' during the call.
        Assert.InRange(booted, before.AddSeconds(-61), Date.Now.AddSeconds(-59))
    End Sub

    <Fact>
    Public Sub EpochSecondsAndDates()
        Dim moment As New Date(2026, 3, 14, 10, 20, 30)
        ' The fixed expected number holds on any machine only if no local time-zone offset is
        ' applied. Zero maps back to the 1970 start.
        Assert.Equal(1773483630L, DateTimeToUtc(moment))
        ' DateToUtc takes month, day, time and year as separate strings.
        Assert.Equal(1773483630, DateToUtc("3", "14", "10:20:30", "2026"))
        Assert.Equal(moment, UTCtoDateTime(1773483630))
        Assert.Equal(New Date(1970, 1, 1), UTCtoDateTime(0))
        Assert.Equal(moment.ToString(), UTCtoDate(1773483630))
        Assert.Equal(moment, ZuluTimeToDatetime("20260314102030Z"))
        ' Empty text gives Date.MinValue rather than an exception.
        Assert.Equal(Date.MinValue, ZuluTimeToDatetime(""))
    End Sub

    <Fact>
    Public Sub IPv4AddressesAsNumbers()
        ' The number is a × 16777216 + b × 65536 + c × 256 + d for the parts a.b.c.d.
        Assert.Equal(3232235786L, INET_ATON("192.168.1.10"))
        Assert.Equal("192.168.1.10", INET_NTOA(3232235786L))
        ' Each address becomes a numeric equality, joined by "or" inside one "and (...)" clause.
        ' An empty list adds no clause at all.
        Assert.Equal("and (devices.ipaddress = 167772161 or devices.ipaddress = 167772162 )",
                     GlobalReportFunctions.CreateSQLDeviceArraySelection(New ArrayList From {"10.0.0.1", "10.0.0.2"}))
        Assert.Equal("", GlobalReportFunctions.CreateSQLDeviceArraySelection(New ArrayList))
    End Sub

    <Fact>
    Public Sub MalformedAddressesAreRefused()
        ' Failures differ by kind: too few parts give 0, non-numeric parts give -1, and a number
        ' past 32 bits gives the text "-1".
        Assert.Equal(0L, INET_ATON("10.0.1"))
        Assert.Equal(-1L, INET_ATON("a.b.c.d"))
        Assert.Equal("-1", INET_NTOA(4294967296L))
    End Sub

    <Fact>
    Public Sub MacAddressForms()
        ' The OID forms write each byte in decimal, so &H50 is 80, &H56 is 86 and &HAB is 171. The
        ' MAC is the last six parts of the OID.
        Dim mac As Byte() = {0, &H50, &H56, 1, 2, &HAB}
        Assert.Equal("00:50:56:01:02:AB", ByteToMacAddress(mac))
        Assert.Equal("00:50:56:01:02:AB", SNMPOctetToMAC(mac))
        Assert.Equal("00:50:56:01:02:AB", SNMPOIDToMAC(".1.3.6.1.2.1.17.4.3.1.1.0.80.86.1.2.171"))
        Assert.Equal("00:50:56:01:02:AB", OIDToMAC("0.80.86.1.2.171"))
        Assert.Equal("0.80.86.1.2.171", MACtoOID("00:50:56:01:02:AB"))
        Assert.Equal("", ByteToMacAddress(Nothing))
    End Sub

    <Fact>
    Public Sub PasswordProtection()
        Dim sealed As String = AES_Encrypt("s3cret!", "pass")
        Assert.NotEqual("s3cret!", sealed)
        Assert.Equal("s3cret!", AES_Decrypt(sealed, "pass"))
        ' Non-ASCII letters survive the round trip.
        Assert.Equal("blåbær Ø", AES_Decrypt(AES_Encrypt("blåbær Ø", "pass"), "pass"))
        Assert.Equal("hello", Base64Decode("aGVsbG8="))
        Assert.Equal("", Base64Decode("ICA="))
        ' The secure string holds one character per input character.
        Assert.Equal(3, ConvertPasswordToSecureString("abc").Length)
    End Sub

    <Fact>
    Public Sub WrongPassOrDataDecodeToNothing()
        ' A wrong pass or bad base64 text gives Nothing, not an exception.
        Assert.Null(AES_Decrypt(AES_Encrypt("s3cret!", "pass"), "wrong"))
        Assert.Null(Base64Decode("not base64!"))
    End Sub

    <Fact>
    Public Sub SmallHelpers()
        ' å, æ and Ø become named HTML entities; the other letters are unchanged.
        Assert.Equal("bl&aring;b&aelig;r &Oslash;", ToDanish("blåbær Ø"))
        Assert.Equal("say ""hi""", RemoveSlash("say &#34;hi&#34;"))
        Dim b As New DataBucket With {.Key = "b"}
        ' The Nothing entry in front is passed over without error, and the lookup returns the very
        ' instance stored (Assert.Same).
        Dim buckets As New List(Of DataBucket) From {Nothing, New DataBucket With {.Key = "a"}, b}
        Assert.Same(b, DataBucketKeyExist(buckets, "b"))
        Assert.Null(DataBucketKeyExist(buckets, "c"))
        ' The upper bound is exclusive, so 5 to 8 yields 5, 6 or 7.
        Assert.InRange(getRandomInt(5, 8), 5, 7)
        Assert.NotEqual(Guid.Empty, getAlertGuid())
    End Sub

End Class
