''' <summary>Opening the window, the class list and composing queries in the editor.</summary>
Public Class QueryEditorTests
    Inherits FormTest

    <Fact>
    Public Sub OpensOnTheLocalMachineWithTheClassListFilled()
        Assert.True(Form.rb_LocalMachine.Checked)
        Assert.Equal("Carriage Return", Form.Delimiters.Text)
        ' The class list is read from the local repository, localhost.xml, on opening, and its
        ' first entry is selected.
        Assert.Equal("Win32_OperatingSystem", Form.combo_Classes.Text)
    End Sub

    <Fact>
    Public Sub ListsDynamicClassesOrAllClasses()
        ' Only __NAMESPACE is left out until All classes is checked; both lists keep the order
        ' shown here.
        Assert.Equal({"Win32_OperatingSystem", "Win32_Service"}, Form.combo_Classes.Items.Cast(Of String)())
        Form.cb_Check_AllClasses.Checked = True
        Assert.Equal({"__NAMESPACE", "Win32_OperatingSystem", "Win32_Service"}, Form.combo_Classes.Items.Cast(Of String)())
    End Sub

    <Fact>
    Public Sub PickingAClassListsItsFieldsAndStartsAQuery()
        Pick(Form.combo_Classes, "Win32_Service")
        Assert.True(Form.btndd_WMIProperties.Enabled)
        ' The field list follows the order in which the repository defines the class's properties,
        ' and picking a class also replaces the query text.
        Assert.Equal({"Name", "State", "StartMode", "ProcessId", "Started"}, Form.btndd_WMIProperties.DropDownItems.Cast(Of ToolStripItem)().Select(Function(i) i.Text))
        Assert.Equal("SELECT * From Win32_Service", Form.rtb_QueryText.Text)
    End Sub

    <Fact>
    Public Sub FieldsAndOperatorsAppendToTheQuery()
        Pick(Form.combo_Classes, "Win32_Service")
        ' Item 1 is State; the expected text shows WHERE put before the first field and each
        ' operator then appended with a space on either side.
        Form.btndd_WMIProperties.DropDownItems(1).PerformClick()
        For Each Button As ToolStripButton In {Form.tsbtn_equals, Form.tsbtn_greaterthan, Form.tsbtn_lessthan, Form.tsbtn_greaterthanorequal, Form.tsbtn_lessthanorequal, Form.tsbtn_Like, Form.tsbtn_Not, Form.tsbtn_and, Form.tsbtn_Or}
            Button.PerformClick()
        Next
        Assert.Equal("SELECT * From Win32_Service WHERE State =  >  <  >=  <=  LIKE  NOT  AND  OR ", Form.rtb_QueryText.Text)
    End Sub

    <Fact>
    Public Sub EachRunIsKeptInTheHistory()
        Run("SELECT * From Win32_Service")
        Run("SELECT Name From Win32_Service")
        ' Each run appends its query text to the history and selects the newest entry; picking an
        ' older one puts it back in the editor.
        Assert.Equal({"SELECT * From Win32_Service", "SELECT Name From Win32_Service"}, Form.QueryHistory.Items.Cast(Of String)())
        Assert.Equal(1, Form.QueryHistory.SelectedIndex)
        Pick(Form.QueryHistory, "SELECT * From Win32_Service")
        Assert.Equal("SELECT * From Win32_Service", Form.rtb_QueryText.Text)
    End Sub

    <Fact>
    Public Sub ClosesBeforeAnyBackgroundRun()
        ' Closing before any query has run must still dispose the form.
        Form.Close()
        Assert.True(Form.IsDisposed)
    End Sub
End Class
