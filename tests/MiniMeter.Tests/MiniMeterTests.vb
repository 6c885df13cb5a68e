Imports DPT_info.DPT_info

''' <summary>
''' MiniMeter's jobs, through its own form and controls, with the KNX stand-in fed by telegrams
''' on a UDP port of this machine.
''' </summary>
Public Class MiniMeterTests
    Implements IDisposable

    Private ReadOnly dir As String
    Private ReadOnly port As Integer
    Private ReadOnly conv As New DPT_conversion()
    Private form As Global.MiniMeter.MiniMeter

    Public Sub New()
        ' Each test starts from its own copy of the database holding two meters, House first.
        dir = newWorkDir(True)
        addMeter(dir, "House", "1/1/1", "12.001", "1/1/2", "14.001", "1/1/3")
        addMeter(dir, "Garage", "2/1/1", "7.001", "2/1/2", "14.001", "2/1/3")
        ' The free port is set in KNX_GATEWAY_PORT before the form exists, so the KNX_connection
        ' it opens on load listens there.
        port = useFreePort()
        form = New Global.MiniMeter.MiniMeter()
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' A test that already closed the window is skipped. B_close is used rather than Close so
        ' the bus socket is closed as well.
        If Not form.IsDisposed Then find(Of Button)(form, "B_close").PerformClick()
    End Sub

    Private Sub send(ByVal address As String, ByVal dpt As String, ByVal value As Object)
        ' The datagram is the address followed by toDPT's bytes, e.g. "1/1/1 0x00 0x00 0x30 0x39 "
        ' for 12345 on 12.001.
        sendTelegram(port, address & " " & conv.toDPT(dpt, value))
    End Sub

    ' Waits until the telegrams sent so far have arrived: the stand-in takes them in order, so once
    ' the shown meter has shown a fault and then running again, all sent before have come.
    Private Sub received()
        ' Sending both 1 and 0 makes the label change twice. Waiting for a single value could
        ' match a label that already showed it before the earlier telegrams arrived.
        For Each fault As Integer In {1, 0}
            send("1/1/3", "1.001", fault)
            ' 1/1/3 is House's fault address, so this works only while House is the shown meter.
            Assert.True(waitFor(Function() text("L_statusText") = If(fault = 1, "Meter fault", "Meter running")))
        Next
    End Sub

    Private Function text(ByVal name As String) As String
        ' The control is looked up on each call, so a text set on another thread is read as it
        ' stands now.
        Return find(Of Control)(form, name).Text
    End Function

    <Fact>
    Public Sub StartLoadsTextsAndMetersAndOpensTheBusOnTheFirstMeter()
        Assert.Equal("MiniMeter for KNX", text("T_progName"))
        Assert.Equal("MiniMeter", text("T_titel"))
        Assert.Equal("2 energy meters", text("L_antal"))
        Assert.Equal("Meter reading", text("L_energyText"))
        Assert.Equal("Connected to KNX", text("T_status"))
        Assert.Contains("Started", text("T_log"))
        Assert.Equal("House", text("C_meter"))

        send("1/1/1", "12.001", 12345)
        ' 12345 on 12.001 is shown divided by 1000 as 12.345 kWh. CStr follows the current
        ' culture, as the form's text does.
        Assert.True(waitFor(Function() text("L_energy") = CStr(12.345) & " kWh"))
    End Sub

    <Fact>
    Public Sub SelectingAMeterReadsItsValuesFromTheBus()
        send("2/1/1", "7.001", 2500)
        send("2/1/2", "14.001", 800)
        send("2/1/3", "1.001", 1)
        ' Garage's telegrams come while House is shown, so they only update the latest bytes that
        ' KNX_connection keeps for each address.
        received()

        ' Selecting Garage reads those kept bytes with no new telegram: 2500 becomes 2.5 kWh and
        ' 800 W becomes 0.8 kW.
        find(Of ComboBox)(form, "C_meter").SelectedIndex = 1
        Assert.Equal(CStr(2.5) & " kWh", text("L_energy"))
        Assert.Equal(CStr(0.8) & " kW", text("L_power"))
        Assert.Equal("Meter fault", text("L_statusText"))
        ' The read power is Garage's only sample, so the maximum equals it.
        Assert.Equal(CStr(0.8) & " kW", text("L_max"))
    End Sub

    <Fact>
    Public Sub BusEventsUpdateTheShownMeterAndItsHistory()
        send("1/1/1", "12.001", 12345)
        For Each watt As Integer In {1200, 1500, 2000}
            send("1/1/2", "14.001", watt)
        Next
        ' 2000 W is the last sample sent, so once L_max shows it all three have arrived.
        Assert.True(waitFor(Function() text("L_max") = "2 kW"))
        Assert.Equal(CStr(12.345) & " kWh", text("L_energy"))
        Assert.Equal("2 kW", text("L_power"))
        Assert.Equal(CStr(1.2) & " kW", text("L_min"))
        ' The mean of 1200, 1500 and 2000 is 1566.67 W. It shows as 1.5666 kW, cut after four
        ' decimals rather than rounded.
        Assert.Equal(CStr(1.5666) & " kW", text("L_mid"))
        Assert.StartsWith("Updated ", text("L_powerTag"))

        send("1/1/3", "1.001", 1)
        Assert.True(waitFor(Function() text("L_statusText") = "Meter fault"))

        ' A telegram to the other meter leaves the labels alone.
        send("2/1/1", "7.001", 9000)
        ' Waiting here ensures the Garage telegram has arrived before checking that House's energy
        ' label kept its value.
        received()
        Assert.Equal(CStr(12.345) & " kWh", text("L_energy"))
    End Sub

    <Fact>
    Public Sub TheHistoryKeepsTheLatestHundredPowerSamples()
        ' One 500 W sample followed by 100 of 3000 W. Once the history keeps only the latest
        ' hundred, the 500 has dropped out, so minimum and mean are both 3 kW.
        send("1/1/2", "14.001", 500)
        For i As Integer = 1 To 100
            send("1/1/2", "14.001", 3000)
            Threading.Thread.Sleep(2)
        Next
        Assert.True(waitFor(Function() text("L_min") = "3 kW"))
        Assert.Equal("3 kW", text("L_mid"))
    End Sub

    <Fact>
    Public Sub SettingsChangeTheLanguageAndTitleWhileTheWindowWaits()
        Try
            ' The settings are kept across starts, so the Finally restores English and the default
            ' title for the other tests.
            changeSettings("Svenska", "Hus")
            Assert.Equal("Mätarställning", text("L_energyText"))
            Assert.Equal("MiniMeter för KNX", text("T_progName"))
            Assert.Equal("Hus", text("T_titel"))
        Finally
            changeSettings("English", "MiniMeter")
        End Try
        Assert.Equal("Meter reading", text("L_energyText"))
    End Sub

    Private Sub changeSettings(ByVal lang As String, ByVal titel As String)
        ' B_setting is a PictureBox, which has no PerformClick, so its OnClick is raised directly.
        click(find(Of PictureBox)(form, "B_setting"))
        Dim dialog As Global.MiniMeter.MLSetting = openForm(Of Global.MiniMeter.MLSetting)()
        Assert.False(form.Enabled)
        ' The dialog still shows the language in effect before this change: English "Settings"
        ' when switching to Svenska, and the reverse.
        Assert.Equal(If(lang = "Svenska", "Settings", "Inställningar"), dialog.Text)
        find(Of ComboBox)(dialog, "C_lang").SelectedItem = lang
        find(Of TextBox)(dialog, "T_titel").Text = titel
        find(Of Button)(dialog, "B_save").PerformClick()
        ' The main window enables itself only after the dialog's FormClosed, so the test pumps
        ' messages until it does.
        Assert.True(waitFor(Function() form.Enabled))
    End Sub

    <Fact>
    Public Sub AboutKeepsTheWindowDisabledUntilItCloses()
        click(find(Of PictureBox)(form, "B_om"))
        Dim about As Global.MiniMeter.MLOm = openForm(Of Global.MiniMeter.MLOm)()
        Assert.False(form.Enabled)
        Assert.StartsWith("Version ", find(Of Label)(about, "L_version").Text)
        ' Closing the About window enables the main window at once, without any pumping.
        about.Close()
        Assert.True(form.Enabled)
    End Sub

    <Fact>
    Public Sub StatusBarDragAndClose()
        ' Each click on the status text toggles the log between shown and hidden.
        click(find(Of Label)(form, "T_status"))
        Assert.True(find(Of Control)(form, "T_log").Visible)
        click(find(Of Label)(form, "T_status"))
        Assert.False(find(Of Control)(form, "T_log").Visible)

        Dim x As Integer = form.Location.X
        Dim pane As Panel = find(Of Panel)(form, "TopPane")
        ' A press at x 10 and a move to x 15 with the left button held should move the window by
        ' the same 5 pixels.
        raise(pane, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0))
        raise(pane, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 15, 10, 0))
        raise(pane, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 15, 10, 0))
        Assert.Equal(x + 5, form.Location.X)

        find(Of Button)(form, "B_close").PerformClick()
        Assert.True(form.IsDisposed)
        ' The bus connection is closed: its port is free again.
        Using again As New Net.Sockets.UdpClient(New Net.IPEndPoint(Net.IPAddress.Loopback, port))
        End Using
    End Sub

