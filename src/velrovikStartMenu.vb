''' <summary>
''' Start menu form that decides whether the program may run, lets the user pick an exam and its
''' options, and moves between the exam, result and history screens. Load runs a chain of
''' environment checks and a serial key prompt, any of which can end the process, then opens the
''' study folder; Shown resumes an interrupted exam from a backup when one exists. The exam buttons
''' behave as a single-choice group that sets _ExamNo and reveals pbpStart, whose click builds Exam
''' from that number and the three option checkboxes. ChangeForm carries window bounds and state
''' across screens and only hides this form, and FormClosed clears the backup folder and releases
''' the single-instance mutex.
''' </summary>
Public Class velrovikStartMenu

#Region "フィールド"
    ''' <summary>
    ''' Rebuilt from scratch by pbpStart_Click, pbpAnswer_Click and the backup restore in Shown, so
    ''' each of them starts with a fresh clsExam rather than one left over from an earlier run.
    ''' </summary>
    Public Exam As clsExam
    ''' <summary>
    ''' Opened in Load, where a failed Open ends the program, and closed in FormClosed; Shown checks
    ''' its Path and recreates the folder when the backup cannot be used.
    ''' </summary>
    Public StudyFolder As New clsMosBase.clsStudyFolder
    Public IsAnswerAutoPlay As Boolean = True
    Public IsAnswerSoundOn As Boolean = True

    '試験ボタンリスト
    Private _ExamButtonList As New List(Of ucPictureCheckboxPanel)
    'ボタン選択状態
    Private _ExamNo As Short

    '画面遷移時に画面状態を保持する用
    Private _tmpWindowState As FormWindowState

    '二重起動チェック用Mutex
    Private _Mutex As System.Threading.Mutex = Nothing

#End Region

