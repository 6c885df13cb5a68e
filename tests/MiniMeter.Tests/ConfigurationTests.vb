''' <summary>
''' MiniMeter Configuration's jobs, through its own form and controls, on a copy of the shipped
''' database in a temporary working directory.
''' </summary>
Public Class ConfigurationTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit makes a new instance for each test, so every test gets its own temporary directory
    ''' holding a copy of the shipped database and the Lang files. That directory is also made the
    ''' current one, which is where the form looks for them.
    ''' </summary>
    Private ReadOnly dir As String = newWorkDir(True)
    Private form As Global.MiniMeterConfiguration.MiniMeterConfiguration

    ''' <summary>
    ''' Show raises the form's Load, which is when it reads the database in the current directory,
    ''' so addMeter calls must come before start.
    ''' </summary>
    Private Sub start()
        form = New Global.MiniMeterConfiguration.MiniMeterConfiguration()
        form.Show()
    End Sub

    ''' <summary>
    ''' The form can be Nothing when a test never calls start. Closing it also closes its database
    ''' connection, as ClosingTheWindowClosesTheDatabase checks.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If form IsNot Nothing Then form.Close()
    End Sub

    Private ReadOnly Property tree As TreeView
        Get
            ' Looked up on each use, because start replaces form and a cached TreeView would
            ' belong to the closed window.
            Return find(Of TreeView)(form, "Tree_zon")
        End Get
    End Property

    <Fact>
    Public Sub FirstStartCopiesTheDatabaseThenListsTheStoredMeters()
        Dim here As String = AppDomain.CurrentDomain.BaseDirectory
        ' newWorkDir also makes this empty directory the current one, so the later start opens the
        ' database that the started program copied here, not the one in dir.
        Dim empty As String = newWorkDir(False)
        Dim started As DateTime = DateTime.Now
        Try
            ' The real program runs under mono with no database in its working directory. waitFor
            ' then gives it up to ten seconds to copy one there.
            Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(here, "MiniMeter Configuration.exe") & """") With {.WorkingDirectory = empty, .UseShellExecute = False}).Dispose()
            Assert.True(waitFor(Function() File.Exists(Path.Combine(empty, "MiniMeter_Data.mdb"))))
        Finally
            ' Runs even when the wait fails, so no started window is left behind for the other
            ' tests.
            killStarted("MiniMeter Configuration.exe", started)
        End Try

        addMeter(empty, "House", "1/1/1", "12.001", "1/1/2", "14.001", "1/1/3")
        start()
        ' The copied database holds no meters, so the one meter added is the only node.
        Assert.Equal(1, tree.Nodes.Count)
        Assert.Equal("House", tree.Nodes(0).Text)
        Assert.Equal(3, find(Of ComboBox)(form, "P_2").Items.Count)
        ' No meter is selected yet, so P_4 shows 7.001, EIS10 and not House's 14.001.
        Assert.Equal("7.001, EIS10", find(Of ComboBox)(form, "P_4").Text)
        Assert.StartsWith("Version ", find(Of Label)(form, "L_info").Text)
    End Sub

    <Fact>
    Public Sub NewMeterAddsARowAndANodeUpToTen()
        addMeter(dir, "House", "1/1/1", "12.001", "1/1/2", "14.001", "1/1/3")
        start()
        find(Of Button)(form, "B_new").PerformClick()
        Assert.Equal("New zone 2", tree.Nodes(1).Text)
        ' A new row has only a name; "|||||" is five empty columns after it.
        Assert.Equal("New zone 2|||||", meterRows(dir)(1))

        ' Eight more clicks bring the table from 2 to 10 rows.
        For i As Integer = 3 To 10
            find(Of Button)(form, "B_new").PerformClick()
        Next
        Assert.Equal(10, meterRows(dir).Count)
        ' The eleventh click only shows a MsgBox. answerMsgBox presses its OK button and returns
        ' the text, and neither the table nor the tree grows.
        Dim message As String = answerMsgBox("OK", Sub() find(Of Button)(form, "B_new").PerformClick())
        Assert.Equal("Number of objects is restricted to 10", message)
        Assert.Equal(10, meterRows(dir).Count)
        Assert.Equal(10, tree.Nodes.Count)
    End Sub

    <Fact>
    Public Sub ANewMeterTakesANameNoOtherMeterHas()
        start()
        For i As Integer = 1 To 3
            find(Of Button)(form, "B_new").PerformClick()
        Next
        tree.SelectedNode = tree.Nodes(1)
        answerMsgBox("Yes", Sub() find(Of Button)(form, "B_delete").PerformClick())
        find(Of Button)(form, "B_new").PerformClick()
        ' Two meters are left, "New zone 1" and "New zone 3". The new one is "New zone 4", and the
        ' freed "New zone 2" is not reused.
        Assert.Equal({"New zone 1", "New zone 3", "New zone 4"}, tree.Nodes.Cast(Of TreeNode)().Select(Function(node) node.Text).ToArray())
        Assert.Equal({"New zone 1|||||", "New zone 3|||||", "New zone 4|||||"}, meterRows(dir).ToArray())
    End Sub

    <Fact>
    Public Sub SelectedMeterIsShownAndSaved()
        addMeter(dir, "House", "1/1/1", "12.001", "1/1/2", "14.001", "1/1/3")
        addMeter(dir, "Garage", "2/1/1", "7.001", "2/1/2", "14.001", "2/1/3")
        start()
        tree.SelectedNode = tree.Nodes(1)
        Assert.True(find(Of GroupBox)(form, "GB_para").Enabled)
        Assert.Equal("Garage", find(Of TextBox)(form, "P_0").Text)
        Assert.Equal("2/1/3", find(Of TextBox)(form, "P_5").Text)
        Assert.Equal("14.001, EIS9", find(Of ComboBox)(form, "P_4").Text)

        find(Of TextBox)(form, "P_0").Text = "Carport"
        find(Of TextBox)(form, "P_1").Text = "2/2/1"
        ' Index 1 of P_2 is saved as 12.001, replacing Garage's 7.001. P_3 to P_5 keep what the
        ' selection loaded.
        find(Of ComboBox)(form, "P_2").SelectedIndex = 1
        find(Of Button)(form, "B_save").PerformClick()
        Assert.Equal("Carport", tree.Nodes(1).Text)
        Assert.Equal({"House|1/1/1|12.001|1/1/2|14.001|1/1/3", "Carport|2/2/1|12.001|2/1/2|14.001|2/1/3"}, meterRows(dir).ToArray())
    End Sub

    <Fact>
    Public Sub DeleteAfterTheConfirmRemovesRowAndNode()
        addMeter(dir, "House", "1/1/1", "12.001", "1/1/2", "14.001", "1/1/3")
        addMeter(dir, "Garage", "2/1/1", "7.001", "2/1/2", "14.001", "2/1/3")
        start()
        ' With no node selected the delete only reports an error and leaves both rows.
        Dim message As String = answerMsgBox("OK", Sub() find(Of Button)(form, "B_delete").PerformClick())
        Assert.StartsWith("Error deleting", message)
        Assert.Equal(2, meterRows(dir).Count)

        tree.SelectedNode = tree.Nodes(0)
        message = answerMsgBox("No", Sub() find(Of Button)(form, "B_delete").PerformClick())
        Assert.StartsWith("Do you want to delete zone 'House'?", message)
        Assert.Equal(2, tree.Nodes.Count)

        answerMsgBox("Yes", Sub() find(Of Button)(form, "B_delete").PerformClick())
        Assert.Equal("Garage", tree.Nodes(0).Text)
        Assert.Equal(1, tree.Nodes.Count)
        Assert.Equal({"Garage|2/1/1|7.001|2/1/2|14.001|2/1/3"}, meterRows(dir).ToArray())
    End Sub

    <Fact>
    Public Sub MetersThatShareANameAreSavedAndDeletedOneByOne()
        ' Both meters are named House, so a save or delete of the second must not touch the first
        ' row.
        addMeter(dir, "House", "1/1/1", "12.001", "1/1/2", "14.001", "1/1/3")
        addMeter(dir, "House", "2/1/1", "7.001", "2/1/2", "14.001", "2/1/3")
        start()
        tree.SelectedNode = tree.Nodes(1)
        find(Of TextBox)(form, "P_1").Text = "2/2/1"
        find(Of Button)(form, "B_save").PerformClick()
        Assert.Equal({"House|1/1/1|12.001|1/1/2|14.001|1/1/3", "House|2/2/1|7.001|2/1/2|14.001|2/1/3"}, meterRows(dir).ToArray())

        answerMsgBox("Yes", Sub() find(Of Button)(form, "B_delete").PerformClick())
        Assert.Equal({"House|1/1/1|12.001|1/1/2|14.001|1/1/3"}, meterRows(dir).ToArray())
    End Sub

    <Fact>
    Public Sub LanguageChangesTheTextsAndIsKeptForTheNextStart()
        start()
        Try
            ' The new language takes effect as soon as it is selected, without a save.
            find(Of ComboBox)(form, "C_lang").SelectedItem = "Svenska"
            Assert.Equal("Ny mätare", find(Of Button)(form, "B_new").Text)
            Assert.Equal("Konfiguration för MiniMeter", find(Of Label)(form, "L_from").Text)
            form.Close()
            start()
            Assert.Equal("Ny mätare", find(Of Button)(form, "B_new").Text)
        Finally
            ' The choice is kept in the settings across starts. Setting English back keeps the
            ' other tests, which expect English texts, working.
            find(Of ComboBox)(form, "C_lang").SelectedItem = "English"
        End Try
        Assert.Equal("New meter", find(Of Button)(form, "B_new").Text)
    End Sub

    <Fact>
    Public Sub ClosingTheWindowClosesTheDatabase()
        start()
        ' The form's private sql field is read through reflection, so the test can use the same
        ' connection the form closes.
        Dim sql As TB_sql.TB_sql = CType(form.GetType().GetField("sql", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(form), TB_sql.TB_sql)
        sql.getTable("SELECT meterName FROM meterObject")
        form.Close()
        ' Once the window is closed, a query on that connection throws.
        Assert.ThrowsAny(Of Exception)(Sub() sql.getTable("SELECT meterName FROM meterObject"))
    End Sub

    <Fact>
    Public Sub OpeningAMissingDatabaseThrowsAndCreatesNothing()
        ' TB_sql.open refuses a missing file, so no empty database file is created in its place.
        Assert.ThrowsAny(Of Exception)(Sub() Call New TB_sql.TB_sql().open(dir & Path.DirectorySeparatorChar, "Missing.mdb", ""))
        Assert.False(File.Exists(Path.Combine(dir, "Missing.mdb")))
    End Sub

End Class
