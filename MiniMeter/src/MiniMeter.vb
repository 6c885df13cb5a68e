' Shows live readings from KNX energy meters listed in an Access database, in a window with its
' own drag bar, close and minimize buttons. On load it checks for the database and reads the meter
' table into parallel per-meter lists. It also loads UI text from a language file and opens the
' KNX gateway. Gateway events are matched to a meter's energy, power or fault address, converted
' and stored. The labels are refreshed only when that meter is the one selected in the combo box.
' The meter rows, value slots, history lists and combo box entries share one index, so they are
' always filled together.
Imports TB_sql 'referens till klassen som hanterar egna toolbox
Imports System.IO
Imports System.threading
Imports KNX_gateway
Imports DPT_info
Imports System.Drawing

Public Class MiniMeter
    '------------------------------------------------------------------
    'behövs för att dra fönster
    Private moveStatus As Boolean
    ''' <summary>
    ''' Offset of the mouse inside TopPane at mouse-down; MoveForm subtracts it so the grabbed point
    ''' stays under the cursor.
    ''' </summary>
    Private moveX As Integer = 0
    Private moveY As Integer = 0

    'Delegates
    Public Delegate Sub setMeterTextCallback(ByVal obj As Object)

    'globala variabler
    Private produktFamilj As String = "MiniMeter"
    ''' <summary>
    ''' Passed with produktFamilj to knx.open when the gateway connection is opened.
    ''' </summary>
    Private produktVersion As String = "mime10"
    Private appPath As String
    ''' <summary>
    ''' Folder above the all-users application data directory, with trailing backslash; the database
    ''' file is looked for here.
    ''' </summary>
    Private dataPath As String
    ''' <summary>
    ''' Declared WithEvents so eventHandler receives the gateway's KNX_event telegrams.
    ''' </summary>
    Private WithEvents knx As KNX_gateway.KNX_connection
    Private conv As DPT_info.DPT_info.DPT_conversion

    'Flaggor
    Private KNXAktiv As Boolean = False

    'Listor som används 
    Private mMeters As ArrayList
    ''' <summary>
    ''' Per meter, an array of five slots: energy text, energy time, power text, power time and
    ''' fault flag.
    ''' </summary>
    Private vValues As ArrayList
    ''' <summary>
    ''' Per meter, a list of recent power readings in kW, used for the min, mean and max labels.
    ''' </summary>
    Private vHistory As ArrayList

    'Index
    Private currentMeter As Integer = 0

    'Språk
    Private langMain() As String = {"", "", "", "", "", "", "", "", "", "", "", "", "", "", "", _
                                    "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", _
                                    "", ""}
    ''' <summary>
    ''' Filled by getLangSettings from "SettingN=" lines and handed to the settings form.
    ''' </summary>
    Private langSetting() As String = {"", "", "", ""}

    ''' <summary>
    ''' Child forms are kept in fields so their FormClosed handlers can be removed when they close.
    ''' </summary>
    Private mcS As MLSetting
    Private mcO As MLOm

    ''' <summary>
    ''' Opened in Initiera and closed in CloseClick.
    ''' </summary>
    Private sql As TB_sql.TB_sql

    '-----------------------------------------------
    '           PRIVATA FUNKTIONER
    '-----------------------------------------------
    Private Sub Initiera(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Keeps the folder part with its trailing backslash, e.g. "C:\Prog\MiniMeter.exe" becomes
        ' "C:\Prog\".
        appPath = System.Windows.Forms.Application.ExecutablePath
        appPath = appPath.Substring(0, appPath.LastIndexOf("\") + 1)
        dataPath = My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData
        ' Drops the last path segment, e.g. "C:\Data\A\B" becomes "C:\Data\A\".
        dataPath = dataPath.Substring(0, dataPath.LastIndexOf("\") + 1)

        ' Without the database, the configuration tool is started, this form closes and the rest of
        ' the start is skipped.
        checkData()
        If Not File.Exists(dataPath & "MiniMeter_Data.mdb") Then Exit Sub

        'Skapa klasser
        Me.mMeters = New ArrayList
        Me.vValues = New ArrayList
        Me.vHistory = New ArrayList

        ' readObjects rethrows any query failure, so a bad table ends up here and closes the form.
        Try
            sql = New TB_sql.TB_sql
            sql.open(dataPath, "MiniMeter_Data.mdb", "")
            readObjects()
        Catch ex As Exception
            MsgBox("Error opening database. Application will close!" & vbCrLf & "Inner exception: " & ex.Message)
            Me.Close()
            Exit Sub
        End Try

        ' The language file must be read before the first addLog, since every log text is built
        ' from langMain.
        getLangSettings()
        T_log.ReadOnly = True
        addLog(langMain(1) & " " & Now, True)
        ' updateView runs after readObjects because it shows the meter count.
        updateView()

        ' The converter exists before the gateway opens, since the event handler and readMeter
        ' both use it.
        conv = New DPT_info.DPT_info.DPT_conversion()

        Me.knx = New KNX_gateway.KNX_connection
        Dim status As String = ""

        Try
            status = Me.knx.open("softDesk", produktFamilj, produktVersion, False)
            ' Only set if open did not throw; CloseClick uses it to decide whether to close the
            ' gateway.
            KNXAktiv = True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Error opening")
        End Try

        If KNXAktiv Then
            addLog(langMain(8) & " " & langMain(9) & "...", True)

            addLog(langMain(10) & " " & langMain(5) & "!", True)

            If Me.knx.getDemo = True Then
                addLog(langMain(11) & " " & langMain(12) & " KNX (demo)", True)
                addLog(langMain(16) & " " & langMain(17) & " 15/7/1 " & langMain(0) & " 5 min", False)
            Else
                addLog(langMain(11) & " " & langMain(12) & " KNX", True)
                addLog(status, False)
            End If

            ' Setting the index raises SelectedIndexChanged, which reads meter 0 from the bus at
            ' once instead of waiting for events. With no meters there is nothing to select.
            If C_meter.Items.Count > 0 Then C_meter.SelectedIndex = 0
            currentMeter = 0
        Else
            addLog("X: " & langMain(6) & " " & langMain(7) & " " & langMain(13) & "!", True)
        End If
    End Sub

    Private Sub checkData()
        Try
            Dim fil As FileInfo = New FileInfo(dataPath & "MiniMeter_Data.mdb")
            If Not fil.Exists Then
                System.Diagnostics.Process.Start("MiniMeter Configuration.exe")
                Me.Close()
            End If
        Catch ex As Exception
            MsgBox("Error at startup" & vbCrLf & "Application will exit" & vbCrLf & "Message: " & ex.Message)
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Each meter is checked in turn. Within one meter the energy, power and fault addresses are
    ''' tried in that order and only the first match is used. Several meters sharing an address are
    ''' all updated. Conversion errors are swallowed, so the old value stays and the label is still
    ''' refreshed. May run off the UI thread, hence setMeterText.
    ''' </summary>
    Private Sub eventHandler(ByVal adress As String, ByVal data As Object) Handles knx.KNX_event
        Dim tal As String = ""

        'Loopa på alla energimätare och leta efter adress
        For index As Integer = 0 To mMeters.Count - 1
            If mMeters.Item(index)(1) = adress Then
                Try
                    ' Columns 4 and 5 hold the DPT codes for energy and power. The converted value
                    ' is rounded to an integer and divided by 1000, e.g. 123456 becomes "123.456
                    ' kWh".
                    tal = CInt(conv.fromDPT(mMeters.Item(index)(4), data, False)) / 1000
                    'Spara rådata
                    vValues.Item(index)(0) = tal & " kWh"
                    vValues.Item(index)(1) = Now & ", " & Now.Hour & "." & Now.Minute
                Catch ex As Exception
                End Try

                If currentMeter = index Then setMeterText(L_energy)

            ElseIf mMeters.Item(index)(2) = adress Then
                Try
                    tal = CInt(conv.fromDPT(mMeters.Item(index)(5), data, False)) / 1000

                    vValues.Item(index)(2) = tal & " kW"
                    vValues.Item(index)(3) = Now & ", " & Now.Hour & "." & Now.Minute

                    'Spara till historik
                    vHistory(index).Add(tal)

                    ' Keeps the newest 100 power readings by dropping the oldest.
                    If vHistory(index).Count > 100 Then vHistory(index).RemoveAt(0)

                Catch ex As Exception
                End Try

                'Skriv ut till användaren
                If currentMeter = index Then setMeterText(L_power)

            ElseIf mMeters.Item(index)(3) = adress Then
                Try
                    tal = conv.fromDPT("1.001", data, False)
                    ' A fault telegram reading "1" sets the fault flag; any other value clears it.
                    If tal = "1" Then
                        vValues.Item(index)(4) = True
                    Else
                        vValues.Item(index)(4) = False
                    End If
                Catch ex As Exception
                End Try

                If currentMeter = index Then setMeterText(L_status)

            End If
        Next
    End Sub

    ''' <summary>
    ''' When called from a non-UI thread, it re-enters itself through Me.Invoke on the UI thread.
    ''' Then it uses the label's name to pick which part of the display updateMeter redraws.
    ''' </summary>
    Private Sub setMeterText(ByVal obj As Object)
        If obj.InvokeRequired Then
            Dim d As New setMeterTextCallback(AddressOf setMeterText)
            Me.Invoke(d, New Object() {obj})
        Else
            Try
                Select Case obj.Name
                    Case "L_status"
                        updateMeter(True, False, False)
                    Case "L_energy"
                        updateMeter(False, True, False)
                    Case "L_power"
                        updateMeter(False, False, True)
                End Select
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Always reads the slots of currentMeter, so it must only be called for the selected meter.
    ''' </summary>
    Private Sub updateMeter(ByVal status As Boolean, ByVal energy As Boolean, ByVal power As Boolean)
        'Status
        If status = True Then
            ' A set fault flag shows the Fel image with langMain(20); otherwise the Drift image
            ' with langMain(19).
            If vValues.Item(currentMeter)(4) = True Then
                L_status.Image = My.Resources.Fel
                L_statusText.Text = langMain(20)
            Else
                L_status.Image = My.Resources.Drift
                L_statusText.Text = langMain(19)
            End If
        End If

        'ENEGERI
        If energy = True Then
            L_energy.Text = vValues.Item(currentMeter)(0)
            ' The time tag stays blank until a reading has arrived for this meter.
            If vValues.Item(currentMeter)(1) <> "" Then
                L_energyTag.Text = langMain(31) & " " & vValues.Item(currentMeter)(1)
            Else
                L_energyTag.Text = ""
            End If
        End If

        'EFFEKT
        If power = True Then
            L_power.Text = vValues.Item(currentMeter)(2)
            If vValues.Item(currentMeter)(3) <> "" Then
                L_powerTag.Text = langMain(31) & " " & vValues.Item(currentMeter)(3)
            Else
                L_powerTag.Text = ""
            End If
            ' The history statistics are recomputed with every power refresh.
            updateHistory(vHistory(currentMeter))
        End If
    End Sub

    ''' <summary>
    ''' Min and max come from a sorted copy converted to Double; the mean comes from a running sum.
    ''' E.g. 2.5, 1 and 4 give min 1, max 4 and mean 2.5. An empty list clears all three labels.
    ''' </summary>
    Private Sub updateHistory(ByVal data As ArrayList)
        Dim sum As Double = 0
        Dim res As String = ""

        If data.Count > 0 Then
            Dim sorted As New ArrayList
            For Each item As Object In data
                sorted.Add(CDbl(item))
            Next
            sorted.Sort()
            L_min.Text = sorted(0) & " kW"
            L_max.Text = sorted(sorted.Count - 1) & " kW"

            For index As Integer = 0 To data.Count - 1
                sum = sum + CDbl(data(index))
            Next
            res = (sum / data.Count)
            ' The mean is cut to six characters, not rounded, e.g. 1.23456789 becomes "1.2345".
            If res.Length > 6 Then
                res = res.Substring(0, 6)
            End If
            L_mid.Text = res & " kW"
        Else
            L_min.Text = ""
            L_mid.Text = ""
            L_max.Text = ""
        End If
    End Sub

    Private Sub logData(ByVal datum As String, ByVal tid As String, ByVal strObj As String, ByVal data As String)
        Try
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The SELECT column order fixes the indices used elsewhere: 0 name, 1 energy address, 2 power
    ''' address, 3 fault address, 4 energy DPT, 5 power DPT. Each row adds one entry to all four
    ''' collections, so the combo box index equals the meter index.
    ''' </summary>
    Private Sub readObjects()
        Try
            Dim meters As ArrayList = sql.getTable("SELECT meterName, activeEnergyAddress, activePowerAddress, faultAddress, activeEnergyDPT, activePowerDPT FROM meterObject")
            Dim row() As String
            Dim value() As String
            For Each row In meters
                C_meter.Items.Add(row(0))
                Me.mMeters.Add(row)
                value = {"", "", "", "", False}
                vValues.Add(value)
                Me.vHistory.Add(New ArrayList)
            Next
        Catch ex As Exception
            ' Only the message is kept; Initiera catches this and closes the form.
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reads fault, energy and power for the selected meter straight from the bus. Any exception
    ''' stops the remaining reads and is ignored, leaving later slots unchanged.
    ''' </summary>
    Private Sub readMeter()
        Try
            Dim state As String = conv.fromDPT("1.001", knx.read(mMeters.Item(currentMeter)(3)), False)

            If state = "1" Then
                vValues.Item(currentMeter)(4) = True
            Else
                vValues.Item(currentMeter)(4) = False
            End If

            Dim res As String
            res = CInt(conv.fromDPT(mMeters.Item(currentMeter)(4), knx.read(mMeters.Item(currentMeter)(1)), False)) / 1000
            'Spara rådata
            vValues.Item(currentMeter)(0) = res & " kWh"
            vValues.Item(currentMeter)(1) = Now & ", " & Now.Hour & "." & Now.Minute

            res = CInt(conv.fromDPT(mMeters.Item(currentMeter)(5), knx.read(mMeters.Item(currentMeter)(2)), False)) / 1000
            vValues.Item(currentMeter)(2) = res & " kW"
            vValues.Item(currentMeter)(3) = Now & ", " & Now.Hour & "." & Now.Minute

            'Spara till historik
            vHistory.Item(currentMeter).Add(res)

            updateHistory(vHistory.Item(currentMeter))


        Catch ex As Exception

        End Try
    End Sub

    Private Sub C_meter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles C_meter.SelectedIndexChanged
        ' currentMeter must be set before readMeter and updateMeter, since both index by it.
        currentMeter = C_meter.SelectedIndex
        readMeter()
        updateMeter(True, True, True)
    End Sub

    Private Sub getLangSettings()
        Try
            ' Path is relative to the current working directory, not appPath.
            Dim sr As New StreamReader("Lang_" & My.Settings.Lang & ".tbx")

            Dim temp As String = ""

            Do
                temp = sr.ReadLine

                If Not temp Is Nothing Then
                    Dim tempArr() As String = temp.Split("=")

                    ' For these languages the ASCII pairs aa, ae and oe become å, ä and ö, e.g.
                    ' "Staeng" becomes "Stäng". The inner Try covers lines without "=".
                    If My.Settings.Lang = "Svenska" Or My.Settings.Lang = "Deutch" Then
                        Try
                            tempArr(1) = tempArr(1).Replace("aa", "å")
                            tempArr(1) = tempArr(1).Replace("ae", "ä")
                            tempArr(1) = tempArr(1).Replace("oe", "ö")
                        Catch ex As Exception

                        End Try
                    End If

                    If tempArr(0).StartsWith("Main") Then
                        ' "Main19=Text" stores Text in langMain(19). langMain holds indices 0 to
                        ' 31 and langSetting 0 to 3.
                        langMain(tempArr(0).Substring(4)) = tempArr(1)
                    ElseIf tempArr(0).StartsWith("Setting") Then
                        langSetting(tempArr(0).Substring(7)) = tempArr(1)
                    End If
                End If
            Loop While Not temp Is Nothing

            sr.Close()

        Catch ex As Exception
            ' Any exception in the read, not only a missing file, gives this message and closes
            ' the form.
            MsgBox("FileNotFound: Lang_" & My.Settings.Lang & ".tbx!" & vbCrLf & "Program will close!")
            Me.Close()
        End Try
    End Sub

    Private Sub updateView()
        addLog(langMain(2) & " " & langMain(3) & "...", False)
        Try
            Me.T_titel.Text = My.Settings.Titel

            Me.T_progName.Text = "MiniMeter" & " " & langMain(0) & " KNX"

            Me.L_antal.Text = mMeters.Count & " " & langMain(18)

            Me.L_statusText.Text = langMain(19)
            Me.L_energyText.Text = langMain(21)
            Me.L_powerText.Text = langMain(22)
            Me.L_historyText.Text = langMain(23)
            Me.L_minText.Text = langMain(28)
            Me.L_midText.Text = langMain(29)
            Me.L_maxText.Text = langMain(30)

            addLog(langMain(4) & " " & langMain(5) & "!", False)
        Catch ex As Exception
            addLog("X: " & langMain(6) & " " & langMain(7) & " " & langMain(4) & "!", False)
        End Try
    End Sub

    ''' <summary>
    ''' Every text goes to the log; stat True also shows it in the status bar.
    ''' </summary>
    Private Sub addLog(ByVal text As String, ByVal stat As Boolean)
        If stat = True Then
            Me.T_status.Text = text
        End If

        Me.T_log.AppendText(text & vbCrLf)
    End Sub

    ''' <summary>
    ''' Runs when the settings form closes. The language may have changed, so texts and labels are
    ''' reloaded before the main form is enabled again.
    ''' </summary>
    Private Sub settingChange(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        RemoveHandler mcS.FormClosed, AddressOf settingChange
        getLangSettings()
        updateView()
        Me.Enabled = True
    End Sub

    Private Sub omClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        RemoveHandler mcO.FormClosed, AddressOf omClosed
        Me.Enabled = True
    End Sub

    '-----------------------------------------------
    '           KONTROLLUPPTAGNINGAR
    '-----------------------------------------------
    Private Sub SettingClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles B_setting.Click
        mcS = New MLSetting

        AddHandler mcS.FormClosed, AddressOf settingChange

        ' The main form stays disabled until the child's FormClosed handler enables it again.
        Me.Enabled = False
        mcS.start(langSetting)
    End Sub

    Private Sub OmClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles B_om.Click
        mcO = New MLOm

        AddHandler mcO.FormClosed, AddressOf omClosed

        Me.Enabled = False
        mcO.Show()


    End Sub

    ''' <summary>
    ''' Clicking the status bar shows or hides the log box.
    ''' </summary>
    Private Sub StatusClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles T_status.Click
        If Not Me.T_log.Visible Then
            Me.T_log.Visible = True
        Else
            Me.T_log.Visible = False
        End If

    End Sub

    Private Sub MoveForm(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TopPane.MouseMove
        If moveStatus Then
            ' E.g. grabbed at (10,5) with the mouse now at (30,8), the form shifts by (20,3).
            Me.SetDesktopLocation(Me.Location.X + eventArgs.X - moveX, Me.Location.Y + eventArgs.Y - moveY)
        End If
    End Sub

    Private Sub TopPaneDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TopPane.MouseDown
        moveStatus = True
        moveX = eventArgs.X
        moveY = eventArgs.Y
    End Sub

    Private Sub TopPaneUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TopPane.MouseUp
        moveStatus = False
    End Sub

    'Stäng
    Private Sub CloseOver(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles B_close.MouseEnter
        Me.B_close.Image = My.Resources.Close_over
    End Sub

    Private Sub CloseOut(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles B_close.MouseLeave
        Me.B_close.Image = My.Resources.Close_std
    End Sub

    Private Sub CloseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles B_close.MouseDown
        Me.B_close.Image = My.Resources.Close_down
    End Sub

    ''' <summary>
    ''' Closes the gateway only if it opened, then the database, then the form.
    ''' </summary>
    Private Sub CloseClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles B_close.Click
        addLog(langMain(14) & "...", True)
        Me.B_close.Image = My.Resources.Close_over

        If KNXAktiv Then knx.close()

        sql.closeSql()

        Me.Close()
    End Sub

    'Minimera
    Private Sub MiniOver(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles B_mini.MouseEnter
        Me.B_mini.Image = My.Resources.Minimize_over
    End Sub

    Private Sub MiniOut(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles B_mini.MouseLeave
        Me.B_mini.Image = My.Resources.Minimize_std
    End Sub

    Private Sub MiniDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles B_mini.MouseDown
        Me.B_mini.Image = My.Resources.Minimize_down
    End Sub

    ''' <summary>
    ''' The hover image is restored because the pointer is still over the button.
    ''' </summary>
    Private Sub MiniClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles B_mini.Click
        Me.B_mini.Image = My.Resources.Minimize_over
        Me.WindowState = FormWindowState.Minimized

    End Sub

End Class