#Region "コンストラクタ・ロード時"
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        'フォームのアイコン
        Me.Icon = clsMosBase.GetMainIcon
        'タイトル(クラスに定義されている定数を利用)
        Me.Text = clsMos.AppConstName

        'バージョン表示
        lblVersion.Text = clsMos.VersionCode

        'スタート画面イメージ設定
        picMenu.Image = clsCommon.GetImageFromFile("bg_start_head.png")
        ' Giving each header picture box picMenu as its parent, together with a transparent back
        ' color, makes picMenu's image show through around it instead of the form background.
        PctHeadLeft.Parent = picMenu
        PctHeadLeft.Image = clsCommon.GetImageFromFile("bg_start_head_left.png")
        PctHeadLeft.BackColor = Color.Transparent
        PctHeadRight.Parent = picMenu
        PctHeadRight.Image = clsCommon.GetImageFromFile("bg_start_head_right.png")
        PctHeadRight.BackColor = Color.Transparent
        'フッター
        pnlFooter.BackgroundImage = clsCommon.GetImageFromFile("bg_footer.png")


        'タイトル
        picExamHeader.Image = clsCommon.GetImageFromFile("bg_start_menu_exam_header.png")
        picExamOptionHeader.Image = clsCommon.GetImageFromFile("bg_start_menu_option_header.png")
        picStartHeader.Image = clsCommon.GetImageFromFile("bg_start_menu_header.png")

        'メニュー部背景
        pnlOption.BackgroundImage = clsCommon.GetImageFromFile("bg_start_menu_option.png")
        pnlOption.BackColor = Color.FromArgb(240, 240, 240)

        'オプション設定
        pbpUseTimeCountCheckBox.SetImageFiles("bg_start_menu_option_checkbox.png", "bg_start_menu_option_checkbox_on.png")
        pbpUseResultCheckBox.SetImageFiles("bg_start_menu_option_checkbox.png", "bg_start_menu_option_checkbox_on.png")
        pbpUseAnswerCheckBox.SetImageFiles("bg_start_menu_option_checkbox.png", "bg_start_menu_option_checkbox_on.png")

        'ボタン
        pcpExam01.SetImageFiles("btn_to_exam01.png", "btn_to_exam01_on.png", True)
        pcpExam02.SetImageFiles("btn_to_exam02.png", "btn_to_exam02_on.png", True)
        pcpExam03.SetImageFiles("btn_to_exam03.png", "btn_to_exam03_on.png", True)
        pcpExam04.SetImageFiles("btn_to_exam04.png", "btn_to_exam04_on.png", True)
        pcpExam05.SetImageFiles("btn_to_exam05.png", "btn_to_exam05_on.png", True)
        pcpExam06.SetImageFiles("btn_to_exam06.png", "btn_to_exam06_on.png", True)
        pbpUseTimeCountHelp.SetImageFiles("btn_help.png", "btn_help_on.png", False)
        pbpUseResultHelp.SetImageFiles("btn_help.png", "btn_help_on.png", False)
        pbpUseAnswerHelp.SetImageFiles("btn_help.png", "btn_help_on.png", False)
        pbpStart.SetImageFiles("btn_to_exam.png", True)
        pbpStartOff.SetImageFiles("btn_to_exam_dis.png", True)
        pbpAnswer.SetImageFiles("btn_to_answer.png", "btn_to_answer_on.png", "btn_to_answer_on.png", "btn_to_answer_on.png", False)
        pbpHistory.SetImageFiles("btn_start_rireki.png", "btn_start_rireki_on.png", "btn_start_rireki_on.png", "btn_start_rireki_on.png", False)
        pbpExit.SetImageFiles("btn_start_end.png", "btn_start_end_on.png", "btn_start_end_on.png", "btn_start_end_on.png", False)

        '試験ボタン情報
        _ExamButtonList.Clear()
        _ExamButtonList.Add(pcpExam01)
        _ExamButtonList.Add(pcpExam02)
        _ExamButtonList.Add(pcpExam03)
        _ExamButtonList.Add(pcpExam04)
        _ExamButtonList.Add(pcpExam05)
        _ExamButtonList.Add(pcpExam06)

        'version位置はフォームの右上に配置
        lblVersion.Parent = picMenu

    End Sub

    ''' <summary>
    ''' The checks run in order, and the first one that fails ends the process, so the
    ''' single-instance test runs before any dialog or file work.
    ''' </summary>
    Private Sub velrovikStartMenu_Load(sender As Object, e As EventArgs) Handles Me.Load

        '重複起動チェック
        If _IsDuplicateRun() Then
            ' End stops the process at once, without raising FormClosing or FormClosed, so every
            ' check here that ends the program skips the cleanup in velrovikStartMenu_FormClosed.
            dlgMessage.ShowDialog("このプログラムは、すでに起動しています。", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End
        End If

        'ディスプレイサイズのチェック
        If Screen.PrimaryScreen.Bounds.Width < clsMosBase.MinScreenWidth Or Screen.PrimaryScreen.Bounds.Height < clsMosBase.MinScreenHeight Then
            ' The program stops when either dimension is too small; for example, a screen that is
            ' wide enough but has too little height still fails.
            dlgMessage.ShowDialog("プログラムを一旦終了して、画面の解像度を変更して" & vbCrLf & "ください。", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End
        End If

        'DPIアラート
        Dim sysDpi As clsCommon.Dpi
        sysDpi = clsCommon.GetDpi()
        ' Both axes must equal RequirementDpi exactly, so a scaling setting above or below it ends
        ' the program.
        If sysDpi.x <> clsMosBase.RequirementDpi Or sysDpi.y <> clsMosBase.RequirementDpi Then
            dlgMessage.ShowDialog("プログラムを一旦終了して、テキストやその他の項目のサイズを100％に設定してください。", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End
        End If

        'Outlook起動チェック
        If NativeMethods.FindWindow("rctrl_renwnd32", Nothing) <> Nothing Then
            ' Each of these checks asks for a top-level window by class name, and a nonzero handle
            ' means the application is open.
            dlgMessage.ShowDialog("プログラムを一旦終了して、Outlookを終了してください。", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End
        End If

        'Excel起動チェック
        If NativeMethods.FindWindow("XLMAIN", Nothing) <> Nothing Then
            dlgMessage.ShowDialog("プログラムを一旦終了して、Excelを終了してください。", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End
        End If

        'Word起動チェック
        If NativeMethods.FindWindow("OpusApp", Nothing) <> Nothing Then
            ' For Word, a window of that class is not enough on its own; a running WINWORD process
            ' must also exist before the program stops.
            Dim procs() As System.Diagnostics.Process = System.Diagnostics.Process.GetProcessesByName("WINWORD")
            If procs.Length > 0 Then
                dlgMessage.ShowDialog("プログラムを一旦終了して、Wordを終了してください。", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End
            End If
        End If

        'PowerPoint起動チェック
        If NativeMethods.FindWindow("PPTFrameClass", Nothing) <> Nothing Then
            dlgMessage.ShowDialog("プログラムを一旦終了して、PowerPointを終了してください。", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End
        End If

        'Access起動チェック
        If NativeMethods.FindWindow("OMAIN", Nothing) <> Nothing Then
            dlgMessage.ShowDialog("プログラムを一旦終了して、Accessを終了してください。", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End
        End If

        'Internet Explorer起動チェック
        If NativeMethods.FindWindow("IEFrame", Nothing) <> Nothing Then
            dlgMessage.ShowDialog("プログラムを一旦終了して、Internet Explorerを終了してください。", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End
        End If

        'Edge起動チェック
        If NativeMethods.FindWindow("Microsoft Edge", Nothing) <> Nothing Then
            dlgMessage.ShowDialog("プログラムを一旦終了して、Microsoft Edgeを終了してください。", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End
        End If


        'Adobe Acrobat Reader起動チェック
        If NativeMethods.FindWindow("AdobeAcrobat", Nothing) <> Nothing Or NativeMethods.FindWindow("AcrobatSDIWindow", Nothing) <> Nothing Then
            dlgMessage.ShowDialog("プログラムを一旦終了して、Adobe Acrobat Readerを終了してください。", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End
        End If

        'Windows8以上 Xpsビューアー起動チェック
        If NativeMethods.FindWindow("MUSHYBAR", Nothing) <> Nothing Or NativeMethods.FindWindow("AcrobatSDIWindow", Nothing) <> Nothing Then
            dlgMessage.ShowDialog("プログラムを一旦終了して、XPSビューアーを終了してください。", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End
        End If

        'その他のアプリケーション起動チェック
        If NativeMethods.ECISKUtilIsOtherAppRun = 0 Then
            ' When the utility returns 0, the user gets a choice instead of a hard stop; any
            ' answer other than Yes, including closing the dialog, ends the program.
            If dlgMessage.ShowDialog("起動中のほかのアプリをすべて終了してください。" & vbCrLf & "ほかのアプリを起動していると、正常に処理が行われない可能性があります。" & vbCrLf & "このまま処理を続けますか？", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) <> DialogResult.Yes Then
                End
            End If
        End If

        '二回目以降の起動のとき、シリアルキーを入力させる
        Dim dlg As New dlgInputSerialKey
        Dim serialKey As String = ""

        ' The stored key is read first, and the input dialog appears only when IsSerialKeyTwice
        ' rejects it.
        serialKey = dlg.getSerialKey()
        If Not dlg.IsSerialKeyTwice(serialKey) Then
            dlg.ShowDialog()
            ' Lets pending window messages be processed after the modal dialog closes, before
            ' DialogResult is read and startup continues.
            My.Application.DoEvents()
            ' Any result other than Yes, including a cancelled dialog, ends the program.
            If dlg.DialogResult <> DialogResult.Yes Then End
        End If


        '初回起動時はソースにセットされてるtestデータを利用する
        If StudyFolder.Open = False Then
            End
        End If


        'ゾンビプロセス削除
        Dim oWindow As clsOfficeWindow
        ' The concrete window class comes from clsMos.GetOfficeType and is created at run time;
        ' FormClosed does the same cleanup again on exit.
        oWindow = Activator.CreateInstance(clsMos.GetOfficeType)
        oWindow.ZombiBuster()

        'window状態記憶
        _tmpWindowState = Me.WindowState
        ' The start button stays hidden until an exam button is checked; pbpStartOff answers
        ' clicks in the meantime with a prompt to choose an exam.
        pbpStart.Visible = False
    End Sub

    ''' <summary>
    ''' Runs after Load has passed every check, so a restore only happens in an instance that is
    ''' allowed to run.
    ''' </summary>
    Private Sub velrovikStartMenu_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If clsBackup.IsExist Then
            dlgMessage.ShowDialog("これまで操作したファイルを復元し、試験を再開します。" & vbCrLf & _
                "《復元》ボタンをクリックしてください。", "復元", MessageBoxIcon.Information)
            Dim backup As New clsBackup

            '初期化
            Exam = Nothing

            ' A failed read gives Nothing, which the next test treats the same as a missing study
            ' folder.
            Exam = backup.ReadBackupXml
            ' On failure, the backup XML is deleted so the restore prompt does not come back on
            ' the next start, and the study folder is recreated so later exams have a place to
            ' work.
            If IsNothing(Exam) Or Not IO.Directory.Exists(StudyFolder.Path) Then
                dlgMessage.ShowDialog("復元ファイルの読み込みに失敗しました。", MessageBoxButtons.OK, MessageBoxIcon.Error)
                clsBackup.DeleteBackupXml()
                If Not IO.Directory.Exists(StudyFolder.Path) Then
                    IO.Directory.CreateDirectory(StudyFolder.Path)
                End If
            Else
                ' Shows the exam screen directly instead of going through ChangeForm, so
                ' _tmpWindowState keeps the value recorded in Load.
                Me.Visible = False
                velrovikExam.Show()
            End If

        End If
        '画面表示終了時、画面がスクリーンの大きさを超える場合、
        'Maxサイズに合わせて縮小
        If Me.Height > Screen.PrimaryScreen.WorkingArea.Height Then
            ' Shrinks the form to the work area on each axis separately; for example, a
            ' 1080-pixel-tall form on a 1040-pixel work area becomes 1040 tall and keeps its
            ' width.
            Me.Height = Screen.PrimaryScreen.WorkingArea.Height
        End If
        If Me.Width > Screen.PrimaryScreen.WorkingArea.Width Then
            Me.Width = Screen.PrimaryScreen.WorkingArea.Width
        End If
    End Sub

#End Region

#Region "フォーム遷移"
    ''' <summary>
    ''' Forms are compared by type name, and velrovikExam, velrovikResult and velrovikHistory are
    ''' the Visual Basic default instances. Any target type not named in the Select, such as this
    ''' menu, falls to Case Else, which resets the menu and shows it again.
    ''' </summary>
    Public Sub ChangeForm(ByVal fromForm As Form, ByVal toFormType As Type)

        ' The source form is made topmost first, so it stays in front while the target is shown
        ' and arranged.
        Cursor.Current = Cursors.WaitCursor
        '遷移前Window情報記録
        fromForm.TopMost = True
        ' Only non-exam sources pass on their geometry, and only in Normal state; bounds of a
        ' maximized form would not restore properly. Example: leaving a maximized result screen
        ' keeps Me's bounds and stores Maximized, which Case Else then applies to the menu.
        If fromForm.GetType.Name <> GetType(velrovikExam).Name Then
            If fromForm.WindowState = FormWindowState.Normal Then
                Me.Left = fromForm.Left
                Me.Top = fromForm.Top
                Me.Width = fromForm.Width
                Me.Height = fromForm.Height
            End If

            '試験画面は状態を切り替えないからNormalで遷移
            _tmpWindowState = fromForm.WindowState

        End If

        '画面遷移開始
        Select Case toFormType.Name
            ' The exam screen is shown as it is, without copying bounds or state from this form.
            Case GetType(velrovikExam).Name
                '画面を遷移させずショウする
                velrovikExam.Show()
            Case GetType(velrovikResult).Name
                _OpenForm(velrovikResult)
            Case GetType(velrovikHistory).Name
                _OpenForm(velrovikHistory)

            ' Clearing every exam button and setting _ExamNo to 0 means a returning user must
            ' choose again before pbpStart reappears.
            Case Else
                'メニュー画面初期化
                For Each button As ucPictureCheckboxPanel In _ExamButtonList
                    button.Checked = False
                Next
                _ExamNo = 0
                pbpStart.Visible = False

                '画面表示
                Me.Show()
                '画面状態を戻す
                Me.WindowState = _tmpWindowState

        End Select

        '遷移元画面を閉じる
        If fromForm.GetType.Name <> GetType(velrovikStartMenu).Name Then
            'MOS2016フォームから来た場合はクローズ
            fromForm.Visible = False
            ' Other forms are closed outright, while this menu is only hidden below, so the
            ' instance that owns the mutex and the study folder stays alive.
            fromForm.Close()
        Else
            '戻るモードの場合、非表示してアクティベイト
            fromForm.Hide()
            ' The target has already been shown by the Select above, so here it is only brought to
            ' the front.
            fromForm.TopMost = False
            '戻った側をアクティベイト
            Select Case toFormType.Name
                Case GetType(velrovikExam).Name
                    velrovikExam.Activate()
                Case GetType(velrovikResult).Name
                    velrovikResult.Activate()
                Case GetType(velrovikHistory).Name
                    velrovikHistory.Activate()
            End Select
        End If
        Cursor.Current = Cursors.Default

    End Sub

    '多重起動チェック処理
    Private Function _IsDuplicateRun() As Boolean
        Dim RetVal As Boolean
        Dim name As String
        Try
            name = "Global\" & clsMos.AppConstName
            ' Passing True for initiallyOwned means the first instance owns the mutex until
            ' FormClosed releases it. The Global prefix puts the name in the machine-wide
            ' namespace, so a second session also finds it.
            _Mutex = New System.Threading.Mutex(True, name, RetVal)
        Catch ex As Exception
            ' If the mutex cannot be created or opened, the run is treated as a duplicate: RetVal
            ' False makes the function return True.
            RetVal = False
        End Try
        ' createdNew True, meaning the first instance, returns False; an existing mutex returns
        ' True.
        Return Not (RetVal)
    End Function

    'フォームとともに子Formも一緒に遷移する処理
    ' 遷移対象のFormを透明な状態で表示してサイズを変更し、不透明にする
    Private Sub _OpenForm(ByVal targetForm As Form)
        ' The target is shown while fully transparent, then sized and given its window state, so
        ' the user never sees it jump from its old position.
        targetForm.Opacity = 0.0
        targetForm.Show()
        If Me.WindowState = FormWindowState.Normal Then
            targetForm.Left = Me.Left
            targetForm.Top = Me.Top
            targetForm.Width = Me.Width
            targetForm.Height = Me.Height
        End If
        targetForm.WindowState = _tmpWindowState
        targetForm.Opacity = 100

    End Sub


#End Region

#Region "ヘルプ表示"
    ''' <summary>
    ''' The tooltip is placed from the cursor's position minus the form's Left and Top, 24 pixels
    ''' lower, and stays for up to 60000 ms unless pbpHelp_MouseLeave hides it first.
    ''' </summary>
    Private Sub _ViewHelp(ByVal message As String)
        ttpHelp.Show(message, Me, (MousePosition.X - Me.Left), (MousePosition.Y - Me.Top + 24), 60000)
    End Sub
#End Region

#Region "ボタンアクション用処理"
    ''' <summary>
    ''' Makes the six buttons act as radio buttons that can also be cleared. The handler reads the
    ''' sender's Checked value as the control leaves it and turns every other button off.
    ''' </summary>
    Private Sub pcpExam_MouseUp(sender As Object, e As MouseEventArgs) Handles pcpExam01.MouseUp, pcpExam02.MouseUp, pcpExam03.MouseUp, pcpExam04.MouseUp, pcpExam05.MouseUp, pcpExam06.MouseUp
        'メニュー画面表示処理
        '全ボタンOFF
        For pos As Integer = 0 To _ExamButtonList.Count - 1
            If Not _ExamButtonList.Item(pos).Equals(sender) Then
                _ExamButtonList.Item(pos).Checked = False
            Else
                ' Unchecking the selected button again sets _ExamNo back to 0 and hides pbpStart.
                If _ExamButtonList.Item(pos).Checked Then
                    '試験回セット
                    _ExamNo = pos + 1
                    ' The test is true only for the last index: with six buttons, pos 5 is greater
                    ' than 4 and gives ExamRandomNo, while pos 2 gives _ExamNo 3.
                    If pos > _ExamButtonList.Count - 1 - 1 Then
                        ' ランダムの場合
                        _ExamNo = clsMosBase.ExamRandomNo
                    End If
                    'スタートボタン表示
                    pbpStart.Visible = True
                Else
                    '試験回セット初期化
                    _ExamNo = 0
                    'スタートボタン非表示
                    pbpStart.Visible = False
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' The disabled image is shown while the exam is built and the screen changes, and the normal
    ''' image is set back afterwards, because this form is only hidden and is reused later.
    ''' </summary>
    Private Sub pbpStart_Click(sender As Object, e As EventArgs) Handles pbpStart.Click
        ' きわめて異常な２度押し防止策
        pbpStart.SetImageFiles("btn_to_exam_dis.png", True)

        '初期化
        Exam = Nothing

        'Examデータ設定
        Exam = New clsExam
        Exam.SetQuest(_ExamNo)
        ' When the checkbox is on, the timer is not counted, which matches the help text for this
        ' option.
        Exam.NoUseTimeCount = pbpUseTimeCountCheckBox.Checked
        Exam.UseResult = pbpUseResultCheckBox.Checked
        Exam.UseAnswer = pbpUseAnswerCheckBox.Checked
        velrovikExam.ReviewMode = velrovikExam.ReviewModes.None
        ' A review leaves its project files in the backup folder, which the new exam would open.
        _clearBackupDirectory()

        ' The backup folder is cleared first; the call then hides this menu and shows
        ' velrovikExam.
        ChangeForm(Me, GetType(velrovikExam))

        pbpStart.SetImageFiles("btn_to_exam.png", True)
    End Sub

    Private Sub pbpStartOff_Click(sender As Object, e As EventArgs) Handles pbpStartOff.Click
        dlgMessage.ShowDialog("試験回を選択してください。", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub pbpAnswer_Click(sender As Object, e As EventArgs) Handles pbpAnswer.Click
        ' Answer playback needs one specific exam, so both "nothing chosen" (0) and the random
        ' choice are refused.
        If _ExamNo <> 0 And _ExamNo <> clsMosBase.ExamRandomNo Then
            '初期化
            Exam = Nothing

            Exam = New clsExam
            Exam.SetQuest(_ExamNo)
            ' Exam gets only its question set here; the option flags keep the values of a new
            ' clsExam. The dialog is disposed as soon as it closes.
            Dim dlg As New dlgAnswer(False)
            dlg.ShowDialog()
            dlg.Dispose()
        Else
            dlgMessage.ShowDialog("解答アニメを再生する試験回を選択してください。", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If


    End Sub

    Private Sub pbpHistory_Click(sender As Object, e As EventArgs) Handles pbpHistory.Click
        '履歴一覧ウィンドウ
        'velrovikStartMenuから遷移の場合
        ChangeForm(Me, GetType(velrovikHistory))
    End Sub

    Private Sub pbpExit_Click(sender As Object, e As EventArgs) Handles pbpExit.Click
        '終了処理起動
        Close()
    End Sub

    Private Sub velrovikStartMenu_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Calling Close from pbpExit also counts as UserClosing, so it asks too; other close
        ' reasons shut the program without a prompt.
        If e.CloseReason = CloseReason.UserClosing Then
            If dlgMessage.ShowDialog("模擬試験プログラムを終了します。", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.No Then
                e.Cancel = True
            End If
        End If

    End Sub


#End Region

    ''' <summary>
    ''' Runs only on a normal close; the End calls in Load skip it.
    ''' </summary>
    Private Sub velrovikStartMenu_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Dim oWindow As clsOfficeWindow
        oWindow = Activator.CreateInstance(clsMos.GetOfficeType)
        oWindow.ZombiBuster()

        'ロックファイル削除
        StudyFolder.Close()
        ' The backup folder and mutex are handled last, after the study folder lock has been
        ' released.
        _clearBackupDirectory()
        If Not IsNothing(_Mutex) Then
            ' The mutex is released on the UI thread, the same thread that took it in Load.
            _Mutex.ReleaseMutex()
            _Mutex.Close()
        End If

    End Sub

    '受渡ファイルフォルダクリア処理
    Private Sub _clearBackupDirectory()
        '問題集ファイル配置先フォルダ削除処理
        Dim backupFolder As String = IO.Path.Combine(clsMosBase.GetHistoryFolderPath, "backup")
        Dim filePath As String
        ' The files are deleted first, and the folder is then removed together with its
        ' subfolders.
        If IO.Directory.Exists(backupFolder) Then
            ' An exception from a locked file is not caught here and passes to the caller, which
            ' is pbpStart_Click or FormClosed.
            Dim allFilePath As String() = IO.Directory.GetFiles(backupFolder, "*", IO.SearchOption.AllDirectories)
            For Each filePath In allFilePath
                IO.File.Delete(filePath)
            Next
            IO.Directory.Delete(backupFolder, True)
        End If
    End Sub

    ''' <summary>
    ''' The three hover handlers share _ViewHelp, and a single MouseLeave handler hides whichever
    ''' tip is showing.
    ''' </summary>
    Private Sub pbpUseTimeCountHelp_MouseHover(sender As Object, e As EventArgs) Handles pbpUseTimeCountHelp.MouseHover
        _ViewHelp("オンにすると、試験実施画面でタイマーが表示されません。" & vbCrLf & _
                  "試験時間をカウントしないので、時間を気にせずじっくり学習できます。")
    End Sub

    Private Sub pbpUseResultHelp_MouseHover(sender As Object, e As EventArgs) Handles pbpUseResultHelp.MouseHover
        _ViewHelp("オンにすると、試験実施画面で採点ボタンが表示されます。" & vbCrLf & _
                  "ボタンを使うと、試験中に問題ごとの正誤を確認できます。")
    End Sub


    Private Sub pbpUseAnswerHelp_MouseHover(sender As Object, e As EventArgs) Handles pbpUseAnswerHelp.MouseHover
        _ViewHelp("オンにすると、試験実施画面に解答アニメを見るボタンが表示されます。" & vbCrLf & _
                  "ボタンを使うと、試験中に標準解答のアニメーションとナレーションを確認できます。")
    End Sub


    Private Sub pbpHelp_MouseLeave(sender As Object, e As EventArgs) Handles pbpUseTimeCountHelp.MouseLeave, pbpUseResultHelp.MouseLeave, pbpUseAnswerHelp.MouseLeave
        ttpHelp.Hide(Me)
    End Sub


    Private Sub velrovikStartMenu_Resize(sender As Object, e As EventArgs) Handles Me.Resize

    End Sub

    ''' <summary>
    ''' Clicking the caption control flips the image checkbox, so the caption and the box change the
    ''' same option that pbpStart_Click reads.
    ''' </summary>
    Private Sub chkUseTimeCount_Click(sender As Object, e As EventArgs) Handles chkUseTimeCount.Click
        pbpUseTimeCountCheckBox.Checked = Not pbpUseTimeCountCheckBox.Checked
    End Sub

    Private Sub chkUseResult_Click(sender As Object, e As EventArgs) Handles chkUseResult.Click
        pbpUseResultCheckBox.Checked = Not pbpUseResultCheckBox.Checked
    End Sub

    Private Sub chkUseAnswer_Click(sender As Object, e As EventArgs) Handles chkUseAnswer.Click
        pbpUseAnswerCheckBox.Checked = Not pbpUseAnswerCheckBox.Checked
    End Sub

End Class
