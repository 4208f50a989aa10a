''' <summary>Opens the File Sharing Wizard on the files named on the command line.</summary>
Module Program
    <STAThread>
    Sub Main(args As String())
        Dim wizard As New frmFileSharingWizard
        wizard.Files.AddRange(args)
        Console.WriteLine(wizard.ShowDialog().ToString)
    End Sub
End Module
