Imports DPT_info.DPT_info

''' <summary>
''' Example of the DPT_info library. For each '&lt;dpt&gt; &lt;value&gt;' pair on the command line it
''' prints toDPT's bytes and fromDPT's reading, with unit, of those bytes; an argument like '1/2/3'
''' prints getAddress's bytes; with no argument it prints the DPT codes.
''' </summary>
Module Program

    Sub Main(ByVal args() As String)
        Dim conv As New DPT_conversion()

        If args.Length = 0 Then
            For Each mainGrp As String In conv.getDPTMainNames("")
                Console.WriteLine(mainGrp & ": " & String.Join(" ", conv.getDPTSubNames(mainGrp, "")))
            Next
        End If

        Dim i As Integer = 0
        While i < args.Length
            If args(i).Contains("/") Then
                Console.WriteLine(args(i) & " -> " & conv.getAddress(args(i)))
                i += 1
            Else
                Dim telegram As String = conv.toDPT(args(i), args(i + 1))
                Console.Write(args(i) & " " & args(i + 1) & " -> " & telegram)
                If telegram.StartsWith("0x") Then
                    ' The '0xHH ' tokens back to bytes, as they come from the bus.
                    Dim tokens() As String = telegram.Trim().Split(" "c)
                    Dim data(tokens.Length - 1) As Byte
                    For t As Integer = 0 To tokens.Length - 1
                        data(t) = Convert.ToByte(tokens(t), 16)
                    Next
                    Console.Write(" -> " & conv.fromDPT(args(i), data, True))
                ElseIf Not telegram.StartsWith("|x|") Then
                    ' 1.xxx gives the bit itself, which fromDPT reads as a binary string.
                    Console.Write(" -> " & conv.fromDPT(args(i), telegram, True))
                End If
                Console.WriteLine()
                i += 2
            End If
        End While
    End Sub

End Module
