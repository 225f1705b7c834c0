' Builds WMI query text from a chosen class, its properties and operator buttons, then runs it
' against the local machine, one named remote machine, every machine in a delimited list file, or
' the domain computers found through Active Directory. Single-machine runs execute on the UI
' thread and fill lv_QueryResults with property and value rows. List and domain runs execute on a
' BackgroundWorker that pings each machine, connects over WMI and adds to ComputerCollection each
' name for which the shared Query returns at least one object. Progress text comes back through
' Worker_ProgressChanged, and Worker_RunWorkerCompleted shows the collected names. Double-clicking
' a result row passes its text to an external program whose path is kept in application settings.
#Region "Imports"

Imports System.Text
Imports System.Management
Imports System.ComponentModel
Imports System.DirectoryServices

#End Region

Public Class Form2


#Region "Variables"
    ''' <summary>
    ''' Scope for work on the UI thread: EnumClasses searches it, and RunQuery replaces it with a
    ''' connection to each target.
    ''' </summary>
    Dim WMIScope As System.Management.ManagementScope
    ''' <summary>
    ''' One set of connection options, reused for every remote connection by RunQuery and both
    ''' workers; no username or password is set, so connections use the current process credentials.
    ''' </summary>
    Dim WMIConnectionOptions As System.Management.ConnectionOptions = New System.Management.ConnectionOptions
    ''' <summary>
    ''' Built from rtb_QueryText just before a list or domain worker starts, so later edits to the
    ''' text box do not change what a running worker sends.
    ''' </summary>
    Dim Query As SelectQuery
    ''' <summary>
    ''' Names of matching machines. It is cleared at the start of each worker run, filled on the
    ''' worker thread and read by Worker_RunWorkerCompleted after the run ends.
    ''' </summary>
    Dim ComputerCollection As Collection = New Microsoft.VisualBasic.Collection
    ''' <summary>
    ''' Path of the machine list, set by btn_Browse_Click and read whole by RunQueryOnList.
    ''' </summary>
    Dim InputFile As String
    ''' <summary>
    ''' Separator for the list file, set by btn_RunQuery_Click from the Delimiters text; it keeps
    ''' its earlier value when that text matches none of the three known names.
    ''' </summary>
    Dim Delimiter As String
    ''' <summary>
    ''' Created anew for each domain run in CheckQueryTarget and Nothing until then, which is why
    ''' the close and cancel paths guard their calls.
    ''' </summary>
    Dim domainWorker As BackgroundWorker
    ''' <summary>
    ''' Created anew for each list run in CheckQueryTarget; Nothing before the first list run.
    ''' </summary>
    Dim listWorker As BackgroundWorker

#End Region

#Region "Form Level Events"

    Private Sub Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            ' With no command-line arguments, indexing CommandLineArgs raises, and the empty Catch
            ' leaves the saved path as it was.
            My.Settings.ManagePCPath = My.Application.CommandLineArgs(0)
            My.Settings.Save()
        Catch ex As Exception

        End Try

        ' Local scope used by EnumClasses during load. RunQuery replaces it per target; the workers
        ' use their own.
        WMIScope = New ManagementScope("\\.\root\cimv2")

        ' Setting the index fires Delimiters_SelectedIndexChanged, which checks rb_MachineList. The
        ' next line must run after it so the form opens with the local machine selected.
        Delimiters.SelectedIndex = 0
        rb_LocalMachine.Checked = True
        ' Runs after WMIScope is set because EnumClasses searches that scope; it honours the
        ' current state of cb_Check_AllClasses.
        EnumClasses()

    End Sub

    ''' <summary>
    ''' Cancellation only raises a flag that a worker reads at the top of its next loop pass, so a
    ''' machine already being queried finishes first and the form does not wait for it.
    ''' </summary>
    Private Sub Form2_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Try
            domainWorker?.CancelAsync()
            listWorker?.CancelAsync()
            domainWorker?.Dispose()
            listWorker?.Dispose()

        Catch ex As Exception
        End Try

    End Sub

#End Region

