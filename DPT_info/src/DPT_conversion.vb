' Converts readable values to DPT byte text in the form '0x0C 0x33 ' and back, and also encodes
' three-level group addresses and lists DPT codes. toDPT and fromDPT pick a private converter
' first by the exact code, then by the main group before the dot. Encoders build a string of '0'
' and '1' characters, pad each field to its bit width and pass it to binToHexStr; decoders turn
' raw input into such a bit string with rawToBin and read the fields back out. getAddress, toDPT
' and fromDPT catch every exception and return text starting with '|x| '. The class has no fields,
' so calls do not depend on each other.
Imports System.Runtime.InteropServices

''' <summary>
''' Exposed to COM under a fixed Guid, so COM clients can create the class and call its COM-visible
''' members.
''' </summary>
<Guid("5c1679a2-0d4b-4805-9148-ef0740bfd77c"), _
ComVisible(True)>
Public Class DPT_conversion

#Region "toDPT"

    ''' <summary>
    ''' Three-level group address 'main/middle/sub' as two bytes: main 0–31 in 5 bits, middle 0–7
    ''' in 3 bits and sub 0–255 in 8 bits. E.g. '1/2/3' gives 00001 010 00000011, so '0x0A 0x03 '.
    ''' </summary>
    <ComVisible(True)> _
    Public Function getAddress(ByVal address As String) As String
        Dim tmp() As String
        Dim tmpBin As String
        Try
            ' At most three parts, so a fourth level stays in the sub part and CInt throws on it.
            tmp = address.Split(New Char() {"/"c}, 3)

            ' All three parts go through CInt here, since Or does not short-circuit. Text that is
            ' not numeric, or fewer than three parts, throws and the Catch returns the error text,
            ' while a numeric part outside its range, such as '32/0/0', gets the range message
            ' instead.
            If CInt(tmp(0)) < 0 Or CInt(tmp(0)) > 31 Or CInt(tmp(1)) < 0 Or CInt(tmp(1)) > 7 Or CInt(tmp(2)) < 0 Or CInt(tmp(2)) > 255 Then Return "|x| Data is out of range"

            ' Each part is turned to bits and left-padded to its width of 5, 3 and 8; the range
            ' test above keeps each part within its width, so the pad counts stay non-negative.
            tmpBin = decToBin(tmp(0))
            getAddress = StrDup(5 - tmpBin.Length, "0") & tmpBin
            tmpBin = decToBin(tmp(1))
            getAddress &= StrDup(3 - tmpBin.Length, "0") & tmpBin
            tmpBin = decToBin(tmp(2))
            getAddress &= StrDup(8 - tmpBin.Length, "0") & tmpBin

            ' binToHexStr splits the 16 bits into two '0xHH ' groups, each followed by a space.
            Return binToHexStr(getAddress)
        Catch ex As Exception
            Return "|x| Error converting address " & address
        End Try
    End Function

    ''' <summary>
    ''' Exact codes are tried first because some of them share a main group with a different
    ''' converter: '9.001' and '9.004' go to their own encoders, while other '9.' codes fall to
    ''' toDPT_9xxx. data is converted to each converter's parameter type on the call, so text that
    ''' does not convert, such as 'abc' for '8.001', throws and comes back as the 'Error converting
    ''' DPT' text.
    ''' </summary>
    <ComVisible(True)> _
    Public Function toDPT(ByVal dpt As String, ByVal data As Object) As String
        Try
            Select Case dpt
                Case "6.010" 'Counter 8b
                    Return toDPT_6010(dpt, data)
                Case "6.020" 'Status
                    Return toDPT_6020(dpt, data)
                Case "8.001" 'Counter 16b
                    Return toDPT_8001(dpt, data)
                Case "9.001" 'Temperature
                    Return toDPT_9001(dpt, data)
                Case "9.004"
                    Return toDPT_9004_6(dpt, data)
                Case "9.005"
                    Return toDPT_9004_6(dpt, data)
                Case "9.006"
                    Return toDPT_9004_6(dpt, data)
                Case "10.001"
                    Return toDPT_10001(dpt, data)
                Case "11.001"
                    Return toDPT_11001(dpt, data)
                Case "12.001"
                    Return toDPT_12001(dpt, data)
                Case "13.001" 'Counter 32b
                    Return toDPT_13001(dpt, data)
                Case "15.000"
                    Return toDPT_15000(dpt, data)
            End Select

            'get main group
            Dim i As String = dpt.Substring(0, dpt.IndexOf("."))

            'call the function for each main group
            Select Case i
                ' A code without a dot makes the Substring above throw, which ends in the error
                ' text; main groups 6, 8, 10 to 13 and 15 reach 'Incorrect DPT' unless their code
                ' matched an exact case.
                Case "1"
                    Return toDPT_1xxx(dpt, data)
                Case "2"
                    Return toDPT_2xxx(dpt, data)
                Case "3"
                    Return toDPT_3xxx(dpt, data)
                Case "4"
                    Return toDPT_4xxx(dpt, data)
                Case "5"
                    Return toDPT_5xxx(dpt, data)
                Case "7"
                    Return toDPT_7xxx(dpt, data)
                Case "9"
                    Return toDPT_9xxx(dpt, data)
                Case "14"
                    Return toDPT_14xxx(dpt, data)
                Case "16"
                    Return toDPT_16xxx(dpt, data)
                Case Else
                    Return "|x| Incorrect DPT"
            End Select

        Catch ex As Exception
            Return "|x| Error converting DPT " & dpt
        End Try
    End Function

    ''' <summary>
    ''' Characters 3-4 of the code are read as the subtype, so '1.001' gives 1 and '1.014' gives 14;
    ''' codes outside 1 to 14 keep the not-implemented text. The result is the bare bit '0' or '1',
    ''' not the '0x' byte form the other encoders return.
    ''' </summary>
    Private Function toDPT_1xxx(ByVal dpt As String, ByVal data As String) As String
        'dpt not implemented default
        toDPT_1xxx = "|x| Method not implemented for DPT " & dpt

        'checks correct data type
        'list all DPT -> (CompareString)
        If CInt(dpt.Substring(3, 2)) >= 1 And CInt(dpt.Substring(3, 2)) <= 14 Then

            If data = "0" Or data = "1" Then
                'data are correct
                toDPT_1xxx = data
            Else
                'test ascii
                Dim ascii0 As String = ",Off,False,Disable,No ramp,No alarm,Low,Decrease,Up,Open,Stop,Inactive,Not inverted,Start/stop,Fixed,"
                ' Each list holds one label per subtype from 1.001 to 1.014, in the same order
                ' fromDPT_1xxx uses, so a label it outputs converts back.
                Dim ascii1 As String = ",On,True,Enable,Ramp,Alarm,High,Increase,Down,Close,Start,Active,Inverted,Cyclically,Calculated,"

                ' Words are wrapped in commas so only a whole entry matches: 'On' finds ',On,' but
                ' 'O' finds nothing. The match is case-sensitive, and the lists are shared by all
                ' subtypes, so 'Open' under '1.001' also gives '0'.
                If ascii0.Contains("," & data & ",") Then
                    toDPT_1xxx = "0"
                ElseIf ascii1.Contains("," & data & ",") Then
                    toDPT_1xxx = "1"
                Else
                    toDPT_1xxx = "|x| Data is out of range"
                End If

            End If

        End If
    End Function

    ''' <summary>
    ''' Builds two bits, control first and value second, and sends them through binToHexStr, which
    ''' pads them to a byte. 'Control: On' gives '11', so '0x03 ', and 'On' gives '01', so '0x01 '.
    ''' Subtypes 1 to 12 are read from characters 3-4 of the code, as in toDPT_1xxx.
    ''' </summary>
    Private Function toDPT_2xxx(ByVal dpt As String, ByVal data As String) As String
        'dpt not implemented default
        toDPT_2xxx = "|x| Method not implemented for DPT " & dpt

        'checks correct data type
        If CInt(dpt.Substring(3, 2)) >= 1 And CInt(dpt.Substring(3, 2)) <= 12 Then

            If data = "00" Or data = "01" Or data = "10" Or data = "11" Then
                'data are correct
                toDPT_2xxx = data
            Else

                'test ascii
                Dim ascii0 As String = ",Off,False,Disable,No ramp,No alarm,Low,Decrease,Up,Open,Stop,Inactive,Not inverted,"
                Dim ascii1 As String = ",On,True,Enable,Ramp,Alarm,High,Increase,Down,Close,Start,Active,Inverted,"
                ' The 'Control:' prefix is removed and the rest trimmed, so 'Control: Off' looks
                ' up 'Off'; whether the prefix was there is tested on the original data just
                ' below.
                Dim value As String = data.Replace("Control:", "").Trim

                If data.Contains("Control:") Then
                    toDPT_2xxx = "1"
                Else
                    toDPT_2xxx = "0"
                End If

                ' Same whole-entry lookup as toDPT_1xxx, over the labels for 2.001 to 2.012. A
                ' word in neither list returns the range error at once and skips the hex step.
                If ascii0.Contains("," & value & ",") Then
                    toDPT_2xxx &= "0"
                ElseIf ascii1.Contains("," & value & ",") Then
                    toDPT_2xxx &= "1"
                Else
                    Return "|x| Data is out of range"
                End If

            End If

            ' Both paths meet here, so a bit pair typed directly, e.g. '10', becomes '0x02 '.
            toDPT_2xxx = binToHexStr(toDPT_2xxx)

        End If
    End Function

    ''' <summary>
    ''' Only 3.007 to 3.009 are encoded, as four bits: a direction or mode bit followed by a
    ''' three-bit step code. Four binary digits are taken as they stand; otherwise text like the
    ''' output of fromDPT_3xxx, such as 'Increase: break' or 'Up: step 011', is parsed at the colon.
    ''' </summary>
    Private Function toDPT_3xxx(ByVal dpt As String, ByVal data As String) As String
        'dpt not implemented default
        toDPT_3xxx = "|x| Method not implemented for DPT " & dpt

        If dpt = "3.007" Or dpt = "3.008" Or dpt = "3.009" Then

            Dim ascii0_9 As String = ",0000,0001,0010,0011,0100,0101,0110,0111,1000,1001,1010,1011,1100,1101,1110,1111,"

            If ascii0_9.Contains("," & data & ",") Then
                'data are correct
                toDPT_3xxx = data
            Else

                Dim tmp() As String

                Dim ascii0 As String = ",Decrease,Up,Fixed,"
                Dim ascii1 As String = ",Increase,Down,Calculated,"

                ' Splitting at ':' gives the word before the colon and the step text after it.
                ' Data with no colon has no second part, so reading tmp(1) throws and toDPT
                ' returns its error text.
                tmp = data.Split(":")

                ' The word is matched untrimmed, so a space before the colon, as in 'Increase :',
                ' finds no entry.
                If ascii0.Contains("," & tmp(0) & ",") Then
                    toDPT_3xxx = "0"
                ElseIf ascii1.Contains("," & tmp(0) & ",") Then
                    toDPT_3xxx = "1"
                Else
                    Return "|x| Data is out of range"
                End If

                ' Named steps map to fixed codes; any other text keeps its last three characters,
                ' so ' step 011' gives '011'. E.g. 'Increase: step 011' builds '1011' and ends as
                ' '0x0B '.
                Select Case tmp(1).Trim
                    Case "break"
                        toDPT_3xxx &= "000"
                    Case "mode 0"
                        toDPT_3xxx &= "001"
                    Case "mode 1"
                        toDPT_3xxx &= "010"
                    Case "mode 2"
                        toDPT_3xxx &= "100"
                    Case Else
                        toDPT_3xxx &= tmp(1).Substring(tmp(1).Length - 3)
                End Select

            End If

            toDPT_3xxx = binToHexStr(toDPT_3xxx)

        End If
    End Function

    ''' <summary>
    ''' Encodes one character as one byte from its Asc code. For '4.001' a code that needs all eight
    ''' bits loses its top bit, e.g. 233 = 11101001 becomes 01101001 = 105; '4.002' keeps all eight
    ''' bits. toDPT_16xxx calls this once per character and joins the '0xHH ' results.
    ''' </summary>
    Private Function toDPT_4xxx(ByVal dpt As String, ByVal data As Char) As String
        Dim tmpBin As String
        'dpt not implemented default
        toDPT_4xxx = "|x| Method not implemented for DPT " & dpt

        tmpBin = ""
        Select Case dpt
            Case "4.001" 'char
                tmpBin = decToBin(Asc(data))
                If tmpBin.Length = 8 Then tmpBin = "0" & tmpBin.Substring(1)
            Case "4.002" 'char
                tmpBin = decToBin(Asc(data))
        End Select

        ' tmpBin stays empty for any other code, so the not-implemented text is returned.
        If tmpBin <> "" Then
            toDPT_4xxx = StrDup(8 - tmpBin.Length, "0") & tmpBin
            toDPT_4xxx = binToHexStr(toDPT_4xxx)
        End If
    End Function

    ''' <summary>
    ''' Scaled codes map their input range onto 0 to 255 before encoding, and decToBin rounds the
    ''' product. E.g. 50 for '5.001' is 127.5, rounded to 128, so '0x80 '; 90 for '5.003' is 63.75,
    ''' so 64 and '0x40 '.
    ''' </summary>
    Private Function toDPT_5xxx(ByVal dpt As String, ByVal data As Integer) As String
        Dim tmpBin As String
        Dim maxValue As Integer
        'dpt not implemented default
        toDPT_5xxx = "|x| Method not implemented for DPT " & dpt

        maxValue = 0

        tmpBin = ""
        Select Case dpt
            Case "5.001" 'scaling
                tmpBin = decToBin(data * 255 / 100)
                maxValue = 100
            Case "5.003" 'angle
                tmpBin = decToBin(data * 255 / 360)
                maxValue = 360
            Case "5.004" 'percentage
                tmpBin = decToBin(data)
                maxValue = 255
            Case "5.010" 'counter
                tmpBin = decToBin(data)
                maxValue = 255
        End Select

        ' tmpBin is empty only for codes not listed above, which keep the not-implemented text.
        ' For listed codes the test uses the unscaled input against maxValue, and a value below 0
        ' or above it gives the range error even though bits were already built.
        If tmpBin <> "" And (data < 0 Or data > maxValue) Then
            toDPT_5xxx = "|x| Data is out of range"
        ElseIf tmpBin <> "" Then
            toDPT_5xxx = StrDup(8 - tmpBin.Length, "0") & tmpBin
            toDPT_5xxx = binToHexStr(toDPT_5xxx)
        End If
    End Function

    ''' <summary>
    ''' Signed byte: the magnitude is padded to eight bits and negated with to2Comp when the input
    ''' is negative. E.g. -5 gives 00000101, then 11111011, so '0xFB '; -128 gives 10000000, which
    ''' to2Comp leaves unchanged, so '0x80 '.
    ''' </summary>
    Private Function toDPT_6010(ByVal dpt As String, ByVal data As Integer) As String
        'dpt not implemented default
        toDPT_6010 = "|x| Method not implemented for DPT " & dpt

        If data >= -128 And data < 128 Then
            toDPT_6010 = decToBin(Math.Abs(data))
            toDPT_6010 = StrDup(8 - toDPT_6010.Length, "0") & toDPT_6010
            If data < 0 Then toDPT_6010 = to2Comp(toDPT_6010)
            toDPT_6010 = binToHexStr(toDPT_6010)
        Else
            toDPT_6010 = "|x| Data is out of range"
        End If
    End Function

    ''' <summary>
    ''' Reads text in the forms fromDPT_6020 produces: five status characters, a comma, then a mode.
    ''' A status position is set when it holds '1' or its own letter from 'ABCDE', so 'A_C__, mode
    ''' 1' and '10100, 010' both give 10100 plus 010, i.e. '0xA2 '. Data with no comma throws on
    ''' tmp(1) and ends in toDPT's error text.
    ''' </summary>
    Private Function toDPT_6020(ByVal dpt As String, ByVal data As String) As String
        Dim tmp() As String
        toDPT_6020 = ""

        tmp = data.Split(",")

        If tmp(0).Length = 5 Then
            Dim TmpData As String = "ABCDE"
            For i As Integer = 0 To 4
                If tmp(0).Substring(i, 1) = TmpData.Substring(i, 1) Or tmp(0).Substring(i, 1) = "1" Then
                    toDPT_6020 &= "1"
                Else
                    toDPT_6020 &= "0"
                End If
            Next

            ' The mode accepts either its name or its three bits, and each mode sets exactly one
            ' of the three bits.
            Select Case tmp(1).Trim
                Case "mode 0"
                    toDPT_6020 &= "001"
                Case "mode 1"
                    toDPT_6020 &= "010"
                Case "mode 2"
                    toDPT_6020 &= "100"
                Case "001"
                    toDPT_6020 &= "001"
                Case "010"
                    toDPT_6020 &= "010"
                Case "100"
                    toDPT_6020 &= "100"
                Case Else
                    Return "|x| Data is out of range"
            End Select

            toDPT_6020 = binToHexStr(toDPT_6020)
        Else
            toDPT_6020 = "|x| Data is out of range"
        End If
    End Function

    ''' <summary>
    ''' '7.001' writes an unsigned value as 16 bits, e.g. 1000 becomes 0000001111101000, so '0x03
    ''' 0xE8 '. '7.010' takes eight characters as the bit pattern itself and passes them straight to
    ''' binToHexStr. Other 7 codes keep the not-implemented text.
    ''' </summary>
    Private Function toDPT_7xxx(ByVal dpt As String, ByVal data As String) As String
        Dim tmpBin As String
        'dpt not implemented default
        toDPT_7xxx = "|x| Method not implemented for DPT " & dpt

        tmpBin = ""
        If dpt = "7.001" Then 'counter
            If CInt(data) >= 0 And CInt(data) < 65536 Then
                toDPT_7xxx = decToBin(data)
                toDPT_7xxx = StrDup(16 - toDPT_7xxx.Length, "0") & toDPT_7xxx
                toDPT_7xxx = binToHexStr(toDPT_7xxx)
            Else
                toDPT_7xxx = "|x| Data is out of range"
            End If
        ElseIf dpt = "7.010" Then
            If data.Length = 8 Then
                toDPT_7xxx = data
                toDPT_7xxx = binToHexStr(toDPT_7xxx)
            Else
                toDPT_7xxx = "|x| Data is out of range"
            End If
        End If
    End Function

    ''' <summary>
    ''' Same scheme as toDPT_6010 over 16 bits: -1 gives 0000000000000001, negated to all ones, so
    ''' '0xFF 0xFF '.
    ''' </summary>
    Private Function toDPT_8001(ByVal dpt As String, ByVal data As Integer) As String
        'dpt not implemented default
        toDPT_8001 = "|x| Method not implemented for DPT " & dpt

        If data >= -32768 And data < 32768 Then
            toDPT_8001 = decToBin(Math.Abs(data))
            toDPT_8001 = StrDup(16 - toDPT_8001.Length, "0") & toDPT_8001
            If data < 0 Then toDPT_8001 = to2Comp(toDPT_8001)
            toDPT_8001 = binToHexStr(toDPT_8001)
        Else
            toDPT_8001 = "|x| Data is out of range"
        End If
    End Function

    ''' <summary>
    ''' Two-byte float for the codes listed below: value = 0.01 × M × 2^E, with a 4-bit exponent E
    ''' and a signed 12-bit mantissa M. The loop picks the smallest E that brings |value| / (0.01 ×
    ''' 2^E) to 2047 or less, and decToBin rounds M to a whole number. E.g. 25: 2500 is too big, so
    ''' E = 1 and M = 1250.
    ''' </summary>
    Private Function toDPT_9xxx(ByVal dpt As String, ByVal data As Single) As String
        'dpt not implemented default
        toDPT_9xxx = "|x| Method not implemented for DPT " & dpt

        ' The bounds are checked before the code. An unlisted 9 code with an in-range value keeps
        ' the not-implemented text, and one out of range gets the range error.
        If data >= -671088.64 And data < 670760.97 Then
            If dpt = "9.002" Or dpt = "9.003" Or dpt = "9.010" Or dpt = "9.011" Or dpt = "9.020" Or dpt = "9.021" Then
                Dim strExp As String
                Dim strMan As String
                Dim tmpExp As Integer
                Dim tmpMan As Single

                Dim sign As Boolean
                sign = False

                If data < 0 Then sign = True
                data = Math.Abs(data)

                ' The search starts at exponent 0, so a value up to 20.47 is encoded in steps of 0.01.
                tmpExp = 0
                tmpMan = data / (0.01 * 2 ^ tmpExp)

                While tmpMan > 2047
                    tmpExp = tmpExp + 1
                    tmpMan = data / (0.01 * 2 ^ tmpExp)
                End While

                strExp = decToBin(tmpExp)
                strMan = decToBin(tmpMan)

                strMan = StrDup(12 - strMan.Length, "0") & strMan

                ' Negation is done on the padded 12-bit mantissa, so its top bit becomes the sign
                ' bit. E.g. -5: M = 500 = 000111110100, negated 111000001100, giving '0x86 0x0C '.
                If sign = True Then strMan = to2Comp(strMan)

                ' The layout is the mantissa's top bit (its sign after negation), four exponent
                ' bits, then the other 11 mantissa bits. For 25 that is 0, 0001, 10011100010, so
                ' '0x0C 0xE2 '.
                toDPT_9xxx = strMan.Substring(0, 1) & StrDup(4 - strExp.Length, "0") & strExp & strMan.Substring(1)
                toDPT_9xxx = binToHexStr(toDPT_9xxx)
            End If
        Else
            toDPT_9xxx = "|x| Data is out of range"
        End If
    End Function

    ''' <summary>
    ''' Temperature form of the two-byte float, with a lower bound of -273. E.g. 21.5: 2150 exceeds
    ''' 2047, so E = 1 and M = 1075 = 10000110011, padded to 010000110011; the result is 0, 0001,
    ''' 10000110011, i.e. '0x0C 0x33 '.
    ''' </summary>
    Private Function toDPT_9001(ByVal dpt As String, ByVal data As Single) As String
        'dpt not implemented default
        toDPT_9001 = "|x| Method not implemented for DPT " & dpt

        If data >= -273 And data < 670760.97 Then
            Dim strExp As String
            Dim strMan As String
            Dim tmpExp As Integer
            Dim tmpMan As Single

            Dim sign As Boolean
            sign = False

            If data < 0 Then sign = True

            data = Math.Abs(data)

            ' Same exponent search as toDPT_9xxx, starting at exponent 0.
            tmpExp = 0
            tmpMan = data / (0.01 * 2 ^ tmpExp)

            While tmpMan > 2047
                tmpExp = tmpExp + 1
                tmpMan = data / (0.01 * 2 ^ tmpExp)
            End While

            strExp = decToBin(tmpExp)
            strMan = decToBin(tmpMan)

            strMan = StrDup(12 - strMan.Length, "0") & strMan

            If sign = True Then strMan = to2Comp(strMan)

            toDPT_9001 = strMan.Substring(0, 1) & StrDup(4 - strExp.Length, "0") & strExp & strMan.Substring(1)
            toDPT_9001 = binToHexStr(toDPT_9001)
        Else
            toDPT_9001 = "|x| Data is out of range"
        End If
    End Function

    ''' <summary>
    ''' Accepts non-negative values only, so the sign bit is written as a fixed '0' and M is padded
    ''' to 11 bits with no negation. E.g. 1000: 100000 / 2^6 = 1562.5 is the first quotient at or
    ''' below 2047, so E = 6 and M rounds to 1562. The bits 0, 0110, 11000011010 give '0x36 0x1A ',
    ''' which fromDPT_9004_6 reads back as 999.68.
    ''' </summary>
    Private Function toDPT_9004_6(ByVal dpt As String, ByVal data As Single) As String
        'dpt not implemented default
        toDPT_9004_6 = "|x| Method not implemented for DPT " & dpt

        If data >= 0 And data < 670761 Then

            If dpt = "9.004" Or dpt = "9.005" Or dpt = "9.006" Then

                Dim strExp As String
                Dim strMan As String
                Dim tmpExp As Integer
                Dim tmpMan As Single

                tmpExp = 0
                tmpMan = data / (0.01 * 2 ^ tmpExp)

                While tmpMan > 2047
                    tmpExp = tmpExp + 1
                    tmpMan = data / (0.01 * 2 ^ tmpExp)
                End While

                strExp = decToBin(tmpExp)
                strMan = decToBin(tmpMan)

                toDPT_9004_6 = "0" & StrDup(4 - strExp.Length, "0") & strExp & StrDup(11 - strMan.Length, "0") & strMan
                toDPT_9004_6 = binToHexStr(toDPT_9004_6)

            End If

        Else
            toDPT_9004_6 = "|x| Data is out of range"
        End If
    End Function

    ''' <summary>
    ''' Reads 'Day, HH.MM:SS' as fromDPT_10001 writes it and packs 3 day bits, 5 hour bits, then
    ''' minutes and seconds in 8 bits each, 24 bits in all. E.g. 'Monday, 14.30:15' gives 001 01110
    ''' 00011110 00001111, so '0x2E 0x1E 0x0F '. A day name not in the list, such as 'N/A', becomes
    ''' 000.
    ''' </summary>
    Private Function toDPT_10001(ByVal dpt As String, ByVal data As String) As String
        Dim tmp() As String
        Dim tmpBin As String
        Dim tmpHMS() As String
        'dpt not implemented default
        toDPT_10001 = "|x| Method not implemented for DPT " & dpt

        tmpBin = ""

        tmp = data.Split(",")

        Select Case tmp(0)
            Case "Monday"
                tmpBin = "001"
            Case "Tuesday"
                tmpBin = "010"
            Case "Wednesday"
                tmpBin = "011"
            Case "Thursday"
                tmpBin = "100"
            Case "Friday"
                tmpBin = "101"
            Case "Saturday"
                tmpBin = "110"
            Case "Sunday"
                tmpBin = "111"
            Case Else
                tmpBin = "000"
        End Select

        data = tmp(1)
        ' The hour is split off at '.', and the leading space left by the comma split is accepted
        ' by CInt and decToBin.
        tmpHMS = data.Split(".")

        If CInt(tmpHMS(0)) > 23 Then Return "|x| Data is out of range"

        Dim tmpData As String
        tmpData = decToBin(tmpHMS(0))

        tmpBin &= StrDup(5 - tmpData.Length, "0") & tmpData

        data = tmpHMS(1)
        tmpHMS = data.Split(":")

        If CInt(tmpHMS(0)) > 59 Or CInt(tmpHMS(1)) > 59 Then Return "|x| Data is out of range"

        tmpData = decToBin(tmpHMS(0))
        tmpBin &= StrDup(8 - tmpData.Length, "0") & tmpData
        tmpData = decToBin(tmpHMS(1))
        tmpBin &= StrDup(8 - tmpData.Length, "0") & tmpData

        If tmpBin <> "" Then
            toDPT_10001 = binToHexStr(tmpBin)
        End If
    End Function

    ''' <summary>
    ''' Reads 'YYYY-MM-DD' and writes three bytes in the order day, month, year, because each field
    ''' is put in front of the previous ones. E.g. '2024-03-15' gives '0x0F 0x03 0x18 '. Only two
    ''' year digits are stored, and the 1990 to 2089 range matches the century rule fromDPT_11001
    ''' uses to restore them.
    ''' </summary>
    Private Function toDPT_11001(ByVal dpt As String, ByVal data As String) As String
        Dim tmp() As String
        Dim tmpBin As String
        'dpt not implemented default
        toDPT_11001 = "|x| Method not implemented for DPT " & dpt

        tmpBin = ""
        tmp = data.Split("-")

        If CInt(tmp(0)) < 1990 Or CInt(tmp(0)) > 2089 Then Return "|x| Data is out of range"

        Dim TmpData As String
        ' Substring(2, 2) takes characters 3 and 4 of the year text, so '2024' is stored as 24.
        TmpData = decToBin(tmp(0).Substring(2, 2))
        tmpBin = StrDup(8 - TmpData.Length, "0") & TmpData

        If CInt(tmp(1)) < 1 Or CInt(tmp(1)) > 12 Then Return "|x| Data is out of range"

        TmpData = decToBin(tmp(1))
        tmpBin = StrDup(8 - TmpData.Length, "0") & TmpData & tmpBin

        If CInt(tmp(2)) < 1 Or CInt(tmp(2)) > 31 Then Return "|x| Data is out of range"
        TmpData = decToBin(tmp(2))
        tmpBin = StrDup(8 - TmpData.Length, "0") & TmpData & tmpBin

        If tmpBin <> "" Then
            toDPT_11001 = binToHexStr(tmpBin)
        End If
    End Function

    ''' <summary>
    ''' Unsigned 32 bits, and decToBin rounds a fractional input. E.g. 70000 is 0x11170, so '0x00
    ''' 0x01 0x11 0x70 '.
    ''' </summary>
    Private Function toDPT_12001(ByVal dpt As String, ByVal data As Double) As String
        'dpt not implemented default
        toDPT_12001 = "|x| Method not implemented for DPT " & dpt

        If data >= 0 And data < 4294967296 Then
            toDPT_12001 = decToBin(data)
            toDPT_12001 = StrDup(32 - toDPT_12001.Length, "0") & toDPT_12001
            toDPT_12001 = binToHexStr(toDPT_12001)
        Else
            toDPT_12001 = "|x| Data is out of range"
        End If
    End Function

    ''' <summary>
    ''' Signed 32 bits, using the same magnitude-then-to2Comp steps as toDPT_6010. data is a Long,
    ''' so Math.Abs of -2147483648 does not overflow; its 1 followed by 31 zeros is left unchanged
    ''' by to2Comp, giving '0x80 0x00 0x00 0x00 '.
    ''' </summary>
    Private Function toDPT_13001(ByVal dpt As String, ByVal data As Long) As String
        'dpt not implemented default
        toDPT_13001 = "|x| Method not implemented for DPT " & dpt

        If data >= -2147483648 And data < 2147483648 Then
            toDPT_13001 = decToBin(Math.Abs(data))
            toDPT_13001 = StrDup(32 - toDPT_13001.Length, "0") & toDPT_13001
            If data < 0 Then toDPT_13001 = to2Comp(toDPT_13001)
            toDPT_13001 = binToHexStr(toDPT_13001)
        Else
            toDPT_13001 = "|x| Data is out of range"
        End If
    End Function

    ''' <summary>
    ''' Builds a 32-bit single-precision float by hand: a sign bit, 8 exponent bits biased by 127,
    ''' and 23 fraction bits. The subtype is characters 4-5 of the code, so '14.056' gives 56. The
    ''' loop raises the exponent from -127 until the mantissa is at most 1.99999988079071, the
    ''' largest value below 2 that 23 fraction bits can hold.
    ''' </summary>
    Private Function toDPT_14xxx(ByVal dpt As String, ByVal data As Double) As String
        'dpt not implemented default
        toDPT_14xxx = "|x| Method not implemented for DPT " & dpt

        If CInt(dpt.Substring(4, 2)) >= 0 And CInt(dpt.Substring(4, 2)) <= 79 Then

            Dim strExp As String
            Dim tmpExp As Integer
            Dim tmpMan As Double

            If data < 0 Then
                toDPT_14xxx = "1"
            Else
                toDPT_14xxx = "0"
            End If

            data = Math.Abs(data)

            tmpExp = -127
            tmpMan = data / (2 ^ tmpExp)

            While tmpMan > 1.99999988079071
                tmpExp = tmpExp + 1
                tmpMan = data / (2 ^ tmpExp)
            End While

            strExp = decToBin(tmpExp + 127)

            ' E.g. 1.5 stops at exponent 0, biased to 127 = 01111111, with fraction 0.5 = '1' then
            ' 22 zeros, giving '0x3F 0xC0 0x00 0x00 '. Zero never enters the loop, so its exponent
            ' field is 0 and its fraction only padding, and the result is four zero bytes.
            toDPT_14xxx = toDPT_14xxx & StrDup(8 - strExp.Length, "0") & strExp & decToBinFraction(tmpMan - 1, 23)
            toDPT_14xxx = binToHexStr(toDPT_14xxx)

        End If
    End Function

    ''' <summary>
    ''' Reads 'DDDDDD, FFFF, N' as fromDPT_15000 writes it: six decimal digits stored as four bits
    ''' each, four flag characters copied as bits, and an index from 0 to 15 in four bits, 32 bits
    ''' in all. E.g. '123456, 0000, 1' gives '0x12 0x34 0x56 0x01 '. A non-digit among the six makes
    ''' CInt throw, which ends in toDPT's error text.
    ''' </summary>
    Private Function toDPT_15000(ByVal dpt As String, ByVal data As String) As String
        Dim tmp() As String
        Dim tmp0 As String
        Dim i As Integer
        toDPT_15000 = ""

        tmp = data.Split(",")

        tmp0 = ""
        For i = 0 To 5
            tmp0 = tmp(0).Substring(i, 1)
            If CInt(tmp0) >= 0 And CInt(tmp0) <= 9 Then
                tmp0 = decToBin(tmp0)
                toDPT_15000 &= StrDup(4 - tmp0.Length, "0") & tmp0
            Else
                Return "|x| Data is out of range"
            End If
        Next

        tmp(1) = tmp(1).Trim
        tmp(2) = tmp(2).Trim

        If tmp(1).Length = 4 And CInt(tmp(2)) >= 0 And CInt(tmp(2)) <= 15 Then
            Dim tmpIndex As String = decToBin(tmp(2).Trim)
            toDPT_15000 &= tmp(1).Trim & StrDup(4 - tmpIndex.Length, "0") & tmpIndex
            toDPT_15000 = binToHexStr(toDPT_15000)
        Else
            Return "|x| Data is out of range"
        End If
    End Function

    ''' <summary>
    ''' Takes text of up to 14 characters, encodes each one with the '4.001' or '4.002' rules of
    ''' toDPT_4xxx, then fills with '0x00 ' groups to 14 bytes; longer text is cut at 14 characters.
    ''' E.g. 'Hi' for '16.000' gives '0x48 0x69 ' followed by twelve '0x00 ' groups.
    ''' </summary>
    Private Function toDPT_16xxx(ByVal dpt As String, ByVal data As String) As String
        Dim dataLength As Integer
        Dim dataChar() As Char
        Dim dataString As String
        Dim i As Integer

        'dpt not implemented default
        toDPT_16xxx = "|x| Method not implemented for DPT " & dpt

        dataString = ""

        'convert from string
        dataChar = data.ToCharArray()

        dataLength = dataChar.Length
        'max length cut the end of the string
        If dataLength > 14 Then dataLength = 14

        'generate string
        For i = 0 To dataLength - 1
            Select Case dpt
                Case "16.000"
                    dataString &= toDPT_4xxx("4.001", dataChar(i))
                Case "16.001"
                    dataString &= toDPT_4xxx("4.002", dataChar(i))
            End Select
        Next

        For i = 1 To 14 - dataLength
            dataString &= "0x00 "
        Next

        If dataString <> "" Then toDPT_16xxx = dataString
    End Function

#End Region

#Region "fromDPT"

    ''' <summary>
    ''' Shorthand for fromDPT with unit set to False, which returns the bare value without unit or
    ''' label text.
    ''' </summary>
    <ComVisible(True)> _
    Public Function fromDPT(ByVal dpt As String, ByVal data As Object) As String
        Return fromDPT(dpt, data, False)
    End Function

    ''' <summary>
    ''' Decodes raw data for a code. With unit set, most converters add a unit or replace bits with
    ''' a label, while 10.001, 11.001, 15.000 and main groups 4 and 16 take no unit flag. Dispatch
    ''' follows toDPT: exact codes first, then the main group, and any exception ends as the 'Error
    ''' converting DPT' text.
    ''' </summary>
    <ComVisible(True)> _
    Public Function fromDPT(ByVal dpt As String, ByVal data As Object, ByVal unit As Boolean) As String
        Try
            Select Case dpt
                Case "6.010" 'counter 8b
                    Return fromDPT_6010(dpt, data, unit)
                Case "6.020" 'status -> see doc
                    Return fromDPT_6020(dpt, data, unit)
                Case "8.001" 'counter 16b
                    Return fromDPT_8001(dpt, data, unit)
                Case "9.001" 'temperature (°C)
                    Return fromDPT_9001(dpt, data, unit)
                Case "9.004"
                    Return fromDPT_9004_6(dpt, data, unit)
                Case "9.005"
                    Return fromDPT_9004_6(dpt, data, unit)
                Case "9.006"
                    Return fromDPT_9004_6(dpt, data, unit)
                Case "10.001"
                    Return fromDPT_10001(dpt, data)
                Case "11.001"
                    Return fromDPT_11001(dpt, data)
                Case "12.001"
                    Return fromDPT_12001(dpt, data, unit)
                Case "13.001" 'counter 32b
                    Return fromDPT_13001(dpt, data, unit)
                Case "15.000"
                    Return fromDPT_15000(dpt, data)
            End Select

            'get main group
            Dim i As String = dpt.Substring(0, dpt.IndexOf("."))

            'call the function for each main group
            Select Case i
                Case "1"
                    Return fromDPT_1xxx(dpt, data, unit)
                Case "2"
                    Return fromDPT_2xxx(dpt, data, unit)
                Case "3"
                    Return fromDPT_3xxx(dpt, data, unit)
                Case "4"
                    Return fromDPT_4xxx(dpt, data)
                Case "5"
                    Return fromDPT_5xxx(dpt, data, unit)
                Case "7"
                    Return fromDPT_7xxx(dpt, data, unit)
                Case "9"
                    '9.002 -> 9.003
                    Return fromDPT_9xxx(dpt, data, unit)
                Case "14"
                    Return fromDPT_14xxx(dpt, data, unit)
                Case "16"
                    Return fromDPT_16xxx(dpt, data)
                Case Else
                    Return "|x| Incorrect DPT"
            End Select

        Catch ex As Exception
            Return "|x| Error converting DPT " & dpt
        End Try
    End Function

    ''' <summary>
    ''' Only the last bit of the rawToBin result counts: a byte array {1} gives '00000001', so '1',
    ''' and the text '10' gives '0'. With unit set, the bit is replaced by its subtype's label, e.g.
    ''' '1' under '1.001' becomes 'On'.
    ''' </summary>
    Private Function fromDPT_1xxx(ByVal dpt As String, ByVal data As Object, ByVal unit As Boolean) As String
        Dim tmpString0 As String

        'dpt not implemented default
        fromDPT_1xxx = "|x| Method not implemented for DPT " & dpt

        'checks correct data type
        'list all DPT -> (CompareString)
        If CInt(dpt.Substring(3, 2)) >= 1 And CInt(dpt.Substring(3, 2)) <= 14 Then
            tmpString0 = rawToBin(data)

            If tmpString0.EndsWith("0") Then
                tmpString0 = "0"
            Else
                tmpString0 = "1"
            End If

            fromDPT_1xxx = tmpString0

            If unit And tmpString0 = "0" Then
                Select Case dpt
                    Case "1.001"
                        fromDPT_1xxx = "Off"
                    Case "1.002"
                        fromDPT_1xxx = "False"
                    Case "1.003"
                        fromDPT_1xxx = "Disable"
                    Case "1.004"
                        fromDPT_1xxx = "No ramp"
                    Case "1.005"
                        fromDPT_1xxx = "No alarm"
                    Case "1.006"
                        fromDPT_1xxx = "Low"
                    Case "1.007"
                        fromDPT_1xxx = "Decrease"
                    Case "1.008"
                        fromDPT_1xxx = "Up"
                    Case "1.009"
                        fromDPT_1xxx = "Open"
                    Case "1.010"
                        fromDPT_1xxx = "Stop"
                    Case "1.011"
                        fromDPT_1xxx = "Inactive"
                    Case "1.012"
                        fromDPT_1xxx = "Not inverted"
                    Case "1.013"
                        fromDPT_1xxx = "Start/stop"
                    Case "1.014"
                        fromDPT_1xxx = "Fixed"
                End Select

            ElseIf unit Then
                Select Case dpt
                    Case "1.001"
                        fromDPT_1xxx = "On"
                    Case "1.002"
                        fromDPT_1xxx = "True"
                    Case "1.003"
                        fromDPT_1xxx = "Enable"
                    Case "1.004"
                        fromDPT_1xxx = "Ramp"
                    Case "1.005"
                        fromDPT_1xxx = "Alarm"
                    Case "1.006"
                        fromDPT_1xxx = "High"
                    Case "1.007"
                        fromDPT_1xxx = "Increase"
                    Case "1.008"
                        fromDPT_1xxx = "Down"
                    Case "1.009"
                        fromDPT_1xxx = "Close"
                    Case "1.010"
                        fromDPT_1xxx = "Start"
                    Case "1.011"
                        fromDPT_1xxx = "Active"
                    Case "1.012"
                        fromDPT_1xxx = "Inverted"
                    Case "1.013"
                        fromDPT_1xxx = "Cyclically"
                    Case "1.014"
                        fromDPT_1xxx = "Calculated"
                End Select
            End If
        End If
    End Function

    ''' <summary>
    ''' Keeps the last two bits, control then value. With unit set, '10' and '11' get 'Control: '
    ''' labels for value 0 and 1, and the other pairs become 'No control'. Input with fewer than two
    ''' bits makes Substring throw, which fromDPT turns into its error text.
    ''' </summary>
    Private Function fromDPT_2xxx(ByVal dpt As String, ByVal data As Object, ByVal unit As Boolean) As String
        Dim tmpString0 As String

        'dpt not implemented default
        fromDPT_2xxx = "|x| Method not implemented for DPT " & dpt

        'checks correct data type
        If CInt(dpt.Substring(3, 2)) >= 1 And CInt(dpt.Substring(3, 2)) <= 12 Then
            tmpString0 = rawToBin(data)
            tmpString0 = tmpString0.Substring(tmpString0.Length - 2, 2)

            fromDPT_2xxx = tmpString0

            If unit And tmpString0 = "10" Then
                Select Case dpt
                    Case "2.001"
                        fromDPT_2xxx = "Control: Off"
                    Case "2.002"
                        fromDPT_2xxx = "Control: False"
                    Case "2.003"
                        fromDPT_2xxx = "Control: Disable"
                    Case "2.004"
                        fromDPT_2xxx = "Control: No ramp"
                    Case "2.005"
                        fromDPT_2xxx = "Control: No alarm"
                    Case "2.006"
                        fromDPT_2xxx = "Control: Low"
                    Case "2.007"
                        fromDPT_2xxx = "Control: Decrease"
                    Case "2.008"
                        fromDPT_2xxx = "Control: Up"
                    Case "2.009"
                        fromDPT_2xxx = "Control: Open"
                    Case "2.010"
                        fromDPT_2xxx = "Control: Stop"
                    Case "2.011"
                        fromDPT_2xxx = "Control: Inactive"
                    Case "2.012"
                        fromDPT_2xxx = "Control: Not inverted"
                End Select

            ElseIf unit And tmpString0 = "11" Then
                Select Case dpt
                    Case "2.001"
                        fromDPT_2xxx = "Control: On"
                    Case "2.002"
                        fromDPT_2xxx = "Control: True"
                    Case "2.003"
                        fromDPT_2xxx = "Control: Enable"
                    Case "2.004"
                        fromDPT_2xxx = "Control: Ramp"
                    Case "2.005"
                        fromDPT_2xxx = "Control: Alarm"
                    Case "2.006"
                        fromDPT_2xxx = "Control: High"
                    Case "2.007"
                        fromDPT_2xxx = "Control: Increase"
                    Case "2.008"
                        fromDPT_2xxx = "Control: Down"
                    Case "2.009"
                        fromDPT_2xxx = "Control: Close"
                    Case "2.010"
                        fromDPT_2xxx = "Control: Start"
                    Case "2.011"
                        fromDPT_2xxx = "Control: Active"
                    Case "2.012"
                        fromDPT_2xxx = "Control: Inverted"
                End Select

            ElseIf unit Then
                fromDPT_2xxx = "No control"
            End If
        End If
    End Function

    ''' <summary>
    ''' Keeps the last four bits. With unit set, the first bit picks the word and the other three
    ''' give 'break', 'step xxx' or, for 3.009, a mode name. E.g. byte 0x0B, 00001011, under '3.007'
    ''' gives 'Increase: step 011', which toDPT_3xxx reads back.
    ''' </summary>
    Private Function fromDPT_3xxx(ByVal dpt As String, ByVal data As Object, ByVal unit As Boolean) As String
        Dim tmpBin As String

        'dpt not implemented default
        fromDPT_3xxx = "|x| Method not implemented for DPT " & dpt

        If dpt = "3.007" Or dpt = "3.008" Or dpt = "3.009" Then
            tmpBin = rawToBin(data)
            tmpBin = tmpBin.Substring(tmpBin.Length - 4)

            fromDPT_3xxx = tmpBin

            If unit Then
                Select Case dpt
                    Case "3.007"
                        If tmpBin.StartsWith("0") Then
                            fromDPT_3xxx = "Decrease: "
                        Else
                            fromDPT_3xxx = "Increase: "
                        End If

                        tmpBin = tmpBin.Substring(1)
                        If tmpBin = "000" Then
                            fromDPT_3xxx = fromDPT_3xxx & "break"
                        Else
                            fromDPT_3xxx = fromDPT_3xxx & "step " & tmpBin
                        End If

                    Case "3.008"
                        If tmpBin.StartsWith("0") Then
                            fromDPT_3xxx = "Up: "
                        Else
                            fromDPT_3xxx = "Down: "
                        End If

                        tmpBin = tmpBin.Substring(1)
                        If tmpBin = "000" Then
                            fromDPT_3xxx = fromDPT_3xxx & "break"
                        Else
                            fromDPT_3xxx = fromDPT_3xxx & "step " & tmpBin
                        End If

                    Case "3.009"
                        If tmpBin.StartsWith("0") Then
                            fromDPT_3xxx = "Fixed: "
                        Else
                            fromDPT_3xxx = "Calculated: "
                        End If

                        tmpBin = tmpBin.Substring(1)
                        Select Case tmpBin
                            Case "001"
                                fromDPT_3xxx = fromDPT_3xxx & "mode 0"
                            Case "010"
                                fromDPT_3xxx = fromDPT_3xxx & "mode 1"
                            Case "100"
                                fromDPT_3xxx = fromDPT_3xxx & "mode 2"
                            Case Else
                                fromDPT_3xxx = fromDPT_3xxx & "mode N/A"
                        End Select
                End Select
            End If

        End If
    End Function

    ''' <summary>
    ''' All bits of the input are read as one number and passed to Chr, so a one-byte array {72}
    ''' gives 'H'.
    ''' </summary>
    Private Function fromDPT_4xxx(ByVal dpt As String, ByVal data As Object) As String
        Dim tmpBin As String

        'dpt not implemented default
        fromDPT_4xxx = "|x| Method not implemented for DPT " & dpt

        tmpBin = rawToBin(data)

        If dpt = "4.001" Or dpt = "4.002" Then
            fromDPT_4xxx = Chr(binToDec(tmpBin))
        End If
    End Function

    ''' <summary>
    ''' Reverses the scaling of toDPT_5xxx and rounds with CInt: 0x80 is 128, and 128 × 100 / 255 =
    ''' 50.2 gives '50' for '5.001'; 64 × 360 / 255 = 90.4 gives '90' for '5.003'. With unit set, a
    ''' space and the unit text follow.
    ''' </summary>
    Private Function fromDPT_5xxx(ByVal dpt As String, ByVal data As Object, ByVal unit As Boolean) As String
        Dim tmpBin As String

        'dpt not implemented default
        fromDPT_5xxx = "|x| Method not implemented for DPT " & dpt

        Dim strUnit As String
        strUnit = ""

        tmpBin = rawToBin(data)
        Select Case dpt
            Case "5.001" 'scaling
                fromDPT_5xxx = CInt(binToDec(tmpBin) * 100 / 255)
                strUnit = "%"
            Case "5.003" 'angle
                fromDPT_5xxx = CInt(binToDec(tmpBin) * 360 / 255)
                strUnit = Chr(176)
            Case "5.004" 'percentage
                fromDPT_5xxx = CInt(binToDec(tmpBin))
                strUnit = "%"
            Case "5.010" 'counter
                fromDPT_5xxx = CInt(binToDec(tmpBin))
                strUnit = "pulses"
        End Select

        If unit Then fromDPT_5xxx = fromDPT_5xxx & " " & strUnit
    End Function

    ''' <summary>
    ''' Pads to eight bits and treats a leading 1 as negative, so the bits are negated with to2Comp
    ''' and '-' is written first. E.g. 0xFB, 11111011, becomes 00000101, so '-5'; 0x80 stays
    ''' 10000000 after negation and gives '-128'.
    ''' </summary>
    Private Function fromDPT_6010(ByVal dpt As String, ByVal data As Object, ByVal unit As Boolean) As String
        Dim tmpBin As String
        fromDPT_6010 = ""

        tmpBin = rawToBin(data)

        tmpBin = StrDup(8 - tmpBin.Length, "0") & tmpBin
        If tmpBin.StartsWith("1") Then
            tmpBin = to2Comp(tmpBin)
            fromDPT_6010 = "-"
        End If

        fromDPT_6010 = fromDPT_6010 & binToDec(tmpBin)
        If unit Then fromDPT_6010 = fromDPT_6010 & " pulses"
    End Function

    ''' <summary>
    ''' Reads the first five bits as status flags and bits 5 to 7 as the mode. The input is not
    ''' padded, so it needs at least eight bits, as a one-byte array gives. Without unit the bits
    ''' come back as '10100, 010'; with unit set, as letters and a mode name, e.g. 'A_C__, mode 1'.
    ''' toDPT_6020 accepts both forms.
    ''' </summary>
    Private Function fromDPT_6020(ByVal dpt As String, ByVal data As Object, ByVal unit As Boolean) As String
        Dim tmpBin As String
        fromDPT_6020 = ""

        tmpBin = rawToBin(data)

        If unit Then
            Dim TmpData As String = "ABCDE"
            For i As Integer = 0 To 4
                If tmpBin.Substring(i, 1) = "1" Then
                    fromDPT_6020 &= TmpData.Substring(i, 1)
                Else
                    fromDPT_6020 &= "_"
                End If
            Next

            Select Case tmpBin.Substring(5, 3)
                Case "001"
                    fromDPT_6020 &= ", mode 0"
                Case "010"
                    fromDPT_6020 &= ", mode 1"
                Case "100"
                    fromDPT_6020 &= ", mode 2"
                Case Else
                    fromDPT_6020 &= ", mode N/A"
            End Select
        Else
            fromDPT_6020 = tmpBin.Insert(5, ", ")

        End If
    End Function

    ''' <summary>
    ''' '7.001' reads the bits as an unsigned number, e.g. 0x03 0xE8 gives 1000; '7.010' returns the
    ''' bit string itself.
    ''' </summary>
    Private Function fromDPT_7xxx(ByVal dpt As String, ByVal data As Object, ByVal unit As Boolean) As String
        Dim tmpBin As String

        'dpt not implemented default
        fromDPT_7xxx = "|x| Method not implemented for DPT " & dpt

        Dim strUnit As String

        strUnit = ""

        tmpBin = rawToBin(data)

        Select Case dpt
            Case "7.001" 'counter
                fromDPT_7xxx = binToDec(tmpBin)
                strUnit = "pulses"
            Case "7.010" 'counter
                fromDPT_7xxx = tmpBin
                strUnit = ""
        End Select

        If unit Then fromDPT_7xxx = fromDPT_7xxx & " " & strUnit
    End Function

    ''' <summary>
    ''' Sixteen-bit form of fromDPT_6010: 0xFF 0xFF becomes 1 after negation, so '-1'.
    ''' </summary>
    Private Function fromDPT_8001(ByVal dpt As String, ByVal data As Object, ByVal unit As Boolean) As String
        Dim tmpBin As String
        fromDPT_8001 = ""

        tmpBin = rawToBin(data)

        tmpBin = StrDup(16 - tmpBin.Length, "0") & tmpBin
        If tmpBin.StartsWith("1") Then
            tmpBin = to2Comp(tmpBin)
            fromDPT_8001 = "-"
        End If

        fromDPT_8001 = fromDPT_8001 & binToDec(tmpBin)
        If unit Then fromDPT_8001 = fromDPT_8001 & " pulses"
    End Function

    ''' <summary>
    ''' Reverses toDPT_9xxx. Bits 1 to 4 are the exponent, and bit 0 joined to bits 5 to 15 is the
    ''' 12-bit two's complement mantissa, so value = M × 2^E / 100. E.g. '0x86 0x0C ' gives E = 0
    ''' and mantissa 111000001100, negated to 500, so '-5'. Codes other than the six below keep the
    ''' not-implemented text.
    ''' </summary>
    Private Function fromDPT_9xxx(ByVal dpt As String, ByVal data As Object, ByVal unit As Boolean) As String
        Dim tmpBin As String
        Dim tmp As String
        Dim tmp2 As String

        'dpt not implemented default
        fromDPT_9xxx = "|x| Method not implemented for DPT " & dpt

        Dim strUnit As String
        strUnit = ""

        tmpBin = rawToBin(data)
        tmpBin = StrDup(16 - tmpBin.Length, "0") & tmpBin

        Select Case dpt
            Case "9.002"
                strUnit = "K"
            Case "9.003"
                strUnit = "K/h"
            Case "9.010"
                strUnit = "s"
            Case "9.011"
                strUnit = "ms"
            Case "9.020"
                strUnit = "mV"
            Case "9.021"
                strUnit = "mA"
        End Select

        If strUnit <> "" Then
            tmp = tmpBin.Substring(1, 4)
            tmp2 = tmpBin.Substring(0, 1) & tmpBin.Substring(5, 11)

            If tmp2.StartsWith("1") Then
                fromDPT_9xxx = "-"
                tmp2 = to2Comp(tmp2)
            Else
                fromDPT_9xxx = ""
            End If

            ' The number is turned into text with the current culture's number format, so the
            ' decimal mark can be a comma.
            fromDPT_9xxx = fromDPT_9xxx & binToDec(tmp2) * 2 ^ binToDec(tmp) / 100
            If unit Then fromDPT_9xxx = fromDPT_9xxx & " " & strUnit
        End If
    End Function

    ''' <summary>
    ''' Decodes like fromDPT_9xxx but with no code check, and appends Chr(176) and 'C' when unit is
    ''' set. E.g. '0x0C 0x33 ' gives E = 1 and M = 1075, so 1075 × 2 / 100 = 21.5.
    ''' </summary>
    Private Function fromDPT_9001(ByVal dpt As String, ByVal data As Object, ByVal unit As Boolean) As String
        Dim tmpBin As String
        Dim tmp As String
        Dim tmp2 As String

        fromDPT_9001 = ""
        Dim value As String
        value = ""

        tmpBin = rawToBin(data)
        tmpBin = StrDup(16 - tmpBin.Length, "0") & tmpBin
        tmp = tmpBin.Substring(1, 4)
        tmp2 = tmpBin.Substring(0, 1) & tmpBin.Substring(5, 11)
        If tmp2.StartsWith("1") Then
            value = "-"
            tmp2 = to2Comp(tmp2)
        End If

        value &= binToDec(tmp2) * 2 ^ binToDec(tmp) / 100
        fromDPT_9001 = value
        If unit Then fromDPT_9001 &= " " & Chr(176) & "C"
    End Function

    ''' <summary>
    ''' Unsigned form: bit 0 is skipped and bits 5 to 15 are read as an 11-bit mantissa. E.g. '0x36
    ''' 0x1A ' gives E = 6 and M = 1562, so 1562 × 64 / 100 = 999.68, shown as '999.68 Lux' with
    ''' unit set under '9.004'.
    ''' </summary>
    Private Function fromDPT_9004_6(ByVal dpt As String, ByVal data As Object, ByVal unit As Boolean) As String
        Dim tmpBin As String
        Dim tmp As String
        Dim tmp2 As String

        'dpt not implemented default
        fromDPT_9004_6 = "|x| Method not implemented for DPT " & dpt

        Dim strUnit As String
        strUnit = ""

        tmpBin = rawToBin(data)
        tmpBin = StrDup(16 - tmpBin.Length, "0") & tmpBin

        Select Case dpt
            Case "9.004"
                strUnit = "Lux"
            Case "9.005"
                strUnit = "m/s"
            Case "9.006"
                strUnit = "Pa"
        End Select

        If strUnit <> "" Then
            tmp = tmpBin.Substring(1, 4)
            tmp2 = tmpBin.Substring(5, 11)

            fromDPT_9004_6 = binToDec(tmp2) * 2 ^ binToDec(tmp) / 100
            If unit Then fromDPT_9004_6 = fromDPT_9004_6 & " " & strUnit
        End If
    End Function

    ''' <summary>
    ''' Reads three bytes as 3 day bits, 5 hour bits, 2 skipped bits, 6 minute bits, 2 skipped bits
    ''' and 6 second bits, and writes 'Day, HH.MM:SS' with two-digit fields. The input is not
    ''' padded, so it needs the full 24 bits. E.g. bytes 0x2E 0x1E 0x0F give 'Monday, 14.30:15', and
    ''' day bits 000 give 'N/A, '.
    ''' </summary>
    Private Function fromDPT_10001(ByVal dpt As String, ByVal data As Object) As String
        Dim tmpBin As String
        Dim tmp As String
        fromDPT_10001 = ""

        tmpBin = rawToBin(data)

        Select Case tmpBin.Substring(0, 3)
            Case "000"
                fromDPT_10001 = "N/A, "
            Case "001"
                fromDPT_10001 = "Monday, "
            Case "010"
                fromDPT_10001 = "Tuesday, "
            Case "011"
                fromDPT_10001 = "Wednesday, "
            Case "100"
                fromDPT_10001 = "Thursday, "
            Case "101"
                fromDPT_10001 = "Friday, "
            Case "110"
                fromDPT_10001 = "Saturday, "
            Case "111"
                fromDPT_10001 = "Sunday, "
        End Select

        tmp = binToDec(tmpBin.Substring(3, 5))
        If tmp.Length = 1 Then tmp = "0" & tmp
        fromDPT_10001 &= tmp & "."

        tmp = binToDec(tmpBin.Substring(10, 6))
        If tmp.Length = 1 Then tmp = "0" & tmp
        fromDPT_10001 &= tmp & ":"

        tmp = binToDec(tmpBin.Substring(18, 6))
        If tmp.Length = 1 Then tmp = "0" & tmp
        fromDPT_10001 &= tmp
    End Function

    ''' <summary>
    ''' Builds 'YYYY-MM-DD' from the back. The day comes from bits 3-7; the month from bits 12-15
    ''' and the two-digit year from bits 17-23 are each put in front; then the century: years below
    ''' 90 get '20' and the others '19'. E.g. bytes 0x0F 0x03 0x18 give '2024-03-15'.
    ''' </summary>
    Private Function fromDPT_11001(ByVal dpt As String, ByVal data As Object) As String
        Dim tmpBin As String
        fromDPT_11001 = ""

        tmpBin = rawToBin(data)
        tmpBin = StrDup(24 - tmpBin.Length, "0") & tmpBin

        Dim tmp As Integer

        tmp = binToDec(tmpBin.Substring(3, 5))
        If tmp < 10 Then
            fromDPT_11001 = "-0" & tmp
        Else
            fromDPT_11001 = "-" & tmp
        End If

        tmp = binToDec(tmpBin.Substring(12, 4))
        If tmp < 10 Then
            fromDPT_11001 = "-0" & tmp & fromDPT_11001
        Else
            fromDPT_11001 = "-" & tmp & fromDPT_11001
        End If

        tmp = binToDec(tmpBin.Substring(17, 7))
        If tmp < 10 Then
            fromDPT_11001 = "0" & tmp & fromDPT_11001
        Else
            fromDPT_11001 = tmp & fromDPT_11001
        End If

        If tmp < 90 Then
            fromDPT_11001 = "20" & fromDPT_11001
        Else
            fromDPT_11001 = "19" & fromDPT_11001
        End If
    End Function

    ''' <summary>
    ''' All bits are read as one unsigned number, and binToDec returns a Long, so four bytes up to
    ''' 4294967295 fit.
    ''' </summary>
    Private Function fromDPT_12001(ByVal dpt As String, ByVal data As Object, ByVal unit As Boolean) As String
        Dim tmpBin As String

        'dpt not implemented default
        fromDPT_12001 = "|x| Method not implemented for DPT " & dpt

        tmpBin = rawToBin(data)
        fromDPT_12001 = binToDec(tmpBin)

        If unit Then fromDPT_12001 = fromDPT_12001 & " pulses"
    End Function

    ''' <summary>
    ''' Thirty-two-bit form of fromDPT_6010; e.g. 0x80 0x00 0x00 0x00 gives '-2147483648'.
    ''' </summary>
    Private Function fromDPT_13001(ByVal dpt As String, ByVal data As Object, ByVal unit As Boolean) As String
        Dim tmpBin As String
        fromDPT_13001 = ""

        tmpBin = rawToBin(data)

        tmpBin = StrDup(32 - tmpBin.Length, "0") & tmpBin
        If tmpBin.StartsWith("1") Then
            tmpBin = to2Comp(tmpBin)
            fromDPT_13001 = "-"
        End If

        fromDPT_13001 = fromDPT_13001 & binToDec(tmpBin)
        If unit Then fromDPT_13001 = fromDPT_13001 & " pulses"
    End Function

    ''' <summary>
    ''' Decodes a 32-bit float from its bits: bit 0 is the sign, bits 1 to 8 the exponent biased by
    ''' 127, and the rest the fraction read by binToDecFraction. E.g. 0x3F 0xC0 0x00 0x00 gives sign
    ''' +, exponent 127 - 127 = 0 and fraction 0.5, so 1.5. The input is not padded and needs all 32
    ''' bits.
    ''' </summary>
    Private Function fromDPT_14xxx(ByVal dpt As String, ByVal data As Object, ByVal unit As Boolean) As String
        Dim tmpBin As String

        'dpt not implemented default
        fromDPT_14xxx = "|x| Method not implemented for DPT " & dpt

        If CInt(dpt.Substring(4, 2)) >= 0 And CInt(dpt.Substring(4, 2)) <= 79 Then
            Dim strSign As Integer
            Dim tmpExp As Integer
            Dim tmpMan As Double

            tmpBin = rawToBin(data)
            strSign = 0
            tmpExp = 0
            tmpMan = 0
            If tmpBin.StartsWith("0") Then strSign = 1 Else strSign = -1
            tmpExp = binToDec(tmpBin.Substring(1, 8)) - 127
            ' Adds the implicit leading 1 to the 23-bit fraction, except where the exponent bits are
            ' all 0: zero and the smallest values have no leading 1 and the exponent -126.
            tmpMan = binToDecFraction(tmpBin.Substring(9))
            If tmpExp = -127 Then tmpExp = -126 Else tmpMan = 1 + tmpMan

            fromDPT_14xxx = strSign * tmpMan * 2 ^ tmpExp

            If unit Then
                Dim strUnit As String
                strUnit = ""

                Select Case dpt
                    Case "14.000"
                        strUnit = "m/s" & Chr(178)
                    Case "14.001"
                        strUnit = "rad/s" & Chr(178)
                    Case "14.002"
                        strUnit = "J/mol"
                    Case "14.003"
                        strUnit = "1/s"
                    Case "14.004"
                        strUnit = "mol"
                    Case "14.005"
                        strUnit = ""
                    Case "14.006"
                        strUnit = "rad"
                    Case "14.007"
                        strUnit = Chr(176)
                    Case "14.008"
                        strUnit = "Js"
                    Case "14.009"
                        strUnit = "rad/s"
                    Case "14.010"
                        strUnit = "m" & Chr(178)
                    Case "14.011"
                        strUnit = "F"
                    Case "14.012"
                        strUnit = "C/m" & Chr(178)
                    Case "14.013"
                        strUnit = "C/m" & Chr(179)
                    Case "14.014"
                        strUnit = "m" & Chr(178) & "/N"
                    Case "14.015"
                        strUnit = "1/Ω"
                    Case "14.016"
                        strUnit = "1/Ωm"
                    Case "14.017"
                        strUnit = "kg/m" & Chr(179)
                    Case "14.018"
                        strUnit = "C"
                    Case "14.019"
                        strUnit = "A"
                    Case "14.020"
                        strUnit = "A/m" & Chr(178)
                    Case "14.021"
                        strUnit = "Cm"
                    Case "14.022"
                        strUnit = "C/m" & Chr(178)
                    Case "14.023"
                        strUnit = "V/m"
                    Case "14.024"
                        strUnit = "c"
                    Case "14.025"
                        strUnit = "C/m" & Chr(178)
                    Case "14.026"
                        strUnit = "C/m" & Chr(178)
                    Case "14.027"
                        strUnit = "V"
                    Case "14.028"
                        strUnit = "V"
                    Case "14.029"
                        strUnit = "Am" & Chr(178)
                    Case "14.030"
                        strUnit = "V"
                    Case "14.031"
                        strUnit = "J"
                    Case "14.032"
                        strUnit = "N"
                    Case "14.033"
                        strUnit = "Hz"
                    Case "14.034"
                        strUnit = "rad/s"
                    Case "14.035"
                        strUnit = "J/K"
                    Case "14.036"
                        strUnit = "W"
                    Case "14.037"
                        strUnit = "J"
                    Case "14.038"
                        strUnit = "Ω"
                    Case "14.039"
                        strUnit = "m"
                    Case "14.040"
                        strUnit = "J"
                    Case "14.041"
                        strUnit = "cd/m"
                    Case "14.042"
                        strUnit = "lm"
                    Case "14.043"
                        strUnit = "cd"
                    Case "14.044"
                        strUnit = "A/m"
                    Case "14.045"
                        strUnit = "Wb"
                    Case "14.046"
                        strUnit = "T"
                    Case "14.047"
                        strUnit = "Am" & Chr(178)
                    Case "14.048"
                        strUnit = "T"
                    Case "14.049"
                        strUnit = "A/m"
                    Case "14.050"
                        strUnit = "A"
                    Case "14.051"
                        strUnit = "kg"
                    Case "14.052"
                        strUnit = "kg/s"
                    Case "14.053"
                        strUnit = "N/s"
                    Case "14.054"
                        strUnit = "rad"
                    Case "14.055"
                        strUnit = Chr(176)
                    Case "14.056"
                        strUnit = "W"
                    Case "14.057"
                        strUnit = "cos θ"
                    Case "14.058"
                        strUnit = "Pa"
                    Case "14.059"
                        strUnit = "Ω"
                    Case "14.060"
                        strUnit = "Ω"
                    Case "14.061"
                        strUnit = "Ωm"
                    Case "14.062"
                        strUnit = "H"
                    Case "14.063"
                        strUnit = "sr"
                    Case "14.064"
                        strUnit = "W/m" & Chr(178)
                    Case "14.065"
                        strUnit = "m/s"
                    Case "14.066"
                        strUnit = "Pa"
                    Case "14.067"
                        strUnit = "N/m"
                    Case "14.068"
                        strUnit = Chr(176) & "C"
                    Case "14.069"
                        strUnit = "K"
                    Case "14.070"
                        strUnit = "K"
                    Case "14.071"
                        strUnit = "J/K"
                    Case "14.072"
                        strUnit = "W/mK"
                    Case "14.073"
                        strUnit = "V/K"
                    Case "14.074"
                        strUnit = "s"
                    Case "14.075"
                        strUnit = "Nm"
                    Case "14.076"
                        strUnit = "m" & Chr(179)
                    Case "14.077"
                        strUnit = "m" & Chr(179) & "/s"
                    Case "14.078"
                        strUnit = "N"
                    Case "14.079"
                        strUnit = "J"
                End Select

                ' A space is added even where the unit text is empty, as for '14.005'.
                fromDPT_14xxx = fromDPT_14xxx & " " & strUnit
            End If
        End If
    End Function

    ''' <summary>
    ''' Pads to 32 bits and writes each of the first six nibbles as a decimal number, then the
    ''' seventh nibble as four bits and the eighth as a number. E.g. '0x12 0x34 0x56 0x01 ' gives
    ''' '123456, 0000, 1', the form toDPT_15000 reads.
    ''' </summary>
    Private Function fromDPT_15000(ByVal dpt As String, ByVal data As Object) As String
        Dim tmpBin As String

        Dim i As Integer
        fromDPT_15000 = ""

        tmpBin = rawToBin(data)
        tmpBin = StrDup(32 - tmpBin.Length, "0") & tmpBin

        For i = 0 To 5
            fromDPT_15000 &= binToDec(tmpBin.Substring(i * 4, 4))
        Next

        fromDPT_15000 = fromDPT_15000 & ", " & tmpBin.Substring(24, 4) & ", " & binToDec(tmpBin.Substring(28, 4))
    End Function

    ''' <summary>
    ''' Turns each full group of eight bits into a character with Chr and drops any bits left over.
    ''' Zero bytes, such as the fill toDPT_16xxx adds, come back as Chr(0) characters rather than
    ''' being trimmed.
    ''' </summary>
    Private Function fromDPT_16xxx(ByVal dpt As String, ByVal data As Object) As String
        Dim tmpBin As String
        Dim i As Integer

        'dpt not implemented default
        fromDPT_16xxx = "|x| Method not implemented for DPT " & dpt

        i = 0
        tmpBin = rawToBin(data)
        If dpt = "16.000" Or dpt = "16.001" Then
            fromDPT_16xxx = ""

            While i <= tmpBin.Length - 8
                fromDPT_16xxx = fromDPT_16xxx & Chr(binToDec(tmpBin.Substring(i, 8)))
                i = i + 8
            End While
        End If
    End Function

