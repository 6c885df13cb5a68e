Imports DPT_info.DPT_info

''' <summary>
''' The DPT_info library: toDPT, fromDPT, the DPT codes, getAddress and the example program.
''' </summary>
Public Class DPTConversionTests

    ''' <summary>
    ''' A new converter for each test, since xUnit builds a new instance per test.
    ''' </summary>
    Private ReadOnly conv As New DPT_conversion()

    Public Sub New()
        ' With the invariant culture, values such as "21.47" are parsed and readings are written
        ' with '.' on any machine.
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture
    End Sub

    Private Shared Function bytes(ByVal telegram As String) As Byte()
        ' Trim drops the trailing space after the last '0xHH' token. Without it, Split would leave
        ' an empty token that Convert.ToByte rejects.
        Return Array.ConvertAll(telegram.Trim().Split(" "c), Function(token) Convert.ToByte(token, 16))
    End Function

    <Fact>
    Public Sub ExamplePrintsBytesReadingsCodesAndAddresses()
        Dim output As New StringWriter()
        Dim console As TextWriter = System.Console.Out
        ' Console.Out is redirected so the example's prints can be checked. The Finally restores
        ' it even when the example throws.
        System.Console.SetOut(output)
        Try
            ' Main of the example assembly is called twice: once with a pair and an address, then
            ' with no arguments to print the codes.
            Dim example As Reflection.MethodInfo = Reflection.Assembly.Load("DPTExample").EntryPoint
            example.Invoke(Nothing, New Object() {New String() {"9.001", "21.47", "1/2/3"}})
            example.Invoke(Nothing, New Object() {New String() {}})
        Finally
            System.Console.SetOut(console)
        End Try
        Dim lines() As String = output.ToString().Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
        ' The double space comes from the telegram's own trailing space before " -> ".
        Assert.Equal("9.001 21.47 -> 0x0C 0x32  -> 21.48 " & Chr(176) & "C", lines(0))
        Assert.Equal("1/2/3 -> 0x0A 0x03 ", lines(1))
        Assert.Equal("1: 001 002 003 004 005 006 007 008 009 010 011 012 013 014 015 016 017 018 019 021 022 023", lines(2))
        Assert.Equal("16: 000 001", lines(17))
    End Sub

    <Theory>
    <InlineData("1/2/3", "0x0A 0x03 ")>
    <InlineData("31/7/255", "0xFF 0xFF ")>
    <InlineData("32/0/0", "|x| Data is out of range")>
    <InlineData("0/8/0", "|x| Data is out of range")>
    <InlineData("0/0/256", "|x| Data is out of range")>
    <InlineData("-1/0/0", "|x| Data is out of range")>
    <InlineData("1/2", "|x| Error converting address 1/2")>
    <InlineData("1/2/3/4", "|x| Error converting address 1/2/3/4")>
    <InlineData("a/b/c", "|x| Error converting address a/b/c")>
    Public Sub GetAddressGivesTheTwoBytesOfAGroupAddress(ByVal address As String, ByVal expected As String)
        ' Each address packs 5, 3 and 8 bits. For example, 1/2/3 gives (1<<3)|2 = 0x0A and then
        ' 0x03, and 31/7/255 fills both bytes.
        Assert.Equal(expected, conv.getAddress(address))
    End Sub

    <Fact>
    Public Sub FractionsAreRoundedToTheNearestStep()
        ' 50 % of 255 is 127.5, which becomes 128 = 0x80. 10 % gives 25.5, which becomes 26 =
        ' 0x1A.
        Assert.Equal("0x80 ", conv.toDPT("5.001", 50))
        Assert.Equal("0x1A ", conv.toDPT("5.001", 10))
        ' 21.47 is 2147 steps of 0.01, too many for the 11-bit mantissa. So the exponent is 1 and
        ' the mantissa 1073.5 rounds to 1074 = 0x432, giving 0x08|0x04 = 0x0C and 0x32, which
        ' reads back as 1074 × 2 × 0.01 = 21.48.
        Assert.Equal("0x0C 0x32 ", conv.toDPT("9.001", 21.47))
        Assert.Equal("21.48", conv.fromDPT("9.001", bytes(conv.toDPT("9.001", 21.47))))
    End Sub

    <Theory>
    <InlineData("1.001", "On", "1", "On")>
    <InlineData("2.001", "Control: On", "0x03 ", "Control: On")>
    <InlineData("3.007", "Increase: step 011", "0x0B ", "Increase: step 011")>
    <InlineData("4.001", "A", "0x41 ", "A")>
    <InlineData("5.003", "120", "0x55 ", "120 °")>
    <InlineData("6.010", "-5", "0xFB ", "-5 pulses")>
    <InlineData("6.020", "A_C__, mode 1", "0xA2 ", "A_C__, mode 1")>
    <InlineData("7.001", "1000", "0x03 0xE8 ", "1000 pulses")>
    <InlineData("8.001", "-1", "0xFF 0xFF ", "-1 pulses")>
    <InlineData("9.002", "-5", "0x86 0x0C ", "-5 K")>
    <InlineData("9.004", "20.48", "0x0C 0x00 ", "20.48 Lux")>
    <InlineData("10.001", "Monday, 14.05:30", "0x2E 0x05 0x1E ", "Monday, 14.05:30")>
    <InlineData("11.001", "2024-03-15", "0x0F 0x03 0x18 ", "2024-03-15")>
    <InlineData("12.001", "4294967295", "0xFF 0xFF 0xFF 0xFF ", "4294967295 pulses")>
    <InlineData("13.001", "-2147483648", "0x80 0x00 0x00 0x00 ", "-2147483648 pulses")>
    <InlineData("14.056", "1.5", "0x3F 0xC0 0x00 0x00 ", "1.5 W")>
    <InlineData("14.056", "0", "0x00 0x00 0x00 0x00 ", "0 W")>
    <InlineData("15.000", "123456, 1000, 3", "0x12 0x34 0x56 0x83 ", "123456, 1000, 3")>
    Public Sub EncodeDecodeRoundTrip(ByVal dpt As String, ByVal value As String, ByVal telegram As String, ByVal reading As String)
        Assert.Equal(telegram, conv.toDPT(dpt, value))
        ' Only 1.xxx gives a bare bit rather than '0x' bytes, and fromDPT reads that bit as a
        ' string.
        If telegram.StartsWith("0x") Then
            Assert.Equal(reading, conv.fromDPT(dpt, bytes(telegram), True))
        Else
            Assert.Equal(reading, conv.fromDPT(dpt, telegram, True))
        End If
    End Sub

    <Fact>
    Public Sub TextIsPaddedToFourteenBytes()
        ' Text types always fill 14 bytes. Two letters leave twelve 0x00 bytes, which fromDPT
        ' gives back as NUL characters.
        Dim telegram As String = conv.toDPT("16.000", "Hi")
        Assert.Equal("0x48 0x69 " & String.Concat(Enumerable.Repeat("0x00 ", 12)), telegram)
        Assert.Equal("Hi" & New String(Chr(0), 12), conv.fromDPT("16.000", bytes(telegram)))
    End Sub

    <Fact>
    Public Sub UnitTextIsAddedOnlyWhenAsked()
        ' Without the third argument fromDPT gives the same plain reading as with False. With True
        ' it adds the unit, or for 1.xxx the state name.
        Dim temperature() As Byte = bytes(conv.toDPT("9.001", 20.48))
        Assert.Equal("20.48", conv.fromDPT("9.001", temperature))
        Assert.Equal("20.48", conv.fromDPT("9.001", temperature, False))
        Assert.Equal("20.48 °C", conv.fromDPT("9.001", temperature, True))
        Assert.Equal("0", conv.fromDPT("1.009", "0", False))
        Assert.Equal("Open", conv.fromDPT("1.009", "0", True))
        Assert.Equal("50 %", conv.fromDPT("5.001", New Byte() {&H80}, True))
    End Sub

    <Theory>
    <InlineData("5.001", "101")>
    <InlineData("6.010", "128")>
    <InlineData("7.001", "65536")>
    <InlineData("9.001", "-274")>
    <InlineData("9.002", "670761")>
    <InlineData("10.001", "Monday, 24.00:00")>
    <InlineData("11.001", "1989-01-01")>
    <InlineData("1.001", "Maybe")>
    Public Sub ValuesOutsideTheRangeAreRefused(ByVal dpt As String, ByVal value As String)
        ' Each value lies just past its type's range, e.g. 101 % for 5.001, 128 for 6.010's signed
        ' byte, hour 24, year 1989, or a state name that 1.001 does not have.
        Assert.Equal("|x| Data is out of range", conv.toDPT(dpt, value))
    End Sub

    <Fact>
    Public Sub UnknownOrMalformedDptGivesErrorText()
        ' An unknown main group gives "Incorrect DPT", a code without a sub type or a non-numeric
        ' value gives a conversion error, and a known type without an encoder gives "Method not
        ' implemented".
        Assert.Equal("|x| Incorrect DPT", conv.toDPT("17.001", 1))
        Assert.Equal("|x| Incorrect DPT", conv.fromDPT("17.001", "1"))
        Assert.Equal("|x| Error converting DPT 9", conv.toDPT("9", 1))
        Assert.Equal("|x| Error converting DPT 9", conv.fromDPT("9", "1"))
        Assert.Equal("|x| Error converting DPT 7.001", conv.toDPT("7.001", "many"))
        Assert.Equal("|x| Method not implemented for DPT 9.007", conv.toDPT("9.007", 1))
    End Sub

End Class
