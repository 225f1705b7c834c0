Imports System.IO
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Opens a new Form2 for each test and drives it as a user does: it picks and clicks through the
''' form's own events and answers its message boxes and file dialogs. The sample repositories and
''' domain in stubs/ stand for the machines.
''' </summary>
Public MustInherit Class FormTest
    Implements IDisposable

    Friend Shared ReadOnly Stubs As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "stubs"))
    Protected Const SpoolerRunning As String = "SELECT * From Win32_Service WHERE Name = 'Spooler' AND State = 'Running'"
    Protected ReadOnly Form As Form2
    ' What each answered box said, and what the machine count label showed, in order.
    Protected ReadOnly Said As New List(Of String)
    Protected ReadOnly Shown As New List(Of String)
    Private ReadOnly Answers As New Queue(Of String())
    Private ReadOnly Answerer As New Timer With {.Interval = 20}

    Protected Sub New()
        Environment.SetEnvironmentVariable("WMI_REPOSITORY", Path.Combine(Stubs, "wmi"))
        Environment.SetEnvironmentVariable("DIRECTORY_LDIF", Path.Combine(Stubs, "directory.ldif"))
        AddHandler Answerer.Tick, AddressOf AnswerOpenBox
        Answerer.Start()
        Form = New Form2
        Form.Show()
        AddHandler Form.lbl_MachineCount.TextChanged, Sub() Shown.Add(Form.lbl_MachineCount.Text)
        Application.DoEvents()
    End Sub

    ' The next box or dialog with this caption gets this button; a file dialog gets the file name first.
    Protected Sub Answer(ByVal caption As String, ByVal button As String, Optional ByVal fileName As String = Nothing)
        Answers.Enqueue({caption, button, fileName})
    End Sub

    ' A box that no answer waits for is closed, its caption kept in Said, so that the test fails instead of hanging.
    Private Sub AnswerOpenBox(ByVal sender As Object, ByVal e As EventArgs)
        For Each Box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal AndAlso f.Visible).ToList()
            If Answers.Count = 0 OrElse Answers.Peek()(0) <> Box.Text Then
                Said.Add("Unexpected: " & Box.Text)
                Box.Close()
                Continue For
            End If
            Dim Reply As String() = Answers.Peek()
            Dim Controls As IEnumerable(Of Control) = Box.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(c.Controls.Cast(Of Control)()))
            Dim Button As Button = Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text = Reply(1))
            If Button Is Nothing Then Continue For
            Answers.Dequeue()
            Dim Text As FieldInfo = Box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If Text IsNot Nothing Then Said.Add(CStr(Text.GetValue(Box)))
            If Reply(2) IsNot Nothing Then Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = Reply(2)
            Button.PerformClick()
            Exit Sub
        Next
    End Sub

    ' Pumps the form's messages until the condition holds.
    Protected Sub WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 30)
        Dim Clock As Stopwatch = Stopwatch.StartNew()
        Do Until condition()
            Assert.True(Clock.Elapsed.TotalSeconds < seconds, "timed out")
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ' Raises a control's protected event method, as the control does on a user's action.
    Protected Shared Sub Raise(ByVal control As Control, ByVal method As String, ByVal e As EventArgs)
        control.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, {e})
    End Sub

    ' Picks an entry of a drop-down list as a user does.
    Protected Shared Sub Pick(ByVal combo As ComboBox, ByVal text As String)
        combo.SelectedIndex = combo.Items.IndexOf(text)
        Raise(combo, "OnSelectionChangeCommitted", EventArgs.Empty)
    End Sub

    Protected Sub Run(ByVal query As String)
        Form.rtb_QueryText.Text = query
        Form.btn_RunQuery.PerformClick()
    End Sub

    ' Writes the machine list to a file and picks it in the Browse dialog.
    Protected Sub Browse(ByVal machines As String)
        Dim List As String = Path.GetTempFileName()
        File.WriteAllText(List, machines)
        Answer("Open", "Open", List)
        Form.btn_Browse.PerformClick()
    End Sub

    ' Runs the query on the machine list, answering yes to view the results.
    Protected Sub RunOnList(ByVal machines As String, ByVal query As String)
        Browse(machines)
        Answer("Query completed", "Yes")
        Run(query)
        WaitFor(Function() Form.lbl_QueryStatus.Text = "Query complete!")
    End Sub

    Protected Function Rows() As String()
        Return Form.lv_QueryResults.Items.Cast(Of ListViewItem)().Select(Function(i) String.Join("=", i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text))).ToArray()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Form.IsDisposed Then Form.Close()
        Answerer.Dispose()
    End Sub
End Class