#End Region

#Region "getSub"

    ''' <summary>
    ''' Returns the sixteen main groups '1' to '16' as text, built as '|1|2|...|16' with the first
    ''' '|' removed before the split.
    ''' </summary>
    Public Function getDPTMainNames(ByVal filter As String) As String()
        Dim tmpGrp As String
        Dim i As Integer
        tmpGrp = ""
        For i = 1 To 16
            tmpGrp = tmpGrp & "|" & i
        Next
        tmpGrp = tmpGrp.Substring(1)

        Return tmpGrp.Split("|")
    End Function

    ''' <summary>
    ''' Returns the three-digit subcodes listed for a main group, e.g. '3' gives {'007', '008'};
    ''' they match the part after the dot in codes such as '3.007'. An unknown group leaves the text
    ''' empty, and splitting it gives one empty entry.
    ''' </summary>
    Public Function getDPTSubNames(ByVal mainGrp As String, ByVal filter As String) As String()
        Dim tmpSubGrp As String
        tmpSubGrp = ""
        Select Case mainGrp
            Case "1"
                tmpSubGrp = getRange(1, 19) & "|" & getRange(21, 23)
            Case "2"
                tmpSubGrp = getRange(1, 12)
            Case "3"
                tmpSubGrp = "007|008"
            Case "4"
                tmpSubGrp = "001|002"
            Case "5"
                tmpSubGrp = "001|003|004|005|010"
            Case "6"
                tmpSubGrp = "001|010|020"
            Case "7"
                tmpSubGrp = getRange(1, 7) & "|" & "010" & "|" & "012" & "|" & "013"
            Case "8"
                tmpSubGrp = getRange(1, 7) & "|" & "010"
            Case "9"
                tmpSubGrp = getRange(1, 8) & "|" & "010" & "|" & "011" & "|" & getRange(20, 25)
            Case "10"
                tmpSubGrp = "001"
            Case "11"
                tmpSubGrp = "001"
            Case "12"
                tmpSubGrp = "001"
            Case "13"
                tmpSubGrp = "001|100"
            Case "14"
                tmpSubGrp = getRange(0, 79)
            Case "15"
                tmpSubGrp = "000"
            Case "16"
                tmpSubGrp = "000|001"
        End Select

        getDPTSubNames = tmpSubGrp.Split("|")
    End Function

    ''' <summary>
    ''' Writes each number from min to max zero-padded to three digits and joined by '|':
    ''' getRange(8, 11) gives '008|009|010|011'. With min above max the text stays empty, and
    ''' Substring(1) then throws.
    ''' </summary>
    Private Function getRange(ByVal min As Integer, ByVal max As Integer) As String
        Dim tmpStr As String
        Dim i As Integer
        tmpStr = ""

        For i = min To max
            If i >= 100 Then
                tmpStr = tmpStr & "|" & i
            ElseIf i >= 10 Then
                tmpStr = tmpStr & "|" & "0" & i
            Else
                tmpStr = tmpStr & "|" & "00" & i
            End If
        Next

        getRange = tmpStr.Substring(1)
    End Function