#Region "Fill Query Editor"


    ' Enumerates and adds the dynamic WMI classes to the combo_Classes dropdown
    ' Also adds "static" classes if cb_Check_AllClasses is checked.

    Private Sub EnumClasses()

        Dim WMIQuery As ObjectQuery
        Dim WMISearcher As ManagementObjectSearcher

        ' meta_class returns class definitions rather than instances, so each result can be read
        ' as a ManagementClass.
        WMIQuery = New ObjectQuery("select * from meta_class")
        WMISearcher = New ManagementObjectSearcher(WMIScope, WMIQuery)

        combo_Classes.Items.Clear()

        For Each objManagementClass As ManagementClass In WMISearcher.Get
            Try
                ' Unchecked, only classes whose dynamic qualifier is true are listed; reading the
                ' qualifier on a class that lacks it raises, and the empty Catch skips that class.
                If cb_Check_AllClasses.Checked = False Then
                    If CBool(objManagementClass.Qualifiers("dynamic").Value) Then

                        combo_Classes.Items.Add(objManagementClass("__CLASS").ToString)
                    End If
                Else
                    combo_Classes.Items.Add(objManagementClass("__CLASS").ToString)
                End If

            Catch ex As Exception
            End Try
        Next
        
        ' Setting SelectedIndex in code does not raise SelectionChangeCommitted, so the property
        ' list and query text stay as they were until the user picks a class.
        combo_Classes.SelectedIndex = 0

    End Sub

    ' On Check Changed, this updates the combo_Classes dropdown with dynamic upon scope change.
    Private Sub cb_Check_AllClasses_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_Check_AllClasses.CheckedChanged

        EnumClasses()

    End Sub

    ' Lists the properties of the selected class in btndd_WMIProperties and starts a new query for it.
    Private Sub combo_Classes_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles combo_Classes.SelectionChangeCommitted

        Dim objManagementClass As ManagementClass

        Dim PropertyCollection As System.Management.PropertyDataCollection
        Dim objProperty As PropertyData
        Dim PropEnum As System.Management.PropertyDataCollection.PropertyDataEnumerator

        btndd_WMIProperties.DropDownItems.Clear()
        rtb_QueryText.Clear()
        ' The class is bound by name alone, so its properties come from the default local
        ' namespace and not from WMIScope.
        objManagementClass = New ManagementClass(combo_Classes.Text)

        PropertyCollection = objManagementClass.Properties

        PropEnum = PropertyCollection.GetEnumerator
        While PropEnum.MoveNext
            objProperty = PropEnum.Current
            btndd_WMIProperties.DropDownItems.Add(objProperty.Name)

        End While

        ' Starts a fresh query each time; choosing Win32_Process gives the text "SELECT * From
        ' Win32_Process".
        rtb_QueryText.AppendText("SELECT * From " & combo_Classes.Text)

        ' With no properties the button is disabled, so no WHERE clause can be added for that
        ' class.
        If btndd_WMIProperties.HasDropDownItems Then
            btndd_WMIProperties.Enabled = True
        Else
            btndd_WMIProperties.Enabled = False
        End If

    End Sub

    ' Append the property name to the end of RTB_QueryText if it's clicked when choosing a property to query by.
    Private Sub btndd_WMIProperties_DropDownItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles btndd_WMIProperties.DropDownItemClicked

        ' Appends at the end of the text. Clicking Name and then the equals button gives "...
        ' WHERE Name = ", and the user types the value.
        rtb_QueryText.AppendText(" WHERE " & e.ClickedItem.Text)

    End Sub

    Private Sub btn_RunQuery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_RunQuery.Click

        Dim StrDelimiterType As String

        StrDelimiterType = Delimiters.Text

        ' Only these three names set Delimiter, and list runs split the file on it.
        If StrDelimiterType = "Carriage Return" Then Delimiter = vbCrLf
        If StrDelimiterType = "Comma" Then Delimiter = ","
        If StrDelimiterType = "Tab" Then Delimiter = vbTab

        ' RunQuery reads the query from QueryHistory.Text and not from the editor, so the next
        ' line must point the history at this newest entry first.
        QueryHistory.Items.Add(rtb_QueryText.Text)
        QueryHistory.SelectedIndex = QueryHistory.Items.Count - 1
        QueryHistory.Refresh()
        CheckQueryTarget()

    End Sub

