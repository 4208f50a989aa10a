' Working replacement for AlreLor.Shared.FileSender, the maker's library of sharing services,
' which can't be had here: two services that send the files into a folder or a .zip archive.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.IO
Imports System.IO.Compression
Imports System.Text
Imports System.Threading.Tasks

Namespace AlreLor.Shared.FileSender
    Public MustInherit Class FileSenderService
        <Browsable(False)>
        Public Property ServiceName As String

        <Browsable(False)>
        Public ReadOnly Property Files As New List(Of String)

        ''' <summary>A fresh list of the services each call.</summary>
        Public Shared Function GetServices() As List(Of FileSenderService)
            Return New List(Of FileSenderService) From {
                New FolderFileSenderService With {.ServiceName = "Copy to a folder"},
                New ZipFileSenderService With {.ServiceName = "Pack into a .zip archive"}}
        End Function

        ''' <summary>Sends Files off the calling thread; the text names each file and where it went.</summary>
        Public Function SendFilesAsync() As Task(Of String)
            Return Task.Run(Function()
                                Dim text As New StringBuilder
                                Send(text)
                                Return text.ToString
                            End Function)
        End Function

        Protected MustOverride Sub Send(text As StringBuilder)
    End Class

    Public Class FolderFileSenderService : Inherits FileSenderService
        Public Property Folder As String = Path.Combine(Path.GetTempPath, "FileSharing")

        Protected Overrides Sub Send(text As StringBuilder)
            Directory.CreateDirectory(Folder)
            For Each file As String In Files
                Dim target As String = Path.Combine(Folder, Path.GetFileName(file))
                IO.File.Copy(file, target, True)
                text.AppendLine(file & " -> " & target)
            Next
        End Sub
    End Class

    Public Class ZipFileSenderService : Inherits FileSenderService
        Public Property Archive As String = Path.Combine(Path.GetTempPath, "FileSharing.zip")

        Protected Overrides Sub Send(text As StringBuilder)
            Using zip As New ZipArchive(IO.File.Create(Archive), ZipArchiveMode.Create)
                For Each file As String In Files
                    zip.CreateEntryFromFile(file, Path.GetFileName(file))
                    text.AppendLine(file & " -> " & Archive)
                Next
            End Using
        End Sub
    End Class
End Namespace
