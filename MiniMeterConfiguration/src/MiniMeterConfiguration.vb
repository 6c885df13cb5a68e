Imports TB_sql

Public Class MiniMeterConfiguration

    Private appPath As String                               ' Path to this application
    Private dataPath As String                              ' Path to dataPath folder in Application Data
    ''' <summary>
    ''' Entry i always belongs to Tree_zon.Nodes(i). Every add, remove and update changes both in
    ''' the same order.
    ''' </summary>
    Private meters As ArrayList                             ' Array to store all meter definitions
    Private maxObjects As Integer = 10                      ' Max number of meters that can be defined
    Private view_ID As Integer                              ' Id for current meter to view

    Private sql As TB_sql.TB_sql                            ' SQL object for data storage
    Private sqlOpen As Boolean = False                      ' Flagg for SQL open or not
    ''' <summary>
    ''' Entry order must match the indexes in setDPT.
    ''' </summary>
    Private dptArr() As String = {"7.001, EIS10", "12.001, EIS11", "14.001, EIS9"}          ' Different available data types


    Private Sub MiniMeterConfiguration_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        appPath = Application.StartupPath                                                   ' Set app path
        dataPath = My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData        ' Get path to ApplicationData
        dataPath = dataPath.Substring(0, dataPath.LastIndexOf("\") + 1).Replace(" Configuration", "")   ' Remove appName from path

        ' Needs dataPath set above, and must run before openSQL so the database file exists when
        ' it is opened.
        checkData()                                                                         ' Call function to check if Data is installed
        If Not System.IO.File.Exists(dataPath & "MiniMeter_Data.mdb") Then Exit Sub          ' Copy failed - checkData has closed

        L_info.Text = "Version " & My.Application.Info.Version.Major & "." & _
                        My.Application.Info.Version.Minor & "." & _
                        My.Application.Info.Version.Build & "." & _
                        My.Application.Info.Version.Revision                               ' Setting version info

        ' This raises C_lang_SelectedIndexChanged, but that handler skips setLang because the
        ' value equals CurrentLang. It is not in the Try, so setLang is not run twice.
        C_lang.SelectedItem = My.Settings.CurrentLang                                       ' Get current lang from settings

        Try
            meters = New ArrayList                                                          ' Create new arraylist for meter objects

            ' English needs no call because the designer texts are already English. Each language
            ' string must hold at least 13 ";"-separated entries, or setLang throws here and the
            ' form closes.
            If (My.Settings.CurrentLang <> "English") Then setLang(My.Settings.CurrentLang) ' Setting language

            openSQL()                                                                       ' Open SQL

            readMeters()                                                                    ' Read meters from database

            P_2.Items.AddRange(dptArr)                                                      ' Populate dpt combobox
            P_4.Items.AddRange(dptArr)                                                      ' Populate dpt combobox
            P_2.SelectedIndex = 0
            P_4.SelectedIndex = 0

        Catch ex As Exception
            MsgBox("Error at startup" & vbNewLine & "Application will exit" & vbNewLine & "Message: " & ex.Message)
            Me.Close()                                                                                  ' Close program
        End Try

    End Sub

    ' Check if MiniMeter_Data.mdb exists, else copy from application folder
    ' ---------------------------------------------------------------------
    Private Sub checkData()

        Try
            Dim dataFile As New System.IO.FileInfo(dataPath & "MiniMeter_Data.mdb")                             ' Set file
            If dataFile.Exists = False Then
                My.Computer.FileSystem.CopyFile(appPath & "\Data\MiniMeter_Data.mdb", dataPath & "MiniMeter_Data.mdb", False)      ' If not exists - create from application folder
            End If
        Catch ex As Exception
            MsgBox("Error at startup" & vbNewLine & "Application will exit" & vbNewLine & "Message: " & ex.Message)     ' Incase of error - display message
            Me.Close()                                                                                                  ' Close program
        End Try

    End Sub

    ' Open SQL connection
    ' -------------------
    Private Sub openSQL()

        Try
            sql = New TB_sql.TB_sql()                                                                   ' Start new sql object
            sql.open(dataPath, "MiniMeter_Data.mdb", "")
            sqlOpen = True                                                                              ' Set open flagg
        Catch ex As Exception
            ' Replaces the original error with a fixed message, which the Load handler shows.
            Throw New Exception("|x| Error opening SQL connection (e1003)")
        End Try

    End Sub

    ' Read meters from database
    ' -------------------------
    Private Sub readMeters()

        Dim rows As ArrayList

        Try
            ' The column order gives the array indexes 0 to 5 that setMeter and B_save_Click use, and
            ' 6, the rowid, by which B_delete_Click and B_save_Click find the meter's row.
            rows = sql.getTable("SELECT meterName, activeEnergyAddress, activeEnergyDPT, activePowerAddress, activePowerDPT, faultAddress, rowid FROM meterObject") ' Get meters from DB

            For i As Integer = 0 To rows.Count - 1                                                      ' Loop thru all rows and read data
                addMeter(rows(i))                                                                       ' Add meter object
            Next
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Sub

    ' Add new meter object
    ' --------------------
    Private Sub addMeter(ByVal config As String())

        Try
            meters.Add(config)                                                  ' Add meter to the array
            Tree_zon.Nodes.Add(config(0))                                       ' Add to nodes
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Sub

    ' Read other meter than the one at startup
    ' ----------------------------------------
    Private Sub Tree_zon_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles Tree_zon.AfterSelect

        Try
            ' Any exception is ignored, so the settings panel keeps its previous contents and
            ' state.
            view_ID = Tree_zon.SelectedNode.Index
            setMeter(meters(view_ID))
            GB_para.Enabled = True

        Catch ex As Exception
        End Try

    End Sub

    ' Add a new metter
    ' ----------------
    Private Sub B_new_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_new.Click

        Try
            ' The tree count limits both stored and new meters to maxObjects.
            If Tree_zon.Nodes.Count < maxObjects Then
                ' The number is the count plus one, or the next one above it that no meter has. With 3
                ' meters this gives "New zone 4", and the node text on the tree line is the same string.
                Dim number As Integer = Tree_zon.Nodes.Count + 1
                While Tree_zon.Nodes.Cast(Of TreeNode)().Any(Function(node) node.Text = "New zone " & number)
                    number = number + 1
                End While
                Dim newMeter() As String = {"New zone " & number, "", "", "", "", "", ""}             ' Set default info
                ' The DPT fields start empty, and setDPT then shows the first type.
                sql.addRow("INSERT INTO meterObject (meterName, activeEnergyAddress, activeEnergyDPT, activePowerAddress, activePowerDPT, faultAddress) VALUES ('" & newMeter(0) & "', '" & newMeter(1) & "', '" & newMeter(2) & "', '" & newMeter(3) & "', '" & newMeter(4) & "', '" & newMeter(5) & "')")
                newMeter(6) = sql.getTable("SELECT last_insert_rowid()")(0)(0)                  ' Rowid of the new row
                meters.Add(newMeter)
                Tree_zon.Nodes.Add(newMeter(0))
            Else
                MsgBox("Number of objects is restricted to " & maxObjects)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ' Delete meter
    ' ------------
    Private Sub B_delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_delete.Click

        Try
            Dim box As DialogResult                                                                                                                                           ' Set variable to store response
            box = MsgBox("Do you want to delete zone '" & Tree_zon.SelectedNode.Text & "'?" & vbNewLine & "This can not be undone.", MsgBoxStyle.YesNo, "Confirm delete")     ' Show confirm dialog

            If box = DialogResult.Yes Then
                ' view_ID is the selected node's index, set in Tree_zon_AfterSelect. Only the row with
                ' that meter's rowid is deleted, also where another meter has the same name.
                sql.deleteRow("DELETE FROM meterObject WHERE rowid = @p0", meters(view_ID)(6))            ' Delete from database
                ' Removed from the list before the tree, while SelectedNode still gives the index.
                meters.RemoveAt(Tree_zon.SelectedNode.Index)                                                                ' Delete from list
                Tree_zon.Nodes.Remove(Tree_zon.SelectedNode)                                                                ' Delete from tree
            End If
        Catch ex As Exception
            MsgBox("Error deleting" & vbNewLine & "Message: " & ex.Message)         ' Send error message
        End Try

    End Sub

    ' Save a meter
    ' ------------
    Private Sub B_save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_save.Click

        Try
            ' Keeps the text before the first comma, so "12.001, EIS11" is stored as "12.001", the
            ' form setDPT matches. Text typed with no comma makes IndexOf return -1, Substring
            ' throws, and nothing is saved.
            Dim saveConfig() As String = {P_0.Text, P_1.Text, P_2.Text.Substring(0, P_2.Text.IndexOf(",")), P_3.Text, P_4.Text.Substring(0, P_4.Text.IndexOf(",")), P_5.Text, meters(view_ID)(6)}    ' Set array with new values
            ' The WHERE clause uses the meter's rowid, so only its own row is changed, also where
            ' another meter has the same name.
            sql.updateRow("UPDATE meterObject SET meterName = '" & saveConfig(0).Replace("'", "''") & "', activeEnergyAddress = '" & saveConfig(1).Replace("'", "''") & "', activeEnergyDPT = '" & saveConfig(2).Replace("'", "''") & "', activePowerAddress = '" & saveConfig(3).Replace("'", "''") & "', activePowerDPT = '" & saveConfig(4).Replace("'", "''") & "', faultAddress = '" & saveConfig(5).Replace("'", "''") & "' WHERE rowid = @p0", saveConfig(6))
            meters(view_ID) = saveConfig                                                           ' Update array
            Tree_zon.Nodes(view_ID).Text = P_0.Text                                               ' Update list title
        Catch ex As Exception
            MsgBox("Error saving" & vbNewLine & "Message: " & ex.Message)    ' Send error message
        End Try

    End Sub

    ' Called when app is closing - close SQL
    ' --------------------------------------
    Private Sub closeApp(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        Try
            ' The flag is set only after open succeeded, so a failed start does not try to close a
            ' connection that never opened.
            If sqlOpen = True Then sql.closeSql()                                       ' If SQL is open then close
        Catch ex As Exception
            MsgBox("Error at closing SQL" & vbNewLine & "Message: " & ex.Message)       ' Send error message
        End Try

    End Sub

    ' Change lang / internationalisation
    ' ----------------------------------
    Private Sub C_lang_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles C_lang.SelectedIndexChanged

        Dim newLang As String = C_lang.SelectedItem
        ' Skips the settings save when the language has not changed, including when Load sets the
        ' initial value.
        If (newLang <> My.Settings.CurrentLang) Then setLang(newLang)                              ' If lang is not already selected - call for setLang function

    End Sub

    ' Fill info for meter to show current config
    ' ------------------------------------------
    Private Sub setMeter(ByVal config As String())

        P_0.Text = config(0)
        P_1.Text = config(1)
        setDPT(P_2, config(2))
        P_3.Text = config(3)
        setDPT(P_4, config(4))
        P_5.Text = config(5)

    End Sub

    ' Set dpt in combobox
    ' -------------------
    Private Sub setDPT(ByVal obj As Object, ByVal dpt As String)

        Select Case dpt
            Case "7.001"
                ' obj is Object, so this member is late-bound. The indexes follow the order of
                ' dptArr.
                obj.SelectedIndex = 0
            Case "12.001"
                obj.SelectedIndex = 1
            Case "14.001"
                obj.SelectedIndex = 2
            ' Empty or unknown values, such as those of a new meter, show the first type.
            Case Else
                obj.SelectedIndex = 0
        End Select

    End Sub

    ' Language / internationalisation function
    ' ----------------------------------------
    Private Sub setLang(ByVal lang As String)

        Dim langArr As String()

        Select Case lang
            Case "Svenska"
                langArr = My.Settings.LangArr_Svenska.Split(";")                            ' Get values from settings and split into Array
            ' "Deutch" must match the spelling of the C_lang item. Note that the setting names
            ' differ: LangArr_Deutsch but Desc_Deutch.
            Case "Deutch"
                langArr = My.Settings.LangArr_Deutsch.Split(";")                            ' Get values from settings and split into Array
            Case Else
                langArr = My.Settings.LangArr_English.Split(";")                            ' Get values from settings and split into Array
        End Select

        ' The entry positions 0 to 12 are fixed. Reordering a settings string moves its texts onto
        ' other controls.
        L_from.Text = langArr(0) & " MiniMeter"                                             ' Change "from" with text from Setting lang string
        GB_zon.Text = langArr(1)                                                            ' Change Groupbox zone with text from Setting lang string
        GB_para.Text = langArr(2)                                                           ' Change groupbox para with text from Setting lang string
        B_new.Text = langArr(3)                                                             ' Change button New meter with text from Setting lang string
        B_delete.Text = langArr(4)                                                          ' Change button Delete with text from Setting lang string
        B_save.Text = langArr(5)                                                            ' Change button Save with text from Setting lang string
        Label2.Text = langArr(6)                                                            ' Change Label 'Name' with text from Setting lang string
        Label3.Text = langArr(7)                                                            ' Change Label 'Energy' with text from Setting lang string
        Label4.Text = langArr(8)                                                            ' Change Label 'Energy DPT' with text from Setting lang string
        Label5.Text = langArr(9)                                                            ' Change Label 'Power' with text from Setting lang string
        Label6.Text = langArr(10)                                                           ' Change Label 'Power DPT' with text from Setting lang string
        Label7.Text = langArr(11) & " (1 bit)"                                              ' Change Label 'Fault' with text from Setting lang string
        Label8.Text = langArr(12) & ":"                                                     ' Change Label 'Addresses' with text from Setting lang string

        Select Case lang
            Case "Svenska"
                Label1.Text = My.Settings.Desc_Svenska                                      ' Change info text with text from Setting lang string
            Case "Deutch"
                Label1.Text = My.Settings.Desc_Deutch                                       ' Change info text with text from Setting lang string
            Case Else
                Label1.Text = My.Settings.Desc_English                                      ' Change info text with text from Setting lang string
        End Select

        My.Settings.CurrentLang = lang                                                      ' Setting new lang as current
        ' Saved so the next start opens in this language.
        My.Settings.Save()                                                                  ' and save it

    End Sub

End Class
