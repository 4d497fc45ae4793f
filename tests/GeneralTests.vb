''' <summary>
''' Checks clsGeneral's static helpers one group per test: hex and byte-order conversion, address
''' packing, ASCII byte round trips, text padding and splitting, character-table mapping, host
''' resolution, file matching and journal helpers. Each assertion gives a concrete input and the
''' exact expected output, including edge cases such as an odd digit count, a value past Integer
''' range, an invalid address or empty input.
''' </summary>
Public Class GeneralTests

    <Fact>
    Public Sub HexConversions()
        ' hex2dec ignores spaces and letter case. hex2string reads pairs of digits, and an odd
        ' last digit is read alone: 414 gives A and Chr(4). string2hex writes two uppercase digits
        ' and a space per character.
        Assert.Equal(31, clsGeneral.hex2dec("1f"))
        Assert.Equal(31, clsGeneral.hex2dec("1 F"))
        Assert.Equal("AB", clsGeneral.hex2string(" 41 42 "))
        Assert.Equal("A" & Chr(4), clsGeneral.hex2string("414"))
        Assert.Equal("41 0A ", clsGeneral.string2hex("A" & vbLf))
    End Sub

    <Fact>
    Public Sub ByteOrderConversions()
        ' dec2longstring writes four bytes, least significant first: 258 = 2 + 1·256.
        Assert.Equal(Chr(2) & Chr(1) & Chr(0) & Chr(0), clsGeneral.dec2longstring(258))
        ' string2dec reads most significant first. A top byte of 128 yields 2147483648 + 258,
        ' beyond Integer, so the bytes are read unsigned into a Long.
        Assert.Equal(258, clsGeneral.string2dec(Chr(1) & Chr(2)))
        Assert.Equal(2147483648L + 258, clsGeneral.string2dec(Chr(128) & Chr(0) & Chr(1) & Chr(2)))
    End Sub

    <Fact>
    Public Sub IPAddress2LongIsNetworkOrderAndZeroForBadAddress()
        ' The first octet lands in the lowest byte: 127 + 1·2^24. An octet above 255 or only three
        ' parts gives 0.
        Assert.Equal(127L + 1L * 256 * 256 * 256, clsGeneral.IPAddress2Long("127.0.0.1"))
        Assert.Equal(0L, clsGeneral.IPAddress2Long("300.1.2.3"))
        Assert.Equal(0L, clsGeneral.IPAddress2Long("127.0.1"))
    End Sub

    <Fact>
    Public Sub StringAndBytesRoundTrip()
        Dim bytes = clsGeneral.String2Byte("TRACESTART")
        Assert.Equal(Text.Encoding.ASCII.GetBytes("TRACESTART"), bytes)
        Assert.Equal("TRACESTART", clsGeneral.Byte2String(bytes))
    End Sub

    <Fact>
    Public Sub TextHelpers()
        ' Mytrim removes every space and tab, not only those at the ends.
        Assert.Equal("abc", clsGeneral.Mytrim(" a b" & vbTab & "c "))
        Assert.Equal("cba", clsGeneral.Mirror("abc"))
        ' True pads on the left with the fill character. A fill longer than one character yields
        ' spaces, and input longer than the length yields Nothing.
        Assert.Equal("00ab", clsGeneral.fixlen("ab", 4, "0", True))
        Assert.Equal("ab  ", clsGeneral.fixlen("ab", 4, "xy"))
        Assert.Null(clsGeneral.fixlen("abcdef", 4))
    End Sub

    <Fact>
    Public Sub StringSplitAndMerge()
        ' Chunks of 4 with a shorter tail, and an exact multiple leaves no empty tail. Empty input
        ' gives no pieces, and size 0 returns the whole string.
        Dim pieces = clsGeneral.StringSplit("abcdefghij", 4)
        Assert.Equal({"abcd", "efgh", "ij"}, pieces)
        Assert.Equal("abcdefghij", clsGeneral.StringMerge(pieces))
        Assert.Equal({"abcd", "efgh"}, clsGeneral.StringSplit("abcdefgh", 4))
        Assert.Empty(clsGeneral.StringSplit("", 4))
        Assert.Equal({"abc"}, clsGeneral.StringSplit("abc", 0))
    End Sub

    <Fact>
    Public Sub AdaptCharacterThereAndBack()
        ' COMP2BP maps through a table and turns ß into "ss". BP2COMP brings the other characters
        ' back but not ß, so the round trip is not exact.
        Dim adapted = clsGeneral.AdaptCharacter("Grüße aus Åland", clsGeneral.COMP2BP)
        Assert.Equal("Gr" & Chr(245) & "sse aus " & Chr(210) & "land", adapted)
        Assert.Equal("Grüsse aus Åland", clsGeneral.AdaptCharacter(adapted, clsGeneral.BP2COMP))
        Assert.Equal("", clsGeneral.AdaptCharacter("", clsGeneral.COMP2BP))
    End Sub

    <Fact>
    Public Sub HostNamesResolveAndServerPartIsTaken()
        ' A literal address is trimmed and passed through, and a host name resolves. OnlyServer
        ' keeps the part before "!".
        Assert.Equal("127.0.0.1", clsGeneral.getIPAddress(" 127.0.0.1 "))
        Assert.True(Net.IPAddress.IsLoopback(Net.IPAddress.Parse(clsGeneral.getIPAddress("localhost"))))
        Assert.True(Net.IPAddress.IsLoopback(Net.IPAddress.Parse(clsGeneral.OnlyServer("localhost!service"))))
        Assert.Equal("127.0.0.1", clsGeneral.OnlyServer("127.0.0.1"))
    End Sub

    <Fact>
    Public Sub IsFileMatchesPatternInWorkingFolder()
        ' A GUID in the name keeps leftover files from matching. IsFile looks in the working
        ' folder and accepts a * pattern.
        Dim name = "JOURNAL" & Guid.NewGuid().ToString("N") & ".txt"
        Assert.False(clsGeneral.IsFile(name))
        IO.File.WriteAllText(name, "")
        Try
            Assert.True(clsGeneral.IsFile(name))
            Assert.True(clsGeneral.IsFile(name.Substring(0, 20) & "*"))
        Finally
            IO.File.Delete(name)
        End Try
    End Sub

    <Fact>
    Public Sub JournalDiffDateAndDecrypt()
        ' Starts early in a second, so that no second boundary falls between the two readings of the clock.
        While Now.Millisecond > 500
            Threading.Thread.Sleep(10)
        End While
        ' journal_getdiffdate shows elapsed time as hh:mm:ss, and a time in the future gives
        ' "-----".
        Assert.Equal("00:00:30", clsGeneral.journal_getdiffdate(CStr(Now.AddSeconds(-30))))
        Assert.Equal("-----", clsGeneral.journal_getdiffdate(CStr(Now.AddHours(1))))
        Assert.Equal("fedcbf", clsGeneral.decrypt("aaaaaa"))
    End Sub

End Class
