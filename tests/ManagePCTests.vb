Imports System.IO

''' <summary>Double-clicking a matching machine opens it in ManagePC (the stand-in in stubs/ManagePC).</summary>
Public Class ManagePCTests
    Inherits FormTest

    Private Shared ReadOnly ManagePC As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ManagePC.exe")
    Private Shared ReadOnly Opened As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ManagePC.log")

    Public Sub New()
        ' The log is emptied before each test, so the waits below see only the starts that this
        ' test caused.
        File.Delete(Opened)
        RunOnList("HB01" & vbCrLf & "HB02", SpoolerRunning)
    End Sub

    Private Sub DoubleClickFirstResult()
        Dim Spot As Drawing.Rectangle = Form.lv_QueryResults.Items(0).Bounds
        ' Double-clicks five pixels into the first row at its vertical middle, where the list
        ' view's hit test finds item 0; the tests expect HB01 there.
        Raise(Form.lv_QueryResults, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, Spot.X + 5, Spot.Y + Spot.Height \ 2, 0))
    End Sub

    <Fact>
    Public Sub OpensTheDoubleClickedMachine()
        My.Settings.ManagePCPath = ManagePC
        DoubleClickFirstResult()
        ' The log holds exactly "HB01" and one newline, so ManagePC was started once and only with
        ' that machine.
        WaitFor(Function() File.Exists(Opened) AndAlso File.ReadAllText(Opened) = "HB01" & Environment.NewLine)
    End Sub

    <Fact>
    Public Sub AsksWhereManagePCIsWhenNoPathIsSaved()
        My.Settings.ManagePCPath = ""
        ' With no saved path, the form asks in a "ManagePC location" box and then a file dialog;
        ' answering OK then Cancel must leave the setting empty.
        Answer("ManagePC location", "OK")
        Answer("ManagePC location", "Cancel")
        DoubleClickFirstResult()
        Assert.Equal("", My.Settings.ManagePCPath)

        Answer("ManagePC location", "OK")
        ' This time the file dialog gets ManagePC's path, which must be saved and then used to
        ' start it.
        Answer("ManagePC location", "Open", ManagePC)
        DoubleClickFirstResult()
        Assert.Equal(ManagePC, My.Settings.ManagePCPath)
        WaitFor(Function() File.Exists(Opened) AndAlso File.ReadAllText(Opened) = "HB01" & Environment.NewLine)
    End Sub
End Class
