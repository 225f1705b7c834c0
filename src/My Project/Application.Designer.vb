Namespace My

    ' Starts the program with Form2 as its main window. The program ends when Form2 closes.
    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.WMI_Query_Builder.Form2
        End Sub

    End Class

End Namespace