#End Region

#Region "Query Handler"

    ' Figures out the target machine of the query.
    Public Sub CheckQueryTarget()
        ' Clears any count left over from an earlier worker run.
        lbl_MachineCount.Text = ""
        If rb_LocalMachine.Checked Then
            ' The local machine goes through RunQuery like a remote target, with its own name in
            ' the namespace path.
            RunQuery(My.Computer.Name)
        ElseIf rb_RemoteMachine.Checked Then
            RunQuery(txt_Computer.Text)

        ElseIf rb_MachineList.Checked Then

            ' Parsed here on the UI thread; the worker only reads Query.
            Query = New SelectQuery(rtb_QueryText.Text)

            listWorker = New BackgroundWorker
            AddHandler listWorker.DoWork, AddressOf RunQueryOnList
            AddHandler listWorker.RunWorkerCompleted, AddressOf Worker_RunWorkerCompleted
            AddHandler listWorker.ProgressChanged, AddressOf Worker_ProgressChanged
            listWorker.WorkerSupportsCancellation = True
            ' Both flags are needed: RunQueryOnList reads CancellationPending and calls
            ' ReportProgress, and ReportProgress raises when progress reporting is off.
            listWorker.WorkerReportsProgress = True
            listWorker.RunWorkerAsync()
            lbl_QueryStatus.Text = "Query running...  "

        ElseIf rb_DomainMachines.Checked Then

            ' Answering No returns before Query or the worker is touched, so nothing starts.
            If MessageBox.Show("Are you sure you want to run this query against ALL machines in the current domain?", "Long-running query warning!", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.No Then Exit Sub

            Query = New SelectQuery(rtb_QueryText.Text)
            domainWorker = New BackgroundWorker
            AddHandler domainWorker.DoWork, AddressOf RunQueryOnAll
            AddHandler domainWorker.RunWorkerCompleted, AddressOf Worker_RunWorkerCompleted
            AddHandler domainWorker.ProgressChanged, AddressOf Worker_ProgressChanged
            domainWorker.WorkerSupportsCancellation = True
            domainWorker.WorkerReportsProgress = True
            domainWorker.RunWorkerAsync()
            lbl_QueryStatus.Text = "Query running....  "
        End If

    End Sub

    ' Runs the query.
    Public Sub RunQuery(ByVal strComputer As String)

        Dim objManagementObject As ManagementObject
        Dim objPropertyDataCollection As PropertyDataCollection
        Dim objPropertyData As PropertyData

        Dim WMIQuery As ObjectQuery
        Dim WMISearcher As ManagementObjectSearcher

        ' The wait cursor covers the whole call because connecting and querying run on the UI
        ' thread and block the form until they finish.
        Me.Cursor = Cursors.WaitCursor

        ' Each run replaces the earlier results and restores the two-column layout, including
        ' after a worker run left a single column.
        lv_QueryResults.Items.Clear()
        lv_QueryResults.Columns.Clear()
        lv_QueryResults.Columns.Add("Property")
        lv_QueryResults.Columns.Add("Value")

        ' For the target PC01 the path is \\PC01\root\cimv2.
        WMIScope = New ManagementScope("\\" & strComputer & "\root\cimv2", WMIConnectionOptions)

        Try
            ' A failed connection is swallowed here; IsConnected below chooses between running the
            ' query and the "Unable to connect" message.
            WMIScope.Connect()
        Catch ex As Exception
        End Try

        If WMIScope.IsConnected = True Then
            Debug.Print(strComputer)

            WMIQuery = New ObjectQuery(QueryHistory.Text)
            WMISearcher = New ManagementObjectSearcher(WMIScope, WMIQuery)
            ' With ReturnImmediately, Get returns before the results arrive and objects stream in
            ' as the loop advances, so query errors can surface inside the loop; that is why the
            ' Try wraps the loop and not just Get.
            WMISearcher.Options.ReturnImmediately = True

            ' A query the machine cannot read, such as a WHERE clause with no value, shows its error.
            Try
                For Each objManagementObject In WMISearcher.Get
                    ' Each returned object adds one row per property with no separator row, so the
                    ' rows of several instances follow one another in the list.
                    objPropertyDataCollection = objManagementObject.Properties

                    Dim PropEnum As System.Management.PropertyDataCollection.PropertyDataEnumerator
                    PropEnum = objPropertyDataCollection.GetEnumerator
                    Dim lvi As System.Windows.Forms.ListViewItem

                    While PropEnum.MoveNext
                        objPropertyData = PropEnum.Current

                        ' A property that fails to convert loses only its own row.
                        Try
                            Dim ltmpSubItems(1) As String

                            ltmpSubItems(0) = objPropertyData.Name
                            ltmpSubItems(1) = GetPropertyValue(objPropertyData)

                            lvi = New System.Windows.Forms.ListViewItem(ltmpSubItems)
                            lv_QueryResults.Items.Add(lvi)
                        Catch ex As Exception
                        End Try
                    End While
                Next objManagementObject
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            ' Each column is resized by its header, through AutoSizeColumns.
            AutoSizeColumns(lv_QueryResults)
        Else
            MessageBox.Show("Unable to connect to " & strComputer, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End If

        Me.Cursor = Cursors.Default

    End Sub

    ' Runs a query on a computer list - this sets objects dimensions first since it queries a lot of the same class.
    Public Sub RunQueryOnList(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs)

        ' This runs on a worker thread, so the button is set on the form's thread.
        btn_Browse.Invoke(New MethodInvoker(Sub() btn_Browse.Enabled = True))
        Dim ComputerCounter As Integer
        Dim ComputerIndex As Integer
        Dim strComputer As String
        Dim strContents As String

        ' The file is read in one piece; with no file chosen InputFile is Nothing, the read
        ' raises, and the error reaches Worker_RunWorkerCompleted through e.Error.
        strContents = My.Computer.FileSystem.ReadAllText(InputFile)

        ' With Comma and the text "PC01, PC02" the pieces are "PC01" and " PC02"; Trim below
        ' removes the space before pinging and connecting.
        Dim strComputers() As String = Split(strContents, Delimiter)

        ' Cleared on the worker thread before any match is added.
        ComputerCollection.Clear()

        Dim WMISearcher As ManagementObjectSearcher
        ' The worker's own scope. The form's WMIScope is set by runs on the UI thread.
        Dim WMIScope As ManagementScope

        ComputerCounter = 0
        For ComputerIndex = 0 To strComputers.GetUpperBound(0)
            ' Checked once per machine, so a cancel takes effect only after the current ping and
            ' query finish.
            If listWorker.CancellationPending Then Exit For
            strComputer = strComputers(ComputerIndex)

            ' An empty entry or a name that cannot be resolved makes Ping raise. That machine is
            ' skipped, and the run goes on.
            Dim Pingable As Boolean = False
            Try
                Pingable = My.Computer.Network.Ping(Trim(strComputer))
            Catch ex As Exception
            End Try

            If Pingable Then

                WMIScope = New ManagementScope("\\" & Trim(strComputer) & "\root\cimv2", WMIConnectionOptions)

                Try
                    WMIScope.Connect()
                Catch ex As Exception

                End Try

                If WMIScope.IsConnected Then
                    Debug.Print(strComputer)
                    WMISearcher = New ManagementObjectSearcher(WMIScope, Query)
                    WMISearcher.Options.ReturnImmediately = True
                    ' Count walks the results, so a machine counts as a match when at least one
                    ' object comes back; the entry is stored as it was split, without trimming.
                    If WMISearcher.Get.Count > 0 Then
                        ComputerCollection.Add(strComputers(ComputerIndex))
                    End If
                End If
            End If
            ' Every entry counts, reachable or not, so the run ends at N of N, where N counts all
            ' split pieces: "PC01,PC02,PC03," with Comma reports 4 of 4.
            ComputerCounter = ComputerCounter + 1


            ' The percentage is always 0; only the text is used, and Worker_ProgressChanged shows
            ' it on the UI thread.
            listWorker.ReportProgress(0, "Machines scanned: " & ComputerCounter & " of " & strComputers.Length)

        Next ComputerIndex

    End Sub

    ' Returns a list of machines from the current AD scope.
    Public Sub RunQueryOnAll(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs)

        btn_Browse.Invoke(New MethodInvoker(Sub() btn_Browse.Enabled = True))

        Dim rootDSE As DirectoryEntry = New DirectoryEntry("LDAP://RootDSE")
        Dim dse As String = rootDSE.Properties("DefaultNamingContext").Value.ToString()
        Dim root As DirectoryEntry = New DirectoryEntry("LDAP://" + dse)
        Dim ComputerCounter As Integer = 0
        Dim WMIScope As ManagementScope
        ComputerCollection.Clear()
        Dim computerSearch As DirectorySearcher = New DirectorySearcher(root)
        With computerSearch
            ' A nonzero PageSize makes the search page its results, so a domain with more
            ' computers than the server's size limit still returns all of them.
            .PageSize = 5000
            .SearchScope = SearchScope.Subtree
            .Filter = "(objectcategory=computer)"
            .Sort.PropertyName = "name"
            .PropertiesToLoad.Add("name")
        End With

        ' This FindAll runs the search only to count results for the progress text; the loop below
        ' runs it a second time.
        Dim Rcount As Integer = computerSearch.FindAll.Count
        Dim computerResult As SearchResult
        Dim Pingable As Boolean
        Dim strSearchResult As String
        For Each computerResult In computerSearch.FindAll
            If domainWorker.CancellationPending Then Exit For
            ' Reset on each pass and cleared only when Ping raises; a Ping that returns False
            ' leaves it True, so that machine still gets a connection attempt.
            Pingable = True
            strSearchResult = GetProperty(computerResult, "name")
            ' Only names whose first two letters are "HB" are pinged, queried and counted; other
            ' names are skipped without a count, so the final checked count can be lower than
            ' Rcount.
            If Strings.Left(strSearchResult, 2) = "HB" Then
                Try
                    My.Computer.Network.Ping(strSearchResult)
                Catch ex As Exception
                    ' The inner exception's message is written when there is one, otherwise the
                    ' outer exception's.
                    Console.WriteLine(If(ex.InnerException, ex).Message & " on checking " & strSearchResult)
                    Pingable = False
                End Try

                If Pingable = True Then
                    WMIScope = New ManagementScope("\\" & strSearchResult & "\root\cimv2", WMIConnectionOptions)
                    Try
                        WMIScope.Connect()
                    Catch ex As Exception
                    End Try

                    If WMIScope.IsConnected Then
                        Console.WriteLine("Checking " & strSearchResult)
                        ' Query errors on one machine are swallowed so the run goes on to the next
                        ' computer.
                        Try

                            Dim WMISearcher As ManagementObjectSearcher
                            WMISearcher = New ManagementObjectSearcher(WMIScope, Query)
                            WMISearcher.Options.ReturnImmediately = True
                            If WMISearcher.Get.Count > 0 Then
                                ComputerCollection.Add(strSearchResult)
                            End If
                        Catch ex As Exception

                        End Try
                    End If
                End If
                ComputerCounter = ComputerCounter + 1


                domainWorker.ReportProgress(0, "Machines checked: " & ComputerCounter & " of " & Rcount)
            End If

        Next

    End Sub

#End Region

#Region "Results Handler"
    ' Gets a property of a directory search result.
    Public Function GetProperty(ByVal srSearchResult As SearchResult, ByVal strPropertyName As String) As String
        ' Returns the first value of the named property, or an empty string when the result does
        ' not carry it; RunQueryOnAll asks only for name, which the search loads through
        ' PropertiesToLoad.
        If srSearchResult.Properties.Contains(strPropertyName) Then
            Return srSearchResult.Properties(strPropertyName)(0).ToString
        Else
            Return String.Empty

        End If

    End Function
    ' Gets the property value of the current item
    Public Function GetPropertyValue(ByVal [Property] As PropertyData) As String

        If Not [Property].IsArray Then
            ' Scalars go straight through Convert.ToString, which turns Nothing into an empty
            ' string.
            Return Convert.ToString([Property].Value)
        End If

        Dim ltmpValue As String = String.Empty
        Dim lObj As Object

        If Not [Property].Value Is Nothing Then

            ' Elements are joined with ", ": {"a", "b"} builds "a, b, ", and the trailing two
            ' characters are cut below to give "a, b".
            For Each lObj In CType([Property].Value, Array)
                ltmpValue = ltmpValue & Convert.ToString(lObj) & ", "
            Next

        End If

        'trim off the last 2 chars
        If ltmpValue.Length > 0 Then
            Return ltmpValue.Substring(0, ltmpValue.Length - 2)
        End If
        ' A null array, or one that built no text, gives an empty string.
        Return String.Empty

    End Function

#End Region

#Region "Worker Events"

    ' Updates status of the background operation.
    Private Sub Worker_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs)

        ' UserState carries the status text built by the worker; the percentage is not shown.
        lbl_MachineCount.Text = e.UserState

    End Sub

    ' Displays a MSGBox saying whether the background operation was completed.
    Private Sub Worker_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)

        ' A run that failed, for example with no list file chosen, shows its error instead.
        If e.Error IsNot Nothing Then
            MessageBox.Show(e.Error.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            lbl_QueryStatus.Text = "Ready"
            lbl_MachineCount.Text = ""
            Exit Sub
        End If

        ' Answering No leaves the earlier contents of the list view untouched.
        If MessageBox.Show("The query has completed.  Do you wish to view the results?", "Query completed", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.No Then
            lbl_QueryStatus.Text = "Ready"
            lbl_MachineCount.Text = ""
            Exit Sub
        End If

        ' Replaces the property and value layout with one column of matching names, in match
        ' order: file order for a list run, name order for a domain run.
        lv_QueryResults.Columns.Clear()
        lv_QueryResults.Items.Clear()

        Dim strObjectName As String
        Dim lvi As System.Windows.Forms.ListViewItem
        lv_QueryResults.Columns.Add("Machines matching query")
        For Each strObjectName In ComputerCollection
            lvi = New System.Windows.Forms.ListViewItem(strObjectName)
            lv_QueryResults.Items.Add(lvi)
        Next strObjectName
        lbl_QueryStatus.Text = "Query complete!"
        lbl_MachineCount.Text = ""

    End Sub

#End Region

#Region "Control Specific"

    ' Enables the computer name box when the remote machine option is chosen, disables it otherwise.
    Private Sub rb_RemoteMachine_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_RemoteMachine.CheckedChanged

        ' This toggles instead of reading rb_RemoteMachine.Checked. It holds only because the text box
        ' starts disabled and the event fires once on check and once on uncheck.
        If txt_Computer.Enabled Then
            txt_Computer.Enabled = False
        Else
            txt_Computer.Enabled = True
        End If

    End Sub

    ' On selectindexchanged from the delimiters dropdown, selects the respective radiobutton 
    Private Sub Delimiters_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Delimiters.SelectedIndexChanged

        ' Any change of separator, including one made in code, switches the target to the machine
        ' list.
        rb_MachineList.Checked = True

    End Sub

    Private Sub lv_QueryResults_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lv_QueryResults.MouseDoubleClick

        ' An empty saved path prompts for the program's location; cancelling the dialog ends the
        ' double-click and leaves the setting empty.
        If My.Settings.ManagePCPath = "" Then

            MsgBox("WMI Query Builder needs to know where ManagePC.exe is located", vbInformation, "ManagePC location")

            Using _OpenFileDialog As New OpenFileDialog()
                _OpenFileDialog.DefaultExt = "exe"
                _OpenFileDialog.Title = "ManagePC location"
                ' The filter shows only files whose name is exactly the one given in the filter
                ' string.
                _OpenFileDialog.Filter = "ManagePC.exe|ManagePC.exe"

                If _OpenFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    My.Settings.ManagePCPath = _OpenFileDialog.FileName
                    My.Settings.Save()
                Else
                    Exit Sub
                End If


            End Using

        End If

        ' The first column of the clicked row is passed as the argument: a machine name after a
        ' worker run, a property name after a single-machine run. Any failure to start, including
        ' a double-click on empty space, shows its message.
        Try
            ' Opens the double-clicked machine in ManagePC.
            Process.Start(My.Settings.ManagePCPath, lv_QueryResults.GetItemAt(e.X, e.Y).Text)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

#End Region

#Region "Toolstrip events"

    Private Sub tsbtn_equals_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtn_equals.Click

        ' Every operator button appends its keyword, padded with spaces, to the end of the text
        ' wherever the caret is, so " = " after "WHERE Name" gives "WHERE Name = ".
        rtb_QueryText.AppendText(" = ")

    End Sub

    Private Sub tsbtn_greaterthan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtn_greaterthan.Click

        rtb_QueryText.AppendText(" > ")

    End Sub

    Private Sub tsbtn_lessthan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtn_lessthan.Click

        rtb_QueryText.AppendText(" < ")

    End Sub

    Private Sub tsbtn_greaterthanorequal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtn_greaterthanorequal.Click

        rtb_QueryText.AppendText(" >= ")

    End Sub

    Private Sub tsbtn_lessthanorequal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtn_lessthanorequal.Click

        rtb_QueryText.AppendText(" <= ")

    End Sub

    Private Sub tsbtn_Like_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtn_Like.Click

        rtb_QueryText.AppendText(" LIKE ")

    End Sub

    Private Sub tsbtn_Not_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtn_Not.Click

        rtb_QueryText.AppendText(" NOT ")

    End Sub

    Private Sub tsbtn_and_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtn_and.Click

        rtb_QueryText.AppendText(" AND ")

    End Sub

    Private Sub tsbtn_Or_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtn_Or.Click

        rtb_QueryText.AppendText(" OR ")

    End Sub

#End Region

#Region "Query History"

    ''' <summary>
    ''' Picking an older entry loads it into the editor; running it again adds it to the history as
    ''' a new entry.
    ''' </summary>
    Private Sub QueryHistory_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QueryHistory.SelectionChangeCommitted

        rtb_QueryText.Clear()
        rtb_QueryText.AppendText(QueryHistory.Text)

    End Sub

#End Region

#Region "Misc..."

    ' Auto-sizes a listview passed into it by the index of the columns.
    Private Sub AutoSizeColumns(ByVal lv As ListView)

        Dim f As Integer

        ' Uses HeaderSize for every column, from index 0 to Count - 1.
        For f = 0 To lv.Columns.Count - 1
            lv.Columns(f).AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
        Next f

    End Sub

    ' Cancels the background operation in progress.
    Private Sub btn_CancelQuery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_CancelQuery.Click

        ' Cancelling only sets the flag each worker reads between machines, and Dispose does not
        ' stop a running worker. Each worker is wrapped separately because either one may be
        ' Nothing when only the other kind has run.
        If MessageBox.Show("Do you want to cancel the background operation?", "Cancel", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            btn_Browse.Enabled = False
            Try
                domainWorker.CancelAsync()
                domainWorker.Dispose()
            Catch ex As Exception
            End Try
            Try
                listWorker.CancelAsync()
                listWorker.Dispose()
            Catch ex As Exception
            End Try
        End If

        ' The status labels are reset even when the user answers No.
        lbl_MachineCount.Text = ""
        lbl_QueryStatus.Text = "Ready"
    End Sub

    ' Browse for an input file (a list of computers)
    Private Sub btn_Browse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Browse.Click

        ' Choosing a file also switches the target to the machine list; cancelling the dialog
        ' keeps the earlier path.
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            InputFile = OpenFileDialog1.FileName
            rb_MachineList.Checked = True

        End If

    End Sub

#End Region

End Class
