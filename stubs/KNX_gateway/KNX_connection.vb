' STAND-IN: the connection to the KNX bus goes through a gateway, a device that is not here. This
' stand-in takes the bus from UDP datagrams on 127.0.0.1, port KNX_GATEWAY_PORT (default 3671): one
' telegram a datagram, "<group address> <bytes as '0xHH ' tokens>", e.g. "1/1/1 0x00 0x00 0x30 0x39 ".
Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' Keeps the latest bytes of each group address and raises KNX_event for each telegram.
''' </summary>
Public Class KNX_connection

    Public Event KNX_event(ByVal address As String, ByVal data As Object)

    Private client As UdpClient
    Private demo As Boolean
    Private latest As New Dictionary(Of String, Byte())

    ' Start listening for telegrams; gives a status text
    ' --------------------------------------------------
    Public Function open(ByVal gateway As String, ByVal productFamily As String, ByVal productVersion As String, ByVal demo As Boolean) As String
        Dim port As Integer = 3671
        If Environment.GetEnvironmentVariable("KNX_GATEWAY_PORT") <> "" Then port = CInt(Environment.GetEnvironmentVariable("KNX_GATEWAY_PORT"))

        Me.demo = demo
        client = New UdpClient(New IPEndPoint(IPAddress.Loopback, port))

        Dim listener As New Threading.Thread(AddressOf listen)
        listener.IsBackground = True
        listener.Start()

        Return productFamily & " " & productVersion & ": " & gateway & " stand-in on udp " & client.Client.LocalEndPoint.ToString()
    End Function

    Public Function getDemo() As Boolean
        Return demo
    End Function

    ' The latest bytes of the address; throws where the bus gave none, as a read with no answer
    ' -----------------------------------------------------------------------------------------
    Public Function read(ByVal address As String) As Byte()
        SyncLock latest
            If Not latest.ContainsKey(address) Then Throw New TimeoutException("No answer from " & address)
            Return latest(address)
        End SyncLock
    End Function

    Public Sub close()
        client.Close()
    End Sub

    Private Sub listen()
        Dim sender As New IPEndPoint(IPAddress.Any, 0)
        Dim parts() As String
        Dim data() As Byte
        Do
            Try
                parts = Text.Encoding.ASCII.GetString(client.Receive(sender)).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            Catch ex As Exception
                Exit Do                                             ' close() ends the wait
            End Try

            Try
                ReDim data(parts.Length - 2)
                For i As Integer = 1 To parts.Length - 1
                    data(i - 1) = Convert.ToByte(parts(i), 16)
                Next
            Catch ex As Exception
                Continue Do                                         ' not a telegram
            End Try

            SyncLock latest
                latest(parts(0)) = data
            End SyncLock
            RaiseEvent KNX_event(parts(0), data)
        Loop
    End Sub

End Class
