' Stand-in for ManagePC.exe, the program that the query builder opens a machine in. It cannot be
' had here, so this one only records the machine it was started with: it prints the name and
' appends it to ManagePC.log beside itself.
Module ManagePC

    Sub Main(ByVal args As String())
        Dim Machine As String = String.Join(" ", args)
        Console.WriteLine("ManagePC: " & Machine)
        IO.File.AppendAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ManagePC.log"), Machine & Environment.NewLine)
    End Sub

End Module
