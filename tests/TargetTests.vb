Imports System.IO

''' <summary>Running a query on the local machine, a remote machine, a list of machines and the domain.</summary>
Public Class TargetTests
    Inherits FormTest

    <Fact>
    Public Sub RunsOnTheLocalMachine()
        ' The local query is shown as a Property/Value list with one "Name=Value" row per
        ' property, and multi-valued properties such as MUILanguages are joined with ", ".
        Run("SELECT * From Win32_OperatingSystem")
        Assert.Equal({"Property", "Value"}, Form.lv_QueryResults.Columns.Cast(Of ColumnHeader)().Select(Function(c) c.Text))
        Assert.Equal({"Caption=Microsoft Windows 10 Pro", "Version=10.0.19045", "MUILanguages=en-US, de-DE", "NumberOfProcesses=112"}, Rows())
    End Sub

    <Fact>
    Public Sub RunsOnARemoteMachineTypedInTheBox()
        ' Checking the remote option must enable the computer box, and checking the local option
        ' again at the end must disable it.
        Form.rb_RemoteMachine.Checked = True
        Assert.True(Form.txt_Computer.Enabled)
        Form.txt_Computer.Text = "HB01"
        Run("SELECT Name, ProcessId From Win32_Service WHERE ProcessId > 0")
        Assert.Equal({"Name=Spooler", "ProcessId=2284"}, Rows())

        Form.txt_Computer.Text = "HB09"
        ' The answer for the "Error" dialog is set before Run, and the message the dialog carried
        ' is then read back from Said.
        Answer("Error", "OK")
        Run("SELECT * From Win32_Service")
        Assert.Equal({"Unable to connect to HB09"}, Said)

        Form.rb_LocalMachine.Checked = True
        Assert.False(Form.txt_Computer.Enabled)
    End Sub

    <Fact>
    Public Sub AQueryWithNoValueShowsItsError()
        Answer("Error", "OK")
        Run("SELECT * From Win32_Service WHERE Name = ")
        Assert.Equal({"Invalid query"}, Said)
        ' Even when the query text is rejected, the cursor has to return to the default, not stay
        ' busy.
        Assert.Equal(Cursors.Default, Form.Cursor)
    End Sub

    <Theory>
    <InlineData("Carriage Return", vbCrLf)>
    <InlineData("Comma", ",")>
    <InlineData("Tab", vbTab)>
    Public Sub RunsOnAListOfMachinesFromAFile(ByVal delimiterName As String, ByVal delimiter As String)
        Pick(Form.Delimiters, delimiterName)
        ' The list ends with a delimiter, so "HB01", "HB02" and an empty entry make three items,
        ' hence the "of 3" counts. The final empty status clears the progress line, and only HB01
        ' matches SpoolerRunning.
        RunOnList("HB01" & delimiter & "HB02" & delimiter, SpoolerRunning)
        Assert.Equal({"Machines scanned: 1 of 3", "Machines scanned: 2 of 3", "Machines scanned: 3 of 3", ""}, Shown)
        Assert.Equal({"The query has completed.  Do you wish to view the results?"}, Said)
        Assert.Equal("Machines matching query", Form.lv_QueryResults.Columns(0).Text)
        Assert.Equal({"HB01"}, Rows())
    End Sub

    <Fact>
    Public Sub AListRunGoesOnPastAMachineThatCannotBeFound()
        Pick(Form.Delimiters, "Comma")
        ' HB03 cannot be reached, yet HB01 after it is still queried and listed.
        RunOnList("HB03,HB01", SpoolerRunning)
        Assert.Equal({"HB01"}, Rows())
    End Sub

    <Fact>
    Public Sub AListRunThatFailsShowsItsErrorInsteadOfResults()
        Form.rb_MachineList.Checked = True
        Answer("Error", "OK")
        ' No list file was chosen, so the run fails with the framework's null-path argument
        ' message, and no result rows are left behind.
        Run(SpoolerRunning)
        WaitFor(Function() Form.lbl_QueryStatus.Text = "Ready")
        Assert.Equal({"Value cannot be null." & vbLf & "Parameter name: path"}, Said)
        Assert.Empty(Rows())
    End Sub

    <Fact>
    Public Sub RunsOnAllMachinesOfTheDomainOnceConfirmed()
        Form.rb_DomainMachines.Checked = True
        ' Refusing the warning must leave the status at "Ready" without showing any progress.
        Answer("Long-running query warning!", "No")
        Run(SpoolerRunning)
        Assert.Equal("Ready", Form.lbl_QueryStatus.Text)
        Assert.Empty(Shown)

        Answer("Long-running query warning!", "Yes")
        Answer("Query completed", "Yes")
        Run(SpoolerRunning)
        WaitFor(Function() Form.lbl_QueryStatus.Text = "Query complete!")
        ' The progress counts here report four machines checked, and HB01 is the only match.
        Assert.Equal({"Machines checked: 1 of 4", "Machines checked: 2 of 4", "Machines checked: 3 of 4", ""}, Shown)
        Assert.Equal({"HB01"}, Rows())
    End Sub

    ' Starts a run over 5000 machines and waits for its first progress.
    Private Sub StartLongRun(ByVal target As RadioButton)
        Pick(Form.Delimiters, "Comma")
        ' The machine list holds 5000 comma-separated HB01 entries, so a run cannot finish before
        ' the test cancels it.
        Browse(String.Concat(Enumerable.Range(1, 5000).Select(Function(i) "HB01,")))
        ' The domain: 5000 computers named HB01.
        Dim Domain As String = Path.GetTempFileName()
        File.WriteAllText(Domain, "dn:" & vbLf & "defaultNamingContext: DC=big" & vbLf & String.Concat(Enumerable.Range(1, 5000).Select(Function(i) vbLf & "dn: CN=C" & i & ",DC=big" & vbLf & "objectCategory: computer" & vbLf & "name: HB01" & vbLf)))
        ' The path of the temp file is put in DIRECTORY_LDIF before the target is checked and the
        ' run starts.
        Environment.SetEnvironmentVariable("DIRECTORY_LDIF", Domain)
        target.Checked = True
        ' The domain option is the one that asks for the long-running confirmation, so only that
        ' target gets a Yes here.
        If target Is Form.rb_DomainMachines Then Answer("Long-running query warning!", "Yes")
        Run(SpoolerRunning)
        ' Waiting for the first progress line makes sure a cancel or close arrives while the run
        ' is in progress.
        WaitFor(Function() Shown.Count > 0)
    End Sub

    ' The last count shown before the completion question, once that is answered no.
    Private Function LastCount() As Integer
        Answer("Query completed", "No")
        WaitFor(Function() Said.Any(Function(s) s.StartsWith("The query has completed")))
        ' The count is the third space-separated word of the last non-empty progress line. For
        ' example, "Machines scanned: 37 of 5000" gives 37.
        Return CInt(Shown.Last(Function(s) s <> "").Split(" "c)(2))
    End Function

    <Theory>
    <InlineData("rb_MachineList")>
    <InlineData("rb_DomainMachines")>
    Public Sub CancelStopsARun(ByVal target As String)
        StartLongRun(CType(Form.GroupBox1.Controls(target), RadioButton))
        Answer("Cancel", "Yes")
        Form.btn_CancelQuery.PerformClick()
        ' A count between 1 and 4999 shows the run started and then stopped before its last
        ' machine.
        Assert.InRange(LastCount(), 1, 4999)
    End Sub

    ' Cancel turns Browse off; the next run turns it on again, from the form's own thread.
    <Theory>
    <InlineData("rb_MachineList")>
    <InlineData("rb_DomainMachines")>
    Public Sub ARunTurnsBrowseBackOnFromTheFormsThread(ByVal target As String)
        Browse("HB01")
        Answer("Cancel", "Yes")
        ' Cancel is clicked with no run in progress, and the next assertion shows that this still
        ' disables Browse.
        Form.btn_CancelQuery.PerformClick()
        Assert.False(Form.btn_Browse.Enabled)
        Dim FromWorker As Boolean = False
        ' The flag is set once any Enabled change arrives off the form's thread, and OrElse keeps
        ' it set after that.
        AddHandler Form.btn_Browse.EnabledChanged, Sub() FromWorker = FromWorker OrElse Form.btn_Browse.InvokeRequired
        CType(Form.GroupBox1.Controls(target), RadioButton).Checked = True
        If target = "rb_DomainMachines" Then Answer("Long-running query warning!", "Yes")
        Answer("Query completed", "Yes")
        Run(SpoolerRunning)
        WaitFor(Function() Form.lbl_QueryStatus.Text = "Query complete!")
        Assert.True(Form.btn_Browse.Enabled)
        Assert.False(FromWorker)
    End Sub

    <Fact>
    Public Sub ClosingTheWindowStopsAListRun()
        StartLongRun(Form.rb_MachineList)
        Form.Close()
        ' As with cancel, a count short of 5000 shows that closing the form ended the run early.
        Assert.InRange(LastCount(), 1, 4999)
    End Sub
End Class