End Class

''' <summary>
''' MiniMeter started on a database that holds no meters, or that cannot be read.
''' </summary>
Public Class MiniMeterStartTests

    <Fact>
    Public Sub AnEmptyMeterTableStillOpensTheBus()
        ' The copied database holds no meters. This class has no Dispose, so the test closes its
        ' own window.
        newWorkDir(True)
        useFreePort()
        Dim form As New Global.MiniMeter.MiniMeter()
        form.Show()
        Assert.Equal("0 energy meters", find(Of Control)(form, "L_antal").Text)
        Assert.Equal("Connected to KNX", find(Of Control)(form, "T_status").Text)
        find(Of Button)(form, "B_close").PerformClick()
    End Sub

    <Fact>
    Public Sub AnUnreadableDatabaseClosesWithoutOpeningTheBus()
        Dim dir As String = newWorkDir(False)
        ' An empty file passes the check that the file exists but holds no meterObject table, so
        ' loading fails.
        File.WriteAllText(Path.Combine(dir, "MiniMeter_Data.mdb"), "")
        useFreePort()
        Dim form As New Global.MiniMeter.MiniMeter()
        ' The error MsgBox appears during Load, so Show itself runs inside answerMsgBox.
        Dim message As String = answerMsgBox("OK", Sub() form.Show())
        Assert.StartsWith("Error opening database", message)
        ' The form's _knx field stays Nothing, because after the database error the bus is never
        ' opened.
        Assert.Null(form.GetType().GetField("_knx", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(form))
    End Sub

End Class

''' <summary>
''' MiniMeter started as a user starts it, in a folder without the database.
''' </summary>
Public Class MiniMeterWithoutDatabaseTests

    <Fact>
    Public Sub ItStartsTheConfigurationToolAndCloses()
        Dim here As String = AppDomain.CurrentDomain.BaseDirectory
        Dim dir As String = newWorkDir(False)
        For Each f As String In Directory.GetFiles(here)
            ' The programs and libraries are copied, while the database goes only into the Data
            ' subfolder, so MiniMeter finds no database in its working directory.
            If f.EndsWith(".exe") Or f.EndsWith(".dll") Then File.Copy(f, Path.Combine(dir, Path.GetFileName(f)))
        Next
        Directory.CreateDirectory(Path.Combine(dir, "Data"))
        File.Copy(Path.Combine(here, "Data", "MiniMeter_Data.mdb"), Path.Combine(dir, "Data", "MiniMeter_Data.mdb"))

        Dim started As DateTime = DateTime.Now
        Try
            Using program As Process = Process.Start(New ProcessStartInfo("mono", "MiniMeter.exe") With {.WorkingDirectory = dir, .UseShellExecute = False})
                ' MiniMeter must end by itself within 20 seconds.
                Assert.True(program.WaitForExit(20000))
            End Using
            ' The configuration tool, now running, copies the database on its first start.
            Assert.True(waitFor(Function() File.Exists(Path.Combine(dir, "MiniMeter_Data.mdb"))))
        Finally
            ' Both programs started since the test began are ended, even when an assertion fails.
            killStarted("MiniMeter Configuration.exe", started)
            killStarted("MiniMeter.exe", started)
        End Try
    End Sub

End Class
