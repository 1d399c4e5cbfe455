' Provides the main window for two background jobs: comparing two sets of directories or files,
' and copying a set of sources into one destination directory. Button handlers and drag-and-drop
' fill three list views and the option controls. SetCompSettingData and SetOptionData copy the
' screen into the shared SettingData singleton; ReadSetting copies it back at start-up.
' CompStart_Click hands a DifferentChecker to bgWorker1 and CopyStart_Button_Click hands a
' Replication to bgWorker2. Both workers share one DoWork and one ProgressChanged handler, and
' each has its own completion handler that restores the buttons and reports the outcome. Options
' are written to the XML settings file when the window closes.
Imports System.ComponentModel
Imports System.IO


''' <summary>
''' Three fields hold the copy panel's state between events: the running total in bytes of every row
''' in SourcePath_ListView, the free bytes of the destination read once when it was chosen, and a
''' flag that becomes True the first time a destination that exists is set and is never reset.
''' SetFreeSpaceProgressBar, CheckIsNotParentFolder and CopyStart_Button_Click read them.
''' </summary>
Public Class Form1

    'コピー元のサイズ(byte)
    Private mlngSourceSize As Long = 0
    'コピー先の空き容量(byte)
    Private mlngFreeSpace As Long = 0
    'コピー先にDirectoryが設定されているか否か
    Private mblnDestSet As Boolean = False

