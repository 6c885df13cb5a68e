Imports System.Net
Imports System.Net.Sockets
Imports Mono.Data.Sqlite

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the form tests share: a working directory with a copy of the shipped database and the
''' Lang files, the form's own controls, message pumping and the answer to a modal MsgBox.
''' </summary>
Public Module FormTestHelper

    Public ReadOnly Columns As String = "meterName, activeEnergyAddress, activeEnergyDPT, activePowerAddress, activePowerDPT, faultAddress"

    ' A new working directory, made the current one, with the shipped database (when asked) and the
    ' Lang files: both programs read these from the working directory.
    Public Function newWorkDir(ByVal withDatabase As Boolean) As String
        Dim here As String = AppDomain.CurrentDomain.BaseDirectory
        Dim dir As String = Path.Combine(Path.GetTempPath(), "minimeter-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        If withDatabase Then File.Copy(Path.Combine(here, "Data", "MiniMeter_Data.mdb"), Path.Combine(dir, "MiniMeter_Data.mdb"))
        For Each lang As String In Directory.GetFiles(here, "Lang_*.tbx")
            File.Copy(lang, Path.Combine(dir, Path.GetFileName(lang)))
        Next
        Environment.CurrentDirectory = dir
        Return dir
    End Function

    Public Sub addMeter(ByVal dir As String, ByVal ParamArray values() As String)
        Using conn As New SqliteConnection("Data Source=" & Path.Combine(dir, "MiniMeter_Data.mdb"))
            conn.Open()
            Using cmd As New SqliteCommand("INSERT INTO meterObject (" & Columns & ") VALUES (@p0, @p1, @p2, @p3, @p4, @p5)", conn)
                For i As Integer = 0 To 5
                    cmd.Parameters.AddWithValue("@p" & i, values(i))
                Next
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ' Every row, its columns joined with "|", read through the programs' own database class
    Public Function meterRows(ByVal dir As String) As List(Of String)
        Dim sql As New TB_sql.TB_sql()
        sql.open(dir & Path.DirectorySeparatorChar, "MiniMeter_Data.mdb", "")
        meterRows = New List(Of String)
        For Each row As String() In sql.getTable("SELECT " & Columns & " FROM meterObject")
            meterRows.Add(String.Join("|", row))
        Next
        sql.closeSql()
    End Function

    Public Function find(Of T As Control)(ByVal form As Form, ByVal name As String) As T
        Return CType(form.Controls.Find(name, True)(0), T)
    End Function

    ' Raises a control's event as the mouse does, e.g. raise(pane, "OnMouseDown", args)
    Public Sub raise(ByVal target As Control, ByVal method As String, ByVal args As EventArgs)
        GetType(Control).GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, New Object() {args})
    End Sub

    ' Raises a control's Click, for controls without PerformClick
    Public Sub click(ByVal target As Control)
        raise(target, "OnClick", EventArgs.Empty)
    End Sub

    ' Pumps messages until the condition holds, for at most ten seconds
    Public Function waitFor(ByVal condition As Func(Of Boolean)) As Boolean
        Dim until As DateTime = DateTime.Now.AddSeconds(10)
        While DateTime.Now < until
            Application.DoEvents()
            If condition() Then Return True
            Threading.Thread.Sleep(10)
        End While
        Return condition()
    End Function

    Public Function openForm(Of T As Form)() As T
        For Each f As Form In Application.OpenForms
            If TypeOf f Is T Then Return CType(f, T)
        Next
        Return Nothing
    End Function

    ' Answers the next modal MsgBox with its button (e.g. "Yes") and gives back the message
    Public Function answerMsgBox(ByVal button As String, ByVal action As Action) As String
        Dim message As String = Nothing
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms
                                       Dim text As Reflection.FieldInfo = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                       If text IsNot Nothing Then
                                           timer.Stop()
                                           message = CStr(text.GetValue(f))
                                           For Each b As Control In f.Controls
                                               If b.Text.Replace("&", "") = button Then CType(b, Button).PerformClick()
                                           Next
                                           Exit For
                                       End If
                                   Next
                               End Sub
        timer.Start()
        action()
        timer.Dispose()
        Return message
    End Function

    ' A free UDP port of this machine, handed to the KNX stand-in through KNX_GATEWAY_PORT
    Public Function useFreePort() As Integer
        Using probe As New UdpClient(New IPEndPoint(IPAddress.Loopback, 0))
            useFreePort = CType(probe.Client.LocalEndPoint, IPEndPoint).Port
        End Using
        Environment.SetEnvironmentVariable("KNX_GATEWAY_PORT", CStr(useFreePort))
    End Function

    ' One telegram to the stand-in, as the README sends it from a shell
    Public Sub sendTelegram(ByVal port As Integer, ByVal telegram As String)
        Using sender As New UdpClient()
            Dim data() As Byte = Text.Encoding.ASCII.GetBytes(telegram)
            sender.Send(data, data.Length, New IPEndPoint(IPAddress.Loopback, port))
        End Using
    End Sub

    ' Ends the processes of this program started since then
    Public Sub killStarted(ByVal program As String, ByVal since As DateTime)
        For Each proc As String In Directory.GetDirectories("/proc")
            Try
                If File.ReadAllText(Path.Combine(proc, "cmdline")).Contains(program) Then
                    Dim running As Process = Process.GetProcessById(CInt(Path.GetFileName(proc)))
                    If running.StartTime >= since Then running.Kill()
                End If
            Catch ex As Exception
            End Try
        Next
    End Sub

End Module
