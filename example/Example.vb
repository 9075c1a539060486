' Chooses folders under the folder given on the command line until the dialog is cancelled.
Module Example
    Sub Main(args As String())
        Dim dialog As New QUABERA.fentaTo.FolderBrowserDialog()
        dialog.Description = "Choose a folder"
        dialog.RootFolder = args(0)
        Do While dialog.ShowDialog() = System.Windows.Forms.DialogResult.OK
            Console.WriteLine("OK " & dialog.SelectPath)
        Loop
        Console.WriteLine("Cancel " & dialog.SelectPath)
    End Sub
End Module