#Region "共通処理です。"

    ''' <summary>
    '''   初期化処理です。
    ''' </summary>
    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        Me.InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Call Me.ReadSetting()

        'プログレスバーの設定
        Me.FreeSpaceProgressBar.Maximum = 100
        ' The 0 to 100 range matches the percentage that SetFreeSpaceProgressBar computes.
        ' ReadSetting runs after InitializeComponent because it writes into the controls that call
        ' creates.
        Me.FreeSpaceProgressBar.Minimum = 0

        '当フォームの背景に透過色を設定
        Me.TransparencyKey = Color.Blue

        '透明度を設定(エアロガラス)
        Me.Opacity = 0.98

    End Sub

    ''' <summary>
    '''   コンペアを開始ボタンを押下した時の処理です。
    ''' </summary>
    Private Sub CompStart_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles CompStart_Button.Click

        '画面から設定内容を取得
        If SetCompSettingData() = False Then
            ' SetCompSettingData has already shown the reason in a message box, so the click just
            ' ends here.
            Return
        End If

        '結果格納用のディレクトリに書き込みができるかをチェック
        If Library.CheckWritablePath(SettingData.Instance.ResultFilePath) = False Then
            ' This check has to come after SetCompSettingData, because that call is what stores
            ' ResultFilePath, either the typed path or the default one.
            Return
        End If

        'ステータス変更
        Me.ToolStripStatusLabelMainMsg.Text = "コンペア開始"

        'ボタン制御
        Me.CompStart_Button.Visible = False
        ' Only the compare cancel button stays usable while the job runs. Both start buttons are
        ' disabled so that neither worker can be started a second time.
        Me.CompStart_Button.Enabled = False
        Me.CompCancel_Button.Visible = True
        Me.CompCancel_Button.Enabled = True
        Me.CopyStart_Button.Enabled = False
        Me.CopyCancel_Button.Enabled = False

        ' init runs here on the UI thread. The object is then passed as the worker argument, and
        ' DoWork uses its type to pick the job.
        Dim diffCh As DifferentChecker = New DifferentChecker()
        Call diffCh.init()

        '実行中にボタンを押せなくすることはサポート外
        'だが、最低限クリックできなくはしておく
        'ただし、キャンセルは有効
        Me.bgWorker1.RunWorkerAsync(diffCh)

    End Sub

    ''' <summary>
    '''   Workで開始する処理です。
    ''' </summary>
    Private Sub bgWorker_DoWork(ByVal sender As System.Object, _
                                ByVal e As System.ComponentModel.DoWorkEventArgs) _
        Handles bgWorker1.DoWork, bgWorker2.DoWork
        ' Both workers share this handler. The argument's type decides which job's go method runs,
        ' and the worker and event args are passed on so go can report progress and see cancel
        ' requests.
        Dim worker As BackgroundWorker = CType(sender, BackgroundWorker)

        'ハッシュ照合の場合
        If TypeOf e.Argument Is DifferentChecker = True Then

            Dim diffCh As DifferentChecker = CType(e.Argument, DifferentChecker)
            If diffCh.go(worker, e) = True Then
                ' These two strings are the whole result contract. The completion handlers compare
                ' e.Result against this exact text.
                e.Result = "完了"          '処理が成功した場合、結果を設定しておく
            Else
                e.Result = "異常終了"
            End If
            diffCh = Nothing

            'コピーの場合
        ElseIf TypeOf e.Argument Is Replication = True Then

            ' Same pattern as the compare branch. go returns True on success, and any exception it
            ' throws reaches the completion handler as e.Error.
            Dim replic As Replication = CType(e.Argument, Replication)
            If replic.go(worker, e) = True Then
                e.Result = "完了"          '処理が成功した場合、結果を設定しておく
            Else
                e.Result = "異常終了"
            End If
            replic = Nothing

        End If

    End Sub

    ''' <summary>
    '''   ボタンを押下した時の処理です。
    ''' </summary>
    Private Sub CompCancel_Button_Click(ByVal sender As System.Object, _
                                        ByVal e As System.EventArgs) Handles CompCancel_Button.Click

        ' CancelAsync only raises a request. The compare job stops only if go sees
        ' CancellationPending and sets e.Cancel, and then the completion handler receives
        ' Cancelled.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.bgWorker1.CancelAsync()

    End Sub

    ''' <summary>
    '''   ボタンを押下した時の処理です。
    ''' </summary>
    Private Sub CopyCancel_Button_Click(ByVal sender As System.Object, _
                                        ByVal e As System.EventArgs) Handles CopyCancel_Button.Click

        ' The same kind of request is sent to the copy worker. Only bgWorker2 is signalled, so
        ' this button cannot stop a compare.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.bgWorker2.CancelAsync()

    End Sub

    ''' <summary>
    '''   進捗が変化した時の処理です。
    ''' </summary>
    Private Sub bgWorker_ProgressChanged(ByVal sender As System.Object, _
                                         ByVal e As System.ComponentModel.ProgressChangedEventArgs) _
        Handles bgWorker1.ProgressChanged, bgWorker2.ProgressChanged

        ' Both jobs must pass a MessageInfo as the user state of ReportProgress. Any other type
        ' makes this cast throw on the UI thread.
        Dim MsgInfos As MessageInfo = CType(e.UserState, MessageInfo)

        'メインメッセージを設定
        If Not Me.ToolStripStatusLabelMainMsg.Text = MsgInfos.MainMsg Then
            ' The text is assigned only when it changes, so frequent reports with the same message
            ' do not force a repaint every time.
            Me.ToolStripStatusLabelMainMsg.Text = MsgInfos.MainMsg
        End If

        'プログレスバー
        If Not Me.ToolStripProgressBar1.Value = e.ProgressPercentage Then
            ' The reported percentage has to stay within the bar's range. ProgressBar.Value throws
            ' for a value outside it.
            Me.ToolStripProgressBar1.Value = e.ProgressPercentage
        End If

    End Sub

    ''' <summary>
    '''   終了した時の処理です。
    ''' </summary>
    Private Sub bgWorker1_RunWorkerCompleted(ByVal sender As System.Object, _
                                             ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) _
                                             Handles bgWorker1.RunWorkerCompleted

        'プログレスバー
        Me.ToolStripProgressBar1.Value = 0

        '各ボタンの活性制御
        Call Me.ResetButtonCondition()

        ' Error is tested first because reading e.Result when the worker threw raises an
        ' exception. Cancelled is tested next for the same reason.
        If Not e.Error Is Nothing Then
            Me.ToolStripStatusLabelMainMsg.Text = "異常終了"
            MessageBox.Show(e.Error.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)

        ElseIf e.Cancelled Then
            Me.ToolStripStatusLabelMainMsg.Text = "キャンセルされました"
            MessageBox.Show("キャンセルされました。", "Cancel!!", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        Else
            ' This text must match the success string set in bgWorker_DoWork. Any other value,
            ' including "異常終了", ends up as an abnormal end.
            If e.Result.ToString = "完了" Then
                Me.ToolStripStatusLabelMainMsg.Text = "正常に完了"
                ' A compare always writes the result file, so it is opened on success. Failing to
                ' open it only shows a message.
                If Library.ShowFile(SettingData.Instance.ResultFilePath) = False Then
                    MessageBox.Show("チェックの結果ファイルを開くのに失敗しました。", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                If SettingData.Instance.SendMail = True Then
                    ' The result file path goes in the body and is also the last argument, the
                    ' same form the copy handler uses when a compare followed the copy.
                    Library.SendMail("CTU@administrator", SettingData.Instance.MailAddress, "The Message From CTU Application", _
                                    "The all mission has completed." & vbCrLf & vbCrLf & _
                                    "RESULT:" & vbCrLf & SettingData.Instance.ResultFilePath & vbCrLf & vbCrLf & _
                                    "This message from CTU application." & vbCrLf & _
                                    "Do not reply this message.", SettingData.Instance.ResultFilePath)
                End If
            Else
                Me.ToolStripStatusLabelMainMsg.Text = "異常終了"
            End If

            ' Refresh redraws the status label right away after the message boxes.
            Me.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' This mirrors the compare handler. The difference is that a result file exists only when
    ''' DoCopyAndComp was set, so opening it and attaching it depend on that option.
    ''' </summary>
    Private Sub bgWorker2_RunWorkerCompleted(ByVal sender As System.Object, _
                                             ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) _
                                             Handles bgWorker2.RunWorkerCompleted

        'プログレスバー
        Me.ToolStripProgressBar1.Value = 0

        '各ボタンの活性制御
        Call Me.ResetButtonCondition()

        If Not e.Error Is Nothing Then
            Me.ToolStripStatusLabelMainMsg.Text = "異常終了"
            MessageBox.Show(e.Error.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)

        ElseIf e.Cancelled Then
            Me.ToolStripStatusLabelMainMsg.Text = "キャンセルされました"
            MessageBox.Show("キャンセルされました。", "Cancel!!", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        Else
            If e.Result.ToString = "完了" Then
                Me.ToolStripStatusLabelMainMsg.Text = "正常に完了"
                ' DoCopyAndComp is read from SettingData as it was stored by SetOptionData when
                ' the copy started.
                If SettingData.Instance.DoCopyAndComp = True Then
                    'コピー後にコンペアした場合
                    If Library.ShowFile(SettingData.Instance.ResultFilePath) = False Then
                        MessageBox.Show("チェックの結果ファイルを開くのに失敗しました。", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                End If
                If SettingData.Instance.SendMail = True Then
                    ' A copy-and-compare sends the result file as the last argument. A copy alone
                    ' passes an empty string there instead, while keeping the same body text.
                    If SettingData.Instance.DoCopyAndComp = True Then
                        'コピー後にコンペアした場合
                        Library.SendMail("CTU@administrator", SettingData.Instance.MailAddress, "The Message From CTU Application", _
                                        "The all mission has completed." & vbCrLf & vbCrLf & _
                                        "RESULT:" & vbCrLf & SettingData.Instance.ResultFilePath & vbCrLf & vbCrLf & _
                                        "This message from CTU application." & vbCrLf & _
                                        "Do not reply this message.", SettingData.Instance.ResultFilePath)
                    Else
                        'コピーのみの場合
                        Library.SendMail("CTU@administrator", SettingData.Instance.MailAddress, "The Message From CTU Application", _
                                        "The all mission has completed." & vbCrLf & vbCrLf & _
                                        "RESULT:" & vbCrLf & SettingData.Instance.ResultFilePath & vbCrLf & vbCrLf & _
                                        "This message from CTU application." & vbCrLf & _
                                        "Do not reply this message.", "")
                    End If
                End If

            Else
                ' A "異常終了" result, that is go returning False, only changes the status text.
                ' Unlike e.Error, it shows no message box.
                Me.ToolStripStatusLabelMainMsg.Text = "異常終了"
            End If

            Me.Refresh()
        End If

    End Sub

    ''' <summary>
    '''   ボタンの活性制御を初期値に戻します。
    ''' </summary>
    Private Sub ResetButtonCondition()
        ' Restores the idle layout both start paths change: both start buttons shown and enabled,
        ' both cancel buttons hidden and disabled. Each completion handler calls it before
        ' reporting, whatever the outcome.
        Me.CompStart_Button.Visible = True
        Me.CompStart_Button.Enabled = True
        Me.CompCancel_Button.Visible = False
        Me.CompCancel_Button.Enabled = False
        Me.CopyStart_Button.Enabled = True
        Me.CopyStart_Button.Visible = True
        Me.CopyCancel_Button.Enabled = False
        Me.CopyCancel_Button.Visible = False

    End Sub