#End Region

#Region "Utilities"

    'from rawData to 8xns binary data
    Private Function rawToBin(ByVal data As Object) As String
        Dim i As Integer
        rawToBin = ""
        ' An array is read element by element through late binding, and a value below 16 gets a
        ' leading '0' so it still gives two hex digits and eight bits: {10, 3} gives
        ' '0000101000000011'. Anything else is appended as its text, so '1010' or a number written
        ' in 0s and 1s is used directly as bits.
        If IsArray(data) Then
            For i = LBound(data) To UBound(data)
                If data(i) < 16 Then
                    rawToBin = rawToBin & hexToBin("0" & Hex(data(i)))
                Else
                    rawToBin = rawToBin & hexToBin(Hex(data(i)))
                End If
            Next
        Else
            rawToBin = rawToBin & data
        End If
    End Function

    'binary to decimal conversion
    Private Function binToDec(ByVal bin As String) As Long
        Dim i As Integer
        binToDec = 0
        ' Walks from the rightmost character, giving it weight 1 and each one further left double:
        ' '1011' is 1 + 2 + 8 = 11. An empty string gives 0.
        For i = Len(bin) To 1 Step -1
            binToDec = binToDec + CLng(Mid(bin, i, 1)) * 2 ^ (Len(bin) - i)
        Next i
    End Function

    ''' <summary>
    ''' Reads bits that follow a binary point, halving the weight at each step from 0.5: '01' is
    ''' 0.25 and '11' is 0.75.
    ''' </summary>
    Private Function binToDecFraction(ByVal bin As String) As Double
        Dim pos As Integer
        Dim max As Double
        binToDecFraction = 0
        max = 0.5
        For pos = 1 To Len(bin)
            binToDecFraction = binToDecFraction + (CInt(Mid(bin, pos, 1)) * max)
            max = max / 2
        Next
    End Function

    'decimal to binary conversion
    Private Function decToBin(ByVal dec As String) As String
        decToBin = ""
        Dim tmp As Double
        ' Parses with CDbl, so numbers and numeric text are both accepted, and rounds to the
        ' nearest whole number, e.g. 127.5 gives 128. Returns the shortest form with no sign, e.g.
        ' 11 gives '1011' and 0 gives '0'; callers pad the result and pass magnitudes.
        tmp = Math.Round(CDbl(dec))
        If tmp = 0 Then
            decToBin = "0"
        Else
            Do While tmp <> 0
                If (tmp Mod 2) <> 0 Then 'bit 1
                    decToBin = "1" & decToBin
                Else 'bit 0
                    decToBin = "0" & decToBin
                End If
                ' Integer division drops the bit just written, and each new bit goes in front, so
                ' the most significant bit ends up first.
                tmp = tmp \ 2
            Loop
        End If
    End Function

    ''' <summary>
    ''' Writes exactly max bits of a fraction by repeated doubling: a doubled value of 1 or more
    ''' gives '1' and loses 1, otherwise the bit is '0'. Bits past max are dropped, not rounded, and
    ''' zeros pad the text when the value runs out early; e.g. 0.5 with max 23 gives '1' and 22
    ''' zeros. Zero or a negative input gives only zeros.
    ''' </summary>
    Private Function decToBinFraction(ByVal dec As Double, ByVal max As Integer) As String
        Dim i As Integer
        decToBinFraction = ""
        i = 0
        Dim tmp As Double
        tmp = dec * 2
        While tmp > 0 And i < max
            If tmp >= 1 Then 'bit 1
                decToBinFraction = decToBinFraction & "1"
                tmp = tmp - 1
            Else 'bit 0
                decToBinFraction = decToBinFraction & "0"
            End If
            tmp = tmp * 2
            i = i + 1
        End While
        decToBinFraction = decToBinFraction & StrDup(max - decToBinFraction.Length, "0")
    End Function

    'binary to hexadecimal conversion
    Private Function binToHex(ByVal bin As String) As String
        Dim i As Integer
        Dim length As Integer
        binToHex = ""
        ' length is bin.Length / 4 + 1 rounded to an Integer; '1011' gives 2, is padded to
        ' '00001011' and becomes '0B'.
        length = bin.Length / 4 + 1
        bin = StrDup(length * 4 - bin.Length, "0") & bin
        For i = 0 To length - 1
            binToHex = binToHex & binToHexChart(bin.Substring(i * 4, 4))
        Next
    End Function

    'hexadecimal to binary conversion
    Private Function hexToBin(ByVal hex As String) As String
        Dim i As Integer
        hexToBin = ""
        ' Each hex digit becomes four bits through hexToBinChart, so '0A' gives '00001010'.
        For i = 1 To Len(hex)
            hexToBin = hexToBin & hexToBinChart(Mid(hex, i, 1))
        Next
    End Function

    ''' <summary>
    ''' UCase makes lower-case digits work too; any character outside 0-9 and A-F gives '0000'.
    ''' </summary>
    Private Function hexToBinChart(ByVal hex As String) As String
        Select Case UCase(hex)
            Case "0"
                hexToBinChart = "0000"
            Case "1"
                hexToBinChart = "0001"
            Case "2"
                hexToBinChart = "0010"
            Case "3"
                hexToBinChart = "0011"
            Case "4"
                hexToBinChart = "0100"
            Case "5"
                hexToBinChart = "0101"
            Case "6"
                hexToBinChart = "0110"
            Case "7"
                hexToBinChart = "0111"
            Case "8"
                hexToBinChart = "1000"
            Case "9"
                hexToBinChart = "1001"
            Case "A"
                hexToBinChart = "1010"
            Case "B"
                hexToBinChart = "1011"
            Case "C"
                hexToBinChart = "1100"
            Case "D"
                hexToBinChart = "1101"
            Case "E"
                hexToBinChart = "1110"
            Case "F"
                hexToBinChart = "1111"
            Case Else
                hexToBinChart = "0000"
        End Select
    End Function

    ''' <summary>
    ''' Maps four binary digits to one uppercase hex digit; any other text gives '0000'.
    ''' </summary>
    Private Function binToHexChart(ByVal bin As String) As String
        Select Case UCase(bin)
            Case "0000"
                binToHexChart = "0"
            Case "0001"
                binToHexChart = "1"
            Case "0010"
                binToHexChart = "2"
            Case "0011"
                binToHexChart = "3"
            Case "0100"
                binToHexChart = "4"
            Case "0101"
                binToHexChart = "5"
            Case "0110"
                binToHexChart = "6"
            Case "0111"
                binToHexChart = "7"
            Case "1000"
                binToHexChart = "8"
            Case "1001"
                binToHexChart = "9"
            Case "1010"
                binToHexChart = "A"
            Case "1011"
                binToHexChart = "B"
            Case "1100"
                binToHexChart = "C"
            Case "1101"
                binToHexChart = "D"
            Case "1110"
                binToHexChart = "E"
            Case "1111"
                binToHexChart = "F"
            Case Else
                binToHexChart = "0000"
        End Select
    End Function

    ''' <summary>
    ''' Left-pads to a whole number of bytes and writes each byte as '0x', two hex digits and a
    ''' space: '11' becomes '00000011', so '0x03 '. Empty input gives empty output. The encoders end
    ''' here, so their bytes end in a space and toDPT_16xxx can join results directly.
    ''' </summary>
    Private Function binToHexStr(ByVal bin As String) As String
        Dim tmp As Integer
        Dim i As Integer
        binToHexStr = ""
        tmp = 8 - (bin.Length Mod 8)
        If tmp = 8 Then tmp = 0
        bin = StrDup(tmp, "0") & bin
        For i = 0 To bin.Length - 1 Step 8
            binToHexStr = binToHexStr & "0x" & binToHexChart(bin.Substring(i, 4)) & binToHexChart(bin.Substring(i + 4, 4)) & " "
        Next
    End Function

    ''' <summary>
    ''' Negates a fixed-width two's complement number: bits up to and including the rightmost '1'
    ''' are kept, every bit left of it is flipped, and the width does not change. E.g. '00000101'
    ''' becomes '11111011', and all zeros stay all zeros. Encoders use it to turn a padded magnitude
    ''' into a negative value, and decoders to get the magnitude back.
    ''' </summary>
    Private Function to2Comp(ByVal bin As String) As String
        Dim dataChar() As Char
        Dim init As Boolean
        Dim i As Integer
        to2Comp = ""

        dataChar = bin.ToCharArray()
        init = True
        For i = dataChar.Length - 1 To 0 Step -1
            If dataChar(i) = "0" Then
                If init Then
                    to2Comp = "0" & to2Comp
                Else
                    to2Comp = "1" & to2Comp
                End If
            Else
                If init Then
                    to2Comp = "1" & to2Comp
                    init = False
                Else
                    to2Comp = "0" & to2Comp
                End If
            End If
        Next
    End Function

#End Region

End Class
