''' <summary>
''' Passes only when the PDF with the fixed file name exists in the study folder; any exception
''' while checking counts as failure.
''' </summary>
Public Class Q1_04
    Inherits Q1Base

    Protected Overrides Function Mark() As Boolean
        Dim ret As New clsResult

        Try

            Dim fileInfo As IO.FileInfo = My.Computer.FileSystem.GetFileInfo(IO.Path.Combine(StudyCurrentFolderPath, "英国長期語学研修.pdf"))
            ret.AddResult(fileInfo.Exists)

        Catch ex As Exception
            ret.AddResult(False)
        End Try

        Return ret.IsRight
    End Function
End Class