#End Region

#Region "設定関連の処理です。"

    ''' <summary>
    '''   画面で選択されているオプションをSettingDataに設定します。
    ''' </summary>
    Private Sub SetOptionData()

        ' Copies every option control into SettingData; ReadSetting copies the same fields back. A
        ' new option therefore needs a line in both methods, or it is lost between runs.
        SettingData.Instance.CheckDateTime = Me.CheckDateTime_CheckBox.Checked
        ' CInt is safe here because the NumericUpDown keeps its value inside its own integer
        ' bounds.
        SettingData.Instance.TimeDelay = CInt(Me.TimeDelay_NumericUpDown.Value)
        SettingData.Instance.CheckSize = Me.CheckSize_CheckBox.Checked
        SettingData.Instance.CheckBinComp = Me.CheckBinComp_CheckBox.Checked
        SettingData.Instance.CheckAllBin = Me.CheckAllBin_RadioButton.Checked
        SettingData.Instance.CheckAllHash = Me.CheckAllHash_RadioButton.Checked
        SettingData.Instance.CheckBinAndHash = Me.CheckBinAndHash_RadioButton.Checked
        SettingData.Instance.BinaryCompSize = CInt(Me.BinaryCompSize_NumericUpDown.Value)
        SettingData.Instance.SpecifyResultFilePath = Me.ResultFilePath_CheckBox.Checked

        'カレントパス
        Dim currentPath As String = System.IO.Directory.GetCurrentDirectory()

        ' When the box is ticked, the text is stored exactly as typed, even if empty. The callers
        ' check whether it can be written to through Library.CheckWritablePath before a job uses
        ' it.
        If Me.ResultFilePath_CheckBox.Checked = True Then
            SettingData.Instance.ResultFilePath = Me.ResultFilePath_TextBox.Text
        Else
            ' Without a chosen path, the result goes to a fixed file name in the process's current
            ' directory at the time of this call.
            SettingData.Instance.ResultFilePath = currentPath & "\CTUResult.txt"
        End If

        ' DoCopyAndComp and the mail options are stored on every call, so a compare run also saves
        ' them.
        SettingData.Instance.DoCopyAndComp = Me.DoCopyAndComp_CheckBox.Checked
        SettingData.Instance.DoOverWrite = Me.DoOverWrite_CheckBox.Checked
        SettingData.Instance.SendMail = Me.SendMail_CheckBox.Checked
        SettingData.Instance.MailAddress = Me.MailAddress_TextBox.Text

    End Sub

    ''' <summary>
    '''   画面で選択されている設定をSettingDataに設定します。
    ''' </summary>
    Private Function SetCompSettingData() As Boolean

        'Directoryのパスリストを初期化
        SettingData.Instance.Directorypath1.Clear()
        ' Both lists are emptied first so that repeated runs do not pile up paths from earlier
        ' clicks.
        SettingData.Instance.Directorypath2.Clear()

        'Directoryが入力されていない場合、エラー
        If Me.Directory1_ListView.Items.Count = 0 Then
            ' Each empty list is reported separately, and the first one found ends validation.
            MessageBox.Show("Directory/File1に何も入力されていません。", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False

        ElseIf Me.Directory2_ListView.Items.Count = 0 Then
            MessageBox.Show("Directory/File2に何も入力されていません。", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        '存在しないPathの場合、エラー
        Dim LI As ListViewItem
        ' Column 0 of these lists holds the full path. Each path is checked again here because it
        ' may have been deleted since it was added. The first missing path returns False, leaving
        ' the path lists partly filled and the options not stored.
        For Each LI In Me.Directory1_ListView.Items
            If Library.CheckPath(LI.SubItems(0).Text) Then
                SettingData.Instance.Directorypath1.Add(LI.SubItems(0).Text)
            Else
                MessageBox.Show("Directory/File1に入力されたパスは存在しません。" & vbCrLf & LI.SubItems(0).Text, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
        Next

        For Each LI In Me.Directory2_ListView.Items
            If Library.CheckPath(LI.SubItems(0).Text) Then
                SettingData.Instance.Directorypath2.Add(LI.SubItems(0).Text)
            Else
                MessageBox.Show("Directory/File2に入力されたパスは存在しません。" & vbCrLf & LI.SubItems(0).Text, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
        Next

        'Optionに設定されている内容をSettingDataに設定
        Call Me.SetOptionData()

        Return True

    End Function

    ''' <summary>
    '''   保存した設定内容を読み込みます。
    ''' </summary>
    Private Function ReadSetting() As Boolean

        ' If the settings file cannot be loaded, the controls keep their designer defaults and
        ' False is returned. The constructor ignores that result.
        If SettingData.LoadFromXmlFile() = True Then

            ' Setting a Checked property here raises the matching CheckedChanged handler, so
            ' dependent controls are enabled or disabled to match the loaded values.
            Me.ResultFilePath_CheckBox.Checked = SettingData.Instance.SpecifyResultFilePath
            Me.ResultFilePath_TextBox.Text = SettingData.Instance.ResultFilePath

            '以下の設定は、リバース
            Me.CheckDateTime_CheckBox.Checked = SettingData.Instance.CheckDateTime
            ' NumericUpDown.Value throws if the stored number lies outside the control's Minimum
            ' and Maximum, so a hand-edited settings file can break start-up here.
            Me.TimeDelay_NumericUpDown.Value = SettingData.Instance.TimeDelay
            Me.CheckSize_CheckBox.Checked = SettingData.Instance.CheckSize
            Me.CheckBinComp_CheckBox.Checked = SettingData.Instance.CheckBinComp

            ' Setting one radio button to True clears the others in its group, so only the last
            ' True of the three stays checked.
            Me.CheckAllBin_RadioButton.Checked = SettingData.Instance.CheckAllBin
            Me.CheckAllHash_RadioButton.Checked = SettingData.Instance.CheckAllHash
            Me.CheckBinAndHash_RadioButton.Checked = SettingData.Instance.CheckBinAndHash
            Me.BinaryCompSize_NumericUpDown.Value = SettingData.Instance.BinaryCompSize
            Me.DoCopyAndComp_CheckBox.Checked = SettingData.Instance.DoCopyAndComp
            Me.DoOverWrite_CheckBox.Checked = SettingData.Instance.DoOverWrite

            Me.SendMail_CheckBox.Checked = SettingData.Instance.SendMail
            Me.MailAddress_TextBox.Text = SettingData.Instance.MailAddress

            Return True

        Else
            Return False
        End If

    End Function

#End Region

#Region "Drag&Drop関連です。"

    ''' <summary>
    '''   ファイルパスをTextBoxに入れます。
    ''' </summary>
    Private Sub TextBox_DragEnter(ByVal sender As System.Object, _
                                  ByVal e As System.Windows.Forms.DragEventArgs) _
                                  Handles ResultFilePath_TextBox.DragEnter, _
                                          DestDirectory_TextBox.DragEnter, _
                                          Directory1_ListView.DragEnter, _
                                          Directory2_ListView.DragEnter, _
                                          SourcePath_ListView.DragEnter

        ' Only file-system drops are accepted. A copy cursor is shown for them and any other data
        ' type is refused.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If

    End Sub

    ''' <summary>
    '''   ファイルパスをTextBoxに入れます。
    ''' </summary>
    Private Sub TextBox_DragDrop(ByVal sender As System.Object, _
                                 ByVal e As System.Windows.Forms.DragEventArgs) _
                                 Handles ResultFilePath_TextBox.DragDrop, _
                                         DestDirectory_TextBox.DragDrop, _
                                         SourcePath_ListView.DragDrop, _
                                         Directory1_ListView.DragDrop, _
                                         Directory2_ListView.DragDrop

        ' FileDrop data is an array of full paths, one for each item dropped.
        Dim strFilePathArray() As String

        'ドラッグアンドドロップされたファイル(のパス)を配列に入れる
        strFilePathArray = CType(e.Data.GetData( _
                                DataFormats.FileDrop, False), String())

        '配列に複数のファイルが入ることを想定しているが、
        '配列は与えられた有限のやつだけを入れるので、
        'ファイルを複数D&Dされた場合、ここで複数のファイルを扱ってる事になる。
        Dim count As Integer
        ' Every dropped path is handled in turn. For the two text boxes this means the last path
        ' wins, while the list views get one row for each path that passes their checks.
        For count = 0 To strFilePathArray.Length - 1

            ' The sender is compared by reference to tell which of the five controls sharing this
            ' handler got the drop.
            If sender Is Me.ResultFilePath_TextBox Then

                '設定ファイルパスの場合
                Me.ResultFilePath_TextBox.Text = strFilePathArray(count)

            ElseIf sender Is Me.DestDirectory_TextBox Then

                ' A path that is not an existing directory is ignored by SetDestDirectory, and the
                ' previous destination and its free space stay in force.
                Call Me.SetDestDirectory(strFilePathArray(count))

                Call Me.SetFreeSpaceProgressBar()

            ElseIf sender Is Me.SourcePath_ListView Then

                ' The bar is refreshed after each path, so the percentage follows the running
                ' source total.
                Call Me.SetSourcePathListView(strFilePathArray(count))

                Call Me.SetFreeSpaceProgressBar()

            ElseIf sender Is Me.Directory1_ListView Then

                ' Drops on the two compare lists go through the same duplicate and existence
                ' checks as the add buttons.
                Call Me.SetListView(Me.Directory1_ListView, strFilePathArray(count))

            ElseIf sender Is Me.Directory2_ListView Then

                Call Me.SetListView(Me.Directory2_ListView, strFilePathArray(count))

            End If
        Next

    End Sub

#End Region

#Region "DirectoryとFreeSpaceProgressBarをセットします。"

    ''' <summary>
    '''   コピー先の空き容量とSourceサイズの割合を計算し、FreeSpaceProgressBarに反映します。
    ''' </summary>
    Private Sub SetFreeSpaceProgressBar()

        ' Until a destination has been set, the bar and labels are left as they are.
        If Me.mblnDestSet = True Then
            ' The result is the share of free space the sources would use, capped at 100. For
            ' example, 250 bytes of sources and 1000 free gives 25; 1500 against 1000 gives 150,
            ' which is shown as 100.
            Me.FreeSpaceProgressBar.Value = CInt(Math.Min(100, (Me.mlngSourceSize / Me.mlngFreeSpace) * 100))
            Me.AfterCopyFreeSpacePercent_Label.Text = Me.FreeSpaceProgressBar.Value.ToString & "%"
            ' This label shows the raw difference, so in the 1500 against 1000 example it shows
            ' -500 while the bar stays at 100.
            Me.AfterCopyFreeSpaceSize_Label.Text = (Me.mlngFreeSpace - Me.mlngSourceSize)
        End If

    End Sub

    ''' <summary>
    '''   コピー先ディレクトリをセットします。
    ''' </summary>
    Private Function SetDestDirectory(ByVal argStrPath As String) As Boolean

        ' A path that is not an existing directory returns False with nothing changed. The callers
        ' ignore the result.
        If System.IO.Directory.Exists(argStrPath) = True Then

            Me.DestDirectory_TextBox.Text = argStrPath
            ' Free space is read once, here. A later change on the disk is not seen until a
            ' destination is set again.
            Me.mlngFreeSpace = Library.GetFreeSpace(argStrPath)
            Me.FreeSpaceSize_Label.Text = Me.mlngFreeSpace
            Me.mblnDestSet = True
            Return True

        Else
            Return False
        End If

    End Function

    ''' <summary>
    '''   コンペア対象のディレクトリを選択された時の処理です。
    ''' </summary>
    Private Sub SetListView(ByVal argListView As ListView, ByVal argStrPath As String)

        ' The uniqueness check ignores letter case and runs before the existence check, so a path
        ' already in the list is reported as a duplicate even if it has since been removed.
        If Me.CheckUniqueSubItemOnListView(argListView, 0, argStrPath) = True Then

            If Library.CheckPath(argStrPath) = True Then

                ' Items.Add with a string puts the path in column 0, which is the column
                ' SetCompSettingData reads.
                argListView.Items.Add(argStrPath)

            Else
                MessageBox.Show("選択されたディレクトリ/ファイルは存在しません。" & vbCrLf & argStrPath, _
                                "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

        Else
            MessageBox.Show("すでに選択されています。", _
                            "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If


    End Sub

    ''' <summary>
    '''   コピー元にする対象のディレクトリを選択された時の処理です。
    ''' </summary>
    Private Sub SetSourcePathListView(ByVal argStrPath As String)

        'PathとFileNameに重複がない場合
        If Me.CheckUniqueSubItemOnListView(Me.SourcePath_ListView, 4, argStrPath) = True _
            AndAlso Me.CheckUniqueSubItemOnListView(Me.SourcePath_ListView, 0, _
                                                    System.IO.Path.GetFileName(argStrPath)) = True Then

            ' A path that is neither an existing directory nor an existing file falls through with
            ' no row and no message.
            If System.IO.Directory.Exists(argStrPath) = True Then
                ' A directory that contains the current destination is refused here, and
                ' CheckIsNotParentFolder shows its own message.
                If Me.CheckIsNotParentFolder(argStrPath) = True Then
                    Call Me.SetFolderSourcePathListView(argStrPath)
                End If

            ElseIf System.IO.File.Exists(argStrPath) = True Then
                ' Files skip the parent check, since a file cannot contain the destination.
                Call Me.SetFileSourcePathListView(argStrPath)

            Else
                '何もしない
            End If

        Else
            ' Rows are refused when the full path in column 4 matches, or when only the name in
            ' column 0 matches, both ignoring case. So two different folders that share a name
            ' cannot both be sources, and the size label is left as it was.
            MessageBox.Show("すでに選択されています。" & vbCrLf & System.IO.Path.GetFileName(argStrPath), _
                            "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        '合計サイズ
        Me.SourceSize_Label.Text = Me.mlngSourceSize

    End Sub

    ''' <summary>
    '''   コピー元にする対象の「フォルダ」を選択された時の処理です。
    ''' </summary>
    Private Function SetFolderSourcePathListView(ByVal argStrPath As String) As Boolean

        ' Rows built here use the column layout the rest of the form depends on: 0 name, 1 size in
        ' bytes, 2 type, 3 last modified, 4 full path.
        Dim objFso As Scripting.FileSystemObject
        Dim objFld As Scripting.Folder

        '選択中のマウスポインタを取得
        Dim currentCursor As Cursor = Cursor.Current
        '現在のマウスポインタを待機中の形(ぐるぐる)に変える
        Cursor.Current = Cursors.WaitCursor

        Try
            ' The Scripting FileSystemObject is used because its Folder object reports a size for
            ' the whole folder tree.
            objFso = New Scripting.FileSystemObjectClass
            objFld = objFso.GetFolder(argStrPath)
            ' Size walks the whole folder, so it is read once for the row and the total.
            Dim lngSize As Long = CLng(objFld.Size)

            'ファイルを一覧にする
            Dim SubItems() As String = {objFld.Name, _
                                        CStr(lngSize), _
                                        objFld.Type, _
                                        CStr(objFld.DateLastModified), _
                                        objFld.Path}

            '一覧に追加
            Me.SourcePath_ListView.Items.Add(New ListViewItem(SubItems))

            'サイズを設定
            Me.mlngSourceSize += lngSize

        Catch ex As Exception
            ' A folder whose size can't be read, such as one holding a folder the user may not
            ' read, is not added.
            MessageBox.Show(ex.Message & vbCrLf & "Path:" & argStrPath, _
                            "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            'マウスポインタを元に戻す
            Cursor.Current = currentCursor
        End Try

    End Function

    ''' <summary>
    '''   コピー元にする対象の「ファイル」を選択された時の処理です。
    ''' </summary>
    Private Function SetFileSourcePathListView(ByVal argStrPath As String) As Boolean

        ' Builds the same five-column row as the folder version, from the Scripting File object.
        Dim objFso As Scripting.FileSystemObject
        Dim objFile As Scripting.File

        ' The file's size is added to the running total, which SourceDelete_Button_Click later
        ' reduces by parsing column 1.
        objFso = New Scripting.FileSystemObjectClass
        objFile = objFso.GetFile(argStrPath)

        'ファイルを一覧にする
        Dim SubItems() As String = {objFile.Name, _
                                    CStr(objFile.Size), _
                                    objFile.Type, _
                                    CStr(objFile.DateLastModified), _
                                    objFile.Path}

        '一覧に追加
        Me.SourcePath_ListView.Items.Add(New ListViewItem(SubItems))

        'サイズを設定
        Me.mlngSourceSize += CLng(objFile.Size)


    End Function

#End Region

#Region "コンペア条件を記述するべくして付けられたすべての処理です。"

    ''' <summary>
    ''' The delay setting and its label only matter when date and time are compared, so they are
    ''' enabled only then.
    ''' </summary>
    Private Sub CheckDateTime_CheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckDateTime_CheckBox.CheckedChanged
        If Me.CheckDateTime_CheckBox.Checked = True Then
            Me.TimeDelay_NumericUpDown.Enabled = True
            Me.Label1.Enabled = True
        Else
            Me.TimeDelay_NumericUpDown.Enabled = False
            Me.Label1.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' When binary comparison is turned off, all three modes and the size box are disabled,
    ''' whichever mode is selected.
    ''' </summary>
    Private Sub CheckBinComp_CheckBox_CheckedChanged(ByVal sender As System.Object, _
                                                     ByVal e As System.EventArgs) _
                                                     Handles CheckBinComp_CheckBox.CheckedChanged
        If Me.CheckBinComp_CheckBox.Checked = True Then
            Me.CheckAllBin_RadioButton.Enabled = True
            Me.CheckAllHash_RadioButton.Enabled = True
            Me.CheckBinAndHash_RadioButton.Enabled = True
            ' On enabling, the radio handler is called directly so that the size box follows the
            ' mode that is already selected rather than staying disabled.
            Call Me.CheckBinAndHash_RadioButton_CheckedChanged(sender, e)
        Else
            Me.CheckAllBin_RadioButton.Enabled = False
            Me.CheckAllHash_RadioButton.Enabled = False
            Me.CheckBinAndHash_RadioButton.Enabled = False
            Me.BinaryCompSize_NumericUpDown.Enabled = False
            Me.Label2.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The size box is used only by the mixed binary and hash mode, so it is enabled only when that
    ''' radio button is checked.
    ''' </summary>
    Private Sub CheckBinAndHash_RadioButton_CheckedChanged(ByVal sender As System.Object, _
                                                           ByVal e As System.EventArgs) _
                                                           Handles CheckBinAndHash_RadioButton.CheckedChanged
        If Me.CheckBinAndHash_RadioButton.Checked Then
            Me.BinaryCompSize_NumericUpDown.Enabled = True
            Me.Label2.Enabled = True
        Else
            Me.BinaryCompSize_NumericUpDown.Enabled = False
            Me.Label2.Enabled = False
        End If
    End Sub

    Private Sub SetResultFilePath_Button_Click(ByVal sender As System.Object, _
                                               ByVal e As System.EventArgs) _
                                               Handles SetResultFilePath_Button.Click
        ' An open dialog is used to choose where the result will be written.
        Dim diag As OpenFileDialog = New OpenFileDialog()
        diag.InitialDirectory = ""
        diag.Filter = "テキストファイル(*.txt)|*.txt|すべてのファイル(*.*)|*.*"
        diag.FilterIndex = 1
        diag.Title = "保存するファイルを選択してください"
        diag.RestoreDirectory = True
        ' Both existence checks are off, so a new file name, or one in a folder that does not
        ' exist yet, can be chosen. Writability is checked later by CheckWritablePath.
        diag.CheckFileExists = False
        diag.CheckPathExists = False

        If diag.ShowDialog() = DialogResult.OK Then
            Me.ResultFilePath_TextBox.Text = diag.FileName
        End If
    End Sub

    ''' <summary>
    ''' The custom result path can be edited only when the box is ticked. Otherwise SetOptionData
    ''' uses the default path in the current directory.
    ''' </summary>
    Private Sub ResultFilePath_CheckBox_CheckedChanged(ByVal sender As System.Object, _
                                                       ByVal e As System.EventArgs) _
                                                       Handles ResultFilePath_CheckBox.CheckedChanged
        If Me.ResultFilePath_CheckBox.Checked = True Then
            Me.ResultFilePath_TextBox.Enabled = True
            Me.SetResultFilePath_Button.Enabled = True
        Else
            Me.ResultFilePath_TextBox.Enabled = False
            Me.SetResultFilePath_Button.Enabled = False
        End If
    End Sub

#End Region

#Region "コピー先ディレクトリを選択する処理です。"

    Private Sub SetDestDirectory_Button_Click(ByVal sender As System.Object, _
                                              ByVal e As System.EventArgs) _
                                              Handles SetDestDirectory_Button.Click
        ' The dialog opens at the process's current directory.
        Dim objFoldDialog As FolderBrowserDialog = New FolderBrowserDialog

        Dim currentPath As String = System.IO.Directory.GetCurrentDirectory()

        'ダイアログに表示する説明を設定する
        objFoldDialog.Description = "コピー先のディレクトリを選択してください。"
        'はじめのディレクトリを設定する
        objFoldDialog.SelectedPath = currentPath

        'ダイアログを表示する
        If objFoldDialog.ShowDialog() = DialogResult.OK Then

            '選択されたディレクトリ名を表示する
            Me.SetDestDirectory(objFoldDialog.SelectedPath)

            ' The bar is recomputed even if the chosen folder was refused, and the state from
            ' before is then shown again.
            Call Me.SetFreeSpaceProgressBar()
        End If

    End Sub

#End Region


#Region "ボタンを押下した時の処理です。"

    ''' <summary>
    '''   コピー元にする対象のディレクトリ・ファイルを選択するダイアログを表示します。
    ''' </summary>
    Private Sub SourceAdd_Button_Click(ByVal sender As System.Object, _
                                       ByVal e As System.EventArgs) _
                                       Handles SourceAdd_Button.Click
        ' Only folders can be picked here. Single files reach the source list only by drag and
        ' drop.
        Dim objFoldDialog As FolderBrowserDialog = New FolderBrowserDialog

        Dim currentPath As String = System.IO.Directory.GetCurrentDirectory()

        'ダイアログに表示する説明を設定する
        objFoldDialog.Description = "コピーしたいディレクトリを選択してください。"
        'はじめのディレクトリを設定する
        objFoldDialog.SelectedPath = currentPath

        'ダイアログを表示する
        If objFoldDialog.ShowDialog() = DialogResult.OK Then

            '選択されたディレクトリ名を表示する
            Call Me.SetSourcePathListView(objFoldDialog.SelectedPath)

            ' The bar is recomputed with the new running total, or left alone if no destination
            ' has been set.
            Call Me.SetFreeSpaceProgressBar()
        End If

    End Sub

    ''' <summary>
    '''   未選択のPathかをチェックします。
    ''' </summary>
    Private Function CheckUniqueSubItemOnListView(ByVal argListView As ListView, _
                                                  ByVal argSubItemIndex As Integer, _
                                                  ByVal argStrPath As String) As Boolean
        ' Returns True when no row's chosen column matches the path, ignoring case, and an empty
        ' list always gives True.
        Dim LI As ListViewItem
        For Each LI In argListView.Items
            ' Both sides are lowered, so for example C:\Data and c:\data count as the same entry.
            If LI.SubItems(argSubItemIndex).Text.ToLower = argStrPath.ToLower Then
                Return False
            End If
        Next

        Return True

    End Function

    Private Sub SourceAllDelete_Button_Click(ByVal sender As System.Object, _
                                             ByVal e As System.EventArgs) _
                                             Handles SourceAllDelete_Button.Click
        ' Clearing the rows and resetting the total together keeps the total equal to the sum of
        ' column 1 of the remaining rows.
        Me.SourcePath_ListView.Items.Clear()

        '合計サイズを更新
        Me.mlngSourceSize = 0
        Me.SourceSize_Label.Text = Me.mlngSourceSize

        '空き容量ProgressBar
        Call Me.SetFreeSpaceProgressBar()
    End Sub

    Private Sub SourceDelete_Button_Click(ByVal sender As System.Object, _
                                          ByVal e As System.EventArgs) _
                                          Handles SourceDelete_Button.Click

        Dim LI As ListViewItem
        For Each LI In Me.SourcePath_ListView.SelectedItems
            ' Each removed row's size in column 1 is taken off the running total, which keeps the
            ' total in step with the rows that remain.
            LI.Remove()

            '合計サイズを更新
            Me.mlngSourceSize -= CLng(LI.SubItems(1).Text)
        Next

        ' The label and bar are refreshed once, after all selected rows have been handled.
        Me.SourceSize_Label.Text = Me.mlngSourceSize

        '空き容量ProgressBar
        Call Me.SetFreeSpaceProgressBar()
    End Sub

    ''' <summary>
    '''   自分の親フォルダを設定していないかをチェックします。
    ''' </summary>
    Private Function CheckIsNotParentFolder(ByVal argStrPath As String) As Boolean
        '親フォルダを設定している場合
        If Me.mblnDestSet = True AndAlso System.IO.Directory.Exists(argStrPath) = True Then
            ' The prefix test below compares the destination's text with a trailing separator
            ' against the source with exactly one trailing separator, so partial name matches are
            ' not treated as parents.
            If Not Me.DestDirectory_TextBox.Text = argStrPath Then
                ' A source that is a folder above the destination is rejected, whatever the case.
                ' For example, source C:\Data with destination C:\Data\Backup is refused, while
                ' C:\Data with C:\DataBackup passes. A source equal to the destination passes the
                ' check above.
                Dim sep As Char = System.IO.Path.DirectorySeparatorChar
                If (Me.DestDirectory_TextBox.Text & sep).StartsWith(argStrPath.TrimEnd(sep) & sep, StringComparison.OrdinalIgnoreCase) Then
                    MessageBox.Show("コピー先ディレクトリの親ディレクトリは設定できません。" & vbCrLf & _
                                    "Path:" & argStrPath, _
                                    "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End If
            End If
        End If

        ' Without a destination, or for a path that is not an existing directory, the check
        ' passes.
        Return True

    End Function

    Private Sub CopyStart_Button_Click(ByVal sender As System.Object, _
                                       ByVal e As System.EventArgs) _
                                       Handles CopyStart_Button.Click

        ' The destination is checked again at start time, since the text box can hold a path that
        ' was typed or deleted after it was chosen.
        If System.IO.Directory.Exists(Me.DestDirectory_TextBox.Text) = True Then
            SettingData.Instance.DestPath = Me.DestDirectory_TextBox.Text
        Else
            MessageBox.Show("コピー先ディレクトリに選択されているパスは存在しません。", _
                                       "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        ' The source list is rebuilt from column 4 of every row on each click, so rows removed
        ' from the view never reach the job.
        SettingData.Instance.SourcePath.Clear()

        Dim LS As ListViewItem
        If Not Me.SourcePath_ListView.Items.Count = 0 Then
            For Each LS In Me.SourcePath_ListView.Items

                ' Each source is checked again against the destination as it is now. A destination
                ' chosen after the sources were added may lie inside one of them, and the first
                ' such source stops the copy.
                If Me.CheckIsNotParentFolder(LS.SubItems(4).Text) = False Then
                    Return
                End If

                SettingData.Instance.SourcePath.Add(LS.SubItems(4).Text)
            Next
        Else
            MessageBox.Show("コピー元ディレクトリ/ファイルを選択してください。", _
                                       "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        '空き容量に余裕がない場合
        If (Me.mlngFreeSpace - Me.mlngSourceSize) < 300000000 Then   '約300MB以下なら残り容量不足とみなす
            ' The check uses the free space read when the destination was set. For example,
            ' 1,000,000,000 free minus 800,000,000 of sources leaves 200,000,000, which is under
            ' the margin, so the copy is refused.
            MessageBox.Show("空き容量が少なすぎます。", _
                                       "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        ' Options are stored only after every copy check has passed, and before the result path is
        ' tested below.
        Call Me.SetOptionData()

        'コピーした後にコンペアする場合は
        If SettingData.Instance.DoCopyAndComp = True Then
            ' The result file is needed only when a compare follows the copy, so a copy alone
            ' skips this check.
            If Library.CheckWritablePath(SettingData.Instance.ResultFilePath) = False Then
                Return
            End If
        End If

        '各ボタンの活性制御
        Me.CompStart_Button.Enabled = False
        Me.CompCancel_Button.Enabled = False
        Me.CopyStart_Button.Enabled = False
        Me.CopyStart_Button.Visible = False
        Me.CopyCancel_Button.Enabled = True
        Me.CopyCancel_Button.Visible = True

        ' Unlike the compare job, the Replication object gets no init call before it is handed to
        ' the worker.
        Dim Rep As Replication = New Replication()

        '実行中にボタンを押せなくすることはサポート外
        'だが、最低限クリックできなくはしておく
        'ただし、キャンセルは有効
        Me.bgWorker2.RunWorkerAsync(Rep)

    End Sub

#End Region

#Region "メールに関してです。"

    Private Sub SendMail_CheckBox_CheckedChanged(ByVal sender As System.Object, _
                                                 ByVal e As System.EventArgs) _
                                                 Handles SendMail_CheckBox.CheckedChanged
        ' The address box is editable only while mail is turned on, but its text is stored in
        ' either case.
        If Me.SendMail_CheckBox.Checked Then
            Me.MailAddress_TextBox.Enabled = True
        Else
            Me.MailAddress_TextBox.Enabled = False
        End If
    End Sub

#End Region

#Region "その他の処理です。"

    ''' <summary>
    '''   閉じられるときの処理です。
    ''' </summary>
    Private Sub Form1_Closing(ByVal sender As Object, _
                              ByVal e As System.ComponentModel.CancelEventArgs) _
                              Handles MyBase.Closing

        ' The current screen options are written to the XML file on close, so changes made during
        ' the session are kept without saving after every edit.
        Call Me.SetOptionData()

        '速度向上のため終了時に保存する。
        SettingData.SaveToXmlFile()

    End Sub


    ''' <summary>
    '''   アプリケーションを終了するときの処理です。
    ''' </summary>
    Private Sub 終了ToolStripMenuItem_Click(ByVal sender As System.Object, _
                                            ByVal e As System.EventArgs) _
                                            Handles 終了ToolStripMenuItem.Click

        ' Saves the same way as the closing handler, before Application.Exit shuts the application
        ' down.
        Call Me.SetOptionData()

        '速度向上のため終了時に保存する。
        SettingData.SaveToXmlFile()

        Application.Exit()

    End Sub

    ''' <summary>
    '''   アプリケーションのバージョンを表示します。
    ''' </summary>
    Private Sub VERSIONToolStripMenuItem_Click(ByVal sender As System.Object, _
                                               ByVal e As System.EventArgs) _
                                               Handles VERSIONToolStripMenuItem.Click
        ' The version dialog is shown modally, with this form as its owner.
        Dim about As AboutCTU = New AboutCTU
        about.ShowDialog(Me)
    End Sub


    ''' <summary>
    '''   Compareを実行します。
    ''' </summary>
    Private Sub RUNCOMPAREToolStripMenuItem_Click(ByVal sender As System.Object, _
                                                  ByVal e As System.EventArgs)

        ' Calls the compare click handler directly, so the same validation and worker start apply.
        Me.CompStart_Click(sender, e)

    End Sub

#End Region

    ''' <summary>
    ''' This handler serves both add buttons, and the sender picks which compare list receives the
    ''' chosen folder.
    ''' </summary>
    Private Sub DirectoryAdd_Button_Click(ByVal sender As System.Object, _
                                          ByVal e As System.EventArgs) _
                                          Handles Directory1Add_Button.Click, Directory2Add_Button.Click
        Dim objFoldDialog As FolderBrowserDialog = New FolderBrowserDialog

        Dim currentPath As String = System.IO.Directory.GetCurrentDirectory()

        'ダイアログに表示する説明を設定する
        objFoldDialog.Description = "比較したいディレクトリを選択してください。"
        'はじめのディレクトリを設定する
        objFoldDialog.SelectedPath = currentPath

        'ダイアログを表示する
        If objFoldDialog.ShowDialog() = DialogResult.OK Then

            ' Any sender other than the first add button goes to the second list.
            If sender Is Me.Directory1Add_Button Then
                Call Me.SetListView(Me.Directory1_ListView, objFoldDialog.SelectedPath)
            Else
                Call Me.SetListView(Me.Directory2_ListView, objFoldDialog.SelectedPath)
            End If

        End If
    End Sub

    Private Sub DirectoryDelete_Button_Click(ByVal sender As System.Object, _
                                             ByVal e As System.EventArgs) _
                                             Handles Directory1Delete_Button.Click, Directory2Delete_Button.Click

        ' The sender picks which compare list loses its selected rows. No size total is kept for
        ' these lists.
        Dim LV As ListView
        If sender Is Me.Directory1Delete_Button Then
            LV = Me.Directory1_ListView
        Else
            LV = Me.Directory2_ListView
        End If

        Dim LI As ListViewItem
        For Each LI In LV.SelectedItems
            LI.Remove()
        Next

    End Sub

    Private Sub DirectoryAllDelete_Button_Click(ByVal sender As System.Object, _
                                                ByVal e As System.EventArgs) _
                                                Handles Directory1AllDelete_Button.Click, Directory2AllDelete_Button.Click
        ' Clears only the list that belongs to the button clicked, and the other list is left
        ' untouched.
        If sender Is Me.Directory1AllDelete_Button Then
            Me.Directory1_ListView.Items.Clear()
        Else
            Me.Directory2_ListView.Items.Clear()
        End If
    End Sub
End Class
