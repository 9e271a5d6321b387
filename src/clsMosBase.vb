' Shared helpers build paths for exam data under "data\<examNo>" in the application's base
' directory, build per-user history and shared auth folders, compose exam file names, and delete,
' copy or move directory trees. The folder getters create their folder when it is missing, so
' callers receive a path that exists. The nested study-folder class sets up a working folder on
' the desktop during Open, moving any earlier folder aside to a "_BACKUP" sibling. Close later
' deletes the working folder and moves the backup back. Clear and Close act only on the paths Open
' stored, so Open must succeed first.
Imports Scripting
Imports System.IO
Imports System.Windows.Forms
Public MustInherit Class clsMosBase
    Public Shared ReadOnly ExamQty As Short = 5
    Public Shared ReadOnly HistoryMaxQuestQty As Integer = 10
    Public Shared ReadOnly ExamRandomNo As Short = 99
    Public Shared ReadOnly FinalAnswerNo As Short = 99
    Public Shared ReadOnly MinScreenWidth As Integer = 1024
    Public Shared ReadOnly MinScreenHeight As Integer = 768
    Public Shared ReadOnly RequirementDpi As Short = 96
    Public Shared ReadOnly InternetExplorerKey As String = "Software\Microsoft\Internet Explorer"
    Public Shared Function GetMainIcon() As Icon
        Dim thisExe As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        ' GetManifestResourceStream returns Nothing when the resource name is not embedded in this
        ' assembly, and the Icon constructor then fails.
        Dim file As System.IO.Stream = thisExe.GetManifestResourceStream(clsMos._IconName)
        Return New Icon(file)
    End Function
    Public Shared Function GetHistoryFolderPath() As String
        Dim folderPath As String
        ' ApplicationData is the per-user folder, so each Windows user has separate history.
        folderPath = System.IO.Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), clsMos.HistoryFolderName)
        If Not System.IO.Directory.Exists(folderPath) Then
            System.IO.Directory.CreateDirectory(folderPath)
        End If
        Return folderPath
    End Function
    Public Shared Function GetAuthFolderPath() As String
        Dim folderPath As String
        ' CommonApplicationData is shared by all users of the machine, unlike the history folder.
        folderPath = System.IO.Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), clsMos.AuthFolderName)
        If Not System.IO.Directory.Exists(folderPath) Then
            System.IO.Directory.CreateDirectory(folderPath)
        End If
        Return folderPath
    End Function
    Public Shared Function ExamFileName(ByVal sourceFileName As String, ByVal examNo As Short) As String
        Dim ext As String = System.IO.Path.GetExtension(sourceFileName)
        ' GetExtension keeps the dot, e.g. "a.xlsx" with examNo 3 gives "mogi3.xlsx", and a source
        ' without an extension gives "mogi3".
        Return String.Format("mogi{0}{1}", examNo, ext)
    End Function
    Public Shared Function ExamFileName(ByVal sourceFileName As String, ByVal examNo As Short, ByVal categoryNo As Short) As String
        Dim ext As String = System.IO.Path.GetExtension(sourceFileName)
        ' For example, "b.docx" with examNo 2 and categoryNo 4 gives "mogi2-kadai4.docx".
        Return String.Format("mogi{0}-kadai{1}{2}", examNo, categoryNo, ext)
    End Function
    Public Shared Function ExamReviewFileName(ByVal categoryNo As Short, ByVal startDateStr As String) As String
        ' For example, startDateStr "s" and categoryNo 3 give "s-3.bk".
        Return String.Format("{0}-{1}.bk", startDateStr, categoryNo)
    End Function
    Public Shared Function ExamTempFolderPath(ByVal examNo As Short, ByVal questNo As Short) As String
        ' Calling GetHistoryFolderPath creates the history folder if it is missing, but the temp
        ' and per-question folders are only named here, never created.
        Dim tempFolderPath As String = System.IO.Path.Combine(clsMosBase.GetHistoryFolderPath, "temp")
        ' D2 pads the question number to two digits: exam 1, question 5 gives "1-05", and question
        ' 12 gives "1-12".
        tempFolderPath = System.IO.Path.Combine(tempFolderPath, String.Format("{0}-{1:D2}", examNo, questNo))
        Return tempFolderPath
    End Function
    Public Shared Function GetExamCategoryFilePath(ByVal ExamNo As Short) As String
        Dim sourceFolderPath As String
        sourceFolderPath = System.IO.Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "data")
        ' CStr turns the exam number into the folder name, so exam 3 resolves to
        ' data\3\category.xml.
        sourceFolderPath = System.IO.Path.Combine(sourceFolderPath, CStr(ExamNo))
        sourceFolderPath = System.IO.Path.Combine(sourceFolderPath, "category.xml")
        Return sourceFolderPath
    End Function
    Public Shared Function GetExamTextFilePath(ByVal ExamNo As Short) As String
        Dim sourceFolderPath As String
        sourceFolderPath = System.IO.Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "data")
        sourceFolderPath = System.IO.Path.Combine(sourceFolderPath, CStr(ExamNo))
        sourceFolderPath = System.IO.Path.Combine(sourceFolderPath, "text.xml")
        Return sourceFolderPath
    End Function
    Public Shared Function GetExamImageFilePath(ByVal ExamNo As Short, ByVal fileName As String) As String
        Dim sourceFolderPath As String
        sourceFolderPath = System.IO.Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "data")
        sourceFolderPath = System.IO.Path.Combine(sourceFolderPath, CStr(ExamNo))
        sourceFolderPath = System.IO.Path.Combine(sourceFolderPath, fileName)
        Return sourceFolderPath
    End Function
    Public Shared Function GetExamFilePath(ByVal ExamNo As Short, ByVal fileName As String) As String
        Dim sourceFolderPath As String
        sourceFolderPath = System.IO.Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "data")
        sourceFolderPath = System.IO.Path.Combine(sourceFolderPath, CStr(ExamNo))
        sourceFolderPath = System.IO.Path.Combine(sourceFolderPath, "examfile")
        ' A Nothing fileName returns the examfile folder itself rather than a file inside it.
        If Not IsNothing(fileName) Then
            sourceFolderPath = System.IO.Path.Combine(sourceFolderPath, fileName)
        End If
        Return sourceFolderPath
    End Function
    Public Shared Function GetResourcesFolderPath(ByVal ExamNo As Short) As String
        Dim sourceFolderPath As String
        sourceFolderPath = System.IO.Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "data")
        sourceFolderPath = System.IO.Path.Combine(sourceFolderPath, CStr(ExamNo))
        sourceFolderPath = System.IO.Path.Combine(sourceFolderPath, "examfile")
        sourceFolderPath = System.IO.Path.Combine(sourceFolderPath, "resources")
        Return sourceFolderPath
    End Function
    Public Shared Function IsWinXP() As Boolean
        Dim os As OperatingSystem = System.Environment.OSVersion
        ' Tests for OS version 5.1; And evaluates both comparisons, which is harmless here because
        ' neither has side effects.
        Return os.Version.Major = 5 And os.Version.Minor = 1
    End Function
    ''' <summary>
    ''' 仮想フォルダの削除
    ''' </summary>
    Public Shared Function DeleteInnerFiles(ByVal path As String) As Boolean
        ' Empties the folder but keeps the folder itself. Only the root is ever queued, because
        ' subfolders are deleted whole rather than enqueued, so the loop runs once.
        Dim success As Boolean = True
        System.Threading.Thread.Sleep(500)  '500ms待つ
        Try
            Dim queue As Queue = New Queue()
            queue.Enqueue(path)
            While queue.Count > 0
                Dim currentPath As String = CStr(queue.Dequeue())
                Dim files As String() = Directory.GetFiles(currentPath)
                For i = 0 To files.Length - 1
                    Try
                        ' A failed file delete, for example on a read-only file, marks failure and
                        ' moves on to the remaining entries. Read-only flags are cleared only for
                        ' subfolders.
                        File.Delete(files(i))
                    Catch ex As Exception
                        success = False
                    End Try
                Next
                Dim dirs As String() = Directory.GetDirectories(currentPath)
                For i = 0 To dirs.Length - 1
                    Try
                        ' Each subfolder has its read-only flags cleared first, because the
                        ' recursive delete would otherwise fail on them.
                        _DeleteDirectory(dirs(i))
                    Catch ex As Exception
                        success = False
                    End Try
                Next

                System.Threading.Thread.Sleep(100)  '100ms待つ
                ' After a short wait the root is checked again, so anything left over reports
                ' failure even when no delete threw.
                If Directory.GetFiles(currentPath).Length + Directory.GetDirectories(currentPath).Length > 0 Then
                    success = False
                End If
            End While
        Catch ex As Exception
            ' Covers failures in listing the root itself, such as a path that does not exist.
            success = False
        End Try
        Return success
    End Function
    Private Shared Sub _DeleteDirectory(ByVal dir As String)
        Dim dirInfo As DirectoryInfo = New DirectoryInfo(dir)
        ' 読み取り専用属性の削除
        _RemoveReadonlyAttribute(dirInfo)
        ' 削除
        dirInfo.Delete(True)
    End Sub
    ''' <summary>
    ''' Walks the tree depth-first and clears read-only on the folder, its files and every
    ''' subfolder.
    ''' </summary>
    Private Shared Sub _RemoveReadonlyAttribute(ByVal dirInfo As DirectoryInfo)
        ' 対象フォルダの読み取り専用属性の解除
        If (dirInfo.Attributes And IO.FileAttributes.ReadOnly) > 0 Then
            ' Assigning Normal replaces all attributes, so hidden or archive flags are dropped as
            ' well as read-only.
            dirInfo.Attributes = IO.FileAttributes.Normal
        End If
        ' 対象フォルダ内のファイルの読み取り専用属性の解除
        For Each fInfo As FileInfo In dirInfo.GetFiles()
            If (fInfo.Attributes And IO.FileAttributes.ReadOnly) > 0 Then
                fInfo.Attributes = IO.FileAttributes.Normal
            End If
        Next
        ' サブフォルダ内の再帰呼び出し
        For Each iDirInfo As DirectoryInfo In dirInfo.GetDirectories()
            _RemoveReadonlyAttribute(iDirInfo)
        Next
    End Sub
    Public Shared Function CopyDirectory(ByVal sourceDirectory As String, ByVal destDirectory As String) As Boolean
        Dim success As Boolean = False
        Try
            ' Copies through the Scripting FileSystemObject rather than System.IO, which has no
            ' recursive folder copy.
            Dim fileSystem As IFileSystem3 = New FileSystemObject
            If Not Directory.Exists(destDirectory) Then
                Directory.CreateDirectory(destDirectory)
            End If
            ' The trailing backslash is trimmed from the source only. True lets existing files in
            ' the destination be overwritten. Any error is swallowed and reported as False.
            fileSystem.CopyFolder(sourceDirectory.TrimEnd("\"c), destDirectory, True)
            success = True
        Catch ex As Exception
        End Try
        Return success
    End Function
    Public Shared Function MoveDirectory(ByVal sourceDirectory As String, ByVal destDirectory As String) As Boolean
        Dim success As Boolean = False
        Try
            ' The move is a copy followed by a recursive delete. If the delete throws after a good
            ' copy, the result is False while the copy stays in the destination.
            If CopyDirectory(sourceDirectory, destDirectory) Then
                IO.Directory.Delete(sourceDirectory, True)
                success = True
            End If
        Catch ex As Exception
            success = False
        End Try
        Return success
    End Function
    '学習フォルダクラス
    Public Class clsStudyFolder
        ''' <summary>
        ''' All three paths stay empty until Open succeeds, which makes Clear a no-op before then.
        ''' </summary>
        Private _DocumentPath As String = ""
        Private _Path As String = ""
        Private _BackupPath As String = ""
        Public ReadOnly Property Path As String
            Get
                Return _Path
            End Get
        End Property
        Public Function Open() As Boolean
            Dim doc As String = ""
            Dim backupPath As String = ""
            doc = System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
            ' With no desktop path there is nowhere to put the folder, so the user is told and
            ' Open fails.
            If doc = "" Then
                MessageBox.Show("「デスクトップ」の取得に失敗しました。", clsMos.AppConstName, _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
            Try
                doc = System.IO.Path.Combine(doc, clsMos._StudyDocumentsFolderName)
                Dim studyPath As String = System.IO.Path.Combine(doc, clsMos._StudyFolderName)
                ' The backup is a sibling of the documents folder, named with a "_BACKUP" suffix.
                backupPath = doc & "_BACKUP"
                ' When clsBackup.IsExist() is true nothing is created or moved here, but the paths
                ' are still stored below.
                If Not clsBackup.IsExist() Then
                    If Directory.Exists(doc) Then
                        ' An existing folder is moved aside only when no backup exists yet. If
                        ' both exist, the current folder is reused and the study subfolder is not
                        ' created here.
                        If Not Directory.Exists(backupPath) Then
                            ' バージョン更新後にバックアップの場所を確保しておく
                            Directory.Move(doc, backupPath)
                            Directory.CreateDirectory(studyPath)
                        End If
                    Else
                        Directory.CreateDirectory(studyPath)
                    End If
                End If
                ' The fields are set only after every step succeeded, so an exception leaves them
                ' unchanged.
                _DocumentPath = doc
                _Path = studyPath
                _BackupPath = backupPath
            Catch ex As Exception
                MessageBox.Show(ex.Message, clsMos.AppConstName, _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End Try
            Return True
        End Function
        Public Function Clear() As Boolean
            '学習フォルダのファイル、フォルダを削除
            If _Path <> "" And Directory.Exists(_Path) Then
                ' Clear returns True when no path is stored or the folder is gone.
                Return clsMosBase.DeleteInnerFiles(_Path)
            End If
            Return True
        End Function
        Public Function Close() As Boolean
            Try
                ' プロセスの終了処理
                Dim procName As String = "glcnd.exe"
                ' Ends the named process before deletion, and the one-second pause gives the end
                ' time to take effect.
                NativeMethods.ECISKUtilKillProcess(procName)
                ' 反映時間分待つ
                Threading.Thread.Sleep(1000)
                If Directory.Exists(_DocumentPath) Then
                    ' Clear first, then remove the whole documents folder recursively. Any
                    ' exception is shown to the user and makes Close return False.
                    Clear()
                    Directory.Delete(_DocumentPath, True)
                End If
                If _BackupPath <> "" AndAlso Directory.Exists(_BackupPath) Then
                    ' Puts the backup back at the original location, undoing the move made in
                    ' Open.
                    Directory.Move(_BackupPath, _DocumentPath)
                End If

            Catch ex As Exception
                MessageBox.Show(ex.Message, clsMos.AppConstName, _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End Try
            Return True
        End Function
    End Class
End Class
