' Stand-in for the Scripting runtime's FileSystemObject (scrrun), so that the program runs
' without Windows' COM: only the members the program calls, doing the real file work with
' System.IO.
Imports System.IO

Namespace Scripting

    Public Enum IOMode
        ForReading = 1
        ForWriting = 2
        ForAppending = 8
    End Enum

    Public Enum Tristate
        TristateUseDefault = -2
        TristateTrue = -1
        TristateFalse = 0
    End Enum

    Public Interface IFileSystem
        Sub CopyFolder(Source As String, Destination As String, Optional OverWriteFiles As Boolean = True)
    End Interface

    Public Interface IFileSystem3
        Inherits IFileSystem
    End Interface

    <System.Runtime.InteropServices.ProgId("Scripting.FileSystemObject")>
    Public Class FileSystemObject
        Implements IFileSystem3

        ''' <summary>
        ''' Copies the folder's files and subfolders into Destination, creating it when missing.
        ''' </summary>
        Public Sub CopyFolder(Source As String, Destination As String, Optional OverWriteFiles As Boolean = True) Implements IFileSystem.CopyFolder
            ' Unlike the Scripting runtime, this stub expands no wildcards in Source and never
            ' treats a Destination ending in a separator as a parent folder to copy Source into.
            If Not Directory.Exists(Source) Then Throw New DirectoryNotFoundException(Source)
            Directory.CreateDirectory(Destination)
            For Each file As String In Directory.GetFiles(Source)
                System.IO.File.Copy(file, Path.Combine(Destination, Path.GetFileName(file)), OverWriteFiles)
            Next
            For Each folder As String In Directory.GetDirectories(Source)
                CopyFolder(folder, Path.Combine(Destination, Path.GetFileName(folder)), OverWriteFiles)
            Next
        End Sub

        Public Function FileExists(FileSpec As String) As Boolean
            Return System.IO.File.Exists(FileSpec)
        End Function

        ''' <summary>
        ''' Gives the root with its separator (C:\, or / off Windows), where the Scripting runtime
        ''' gives C:. A relative path here takes the current drive, where the runtime gives an empty
        ''' string.
        ''' </summary>
        Public Function GetDriveName(Path As String) As String
            Return System.IO.Path.GetPathRoot(System.IO.Path.GetFullPath(Path))
        End Function

        Public Function GetDrive(DriveSpec As String) As Drive
            Return New Drive(New DriveInfo(DriveSpec))
        End Function

        Public Function OpenTextFile(FileName As String, Optional IOMode As IOMode = IOMode.ForReading, Optional Create As Boolean = False, Optional Format As Tristate = Tristate.TristateFalse) As TextStream
            Dim mode As FileMode = If(IOMode = IOMode.ForReading, FileMode.Open, If(Create, FileMode.OpenOrCreate, FileMode.Open))
            Dim stream As New FileStream(FileName, mode, If(IOMode = IOMode.ForReading, FileAccess.Read, FileAccess.Write))
            If IOMode = IOMode.ForWriting Then stream.SetLength(0)
            If IOMode = IOMode.ForAppending Then stream.Seek(0, SeekOrigin.End)
            Return New TextStream(stream)
        End Function
    End Class

    Public Class Drive
        Private ReadOnly _Info As DriveInfo

        Friend Sub New(info As DriveInfo)
            _Info = info
        End Sub

        Public ReadOnly Property FileSystem As String
            Get
                Return _Info.DriveFormat
            End Get
        End Property
    End Class

    Public Class TextStream
        Private ReadOnly _Writer As StreamWriter

        Friend Sub New(stream As Stream)
            _Writer = New StreamWriter(stream)
        End Sub

        Public Sub Write(Text As String)
            _Writer.Write(Text)
        End Sub

        Public Sub Close()
            _Writer.Close()
        End Sub
    End Class

End Namespace
