''' <summary>
''' Shows the search form until it closes, then prints the address it selected.
''' </summary>
Module modMain
    Public rm As New Resources.ResourceManager("CentroTestTool.Strings", GetType(modMain).Assembly)

    Public Sub Main()
        Dim f As New frmFind
        Application.Run(f)
        Console.WriteLine(f.SelectedIPAddress)
    End Sub
End Module
