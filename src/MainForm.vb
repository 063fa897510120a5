''' <summary>
''' メイン画面のクラス
''' </summary>
Public Partial Class MainForm
    Private initialized As Boolean = True   ' 初期状態フラグ
    Private fileList As List(Of String)     ' ファイルリスト
    Private configPath As String            ' 設定ファイルのパス

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    Public Sub New()
        Me.InitializeComponent()

        'Insert version into title bar.
        Me.fileList = New List(Of String)
        Me.Text &= " - ver. " & Me.VersionNumber

        'Initialize configuration file path.
        Me.configPath = IO.Directory.GetCurrentDirectory & IO.Path.DirectorySeparatorChar & "ClXlsUnifier.conf"
    End Sub

    ''' <summary>
    ''' バージョンを取得する
    ''' </summary>
    ''' <returns>修正番号付きバージョン</returns>
    Private Function VersionNumber() As String
        Dim ver As System.Diagnostics.FileVersionInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location)
        Dim vStr As String = ver.ProductVersion
        Return vStr.Substring(0, vStr.LastIndexOf("."))
    End Function

    ''' ------------------------------------------------------------
    ''' ↓以下イベント関連↓
    ''' 
    ''' 画面がロードされた時
    ''' </summary>
    ''' <param name="sender">イベント発生元オブジェクト</param>
    ''' <param name="e">イベントデータ</param>
    Sub MainFormLoad(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.LoadSettings()
    End Sub

    ''' <summary>
    ''' 画面が閉じた時
    ''' </summary>
    ''' <param name="sender">イベント発生元オブジェクト</param>
    ''' <param name="e">イベントデータ</param>
    Sub MainFormFormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        Me.SaveSettings()
    End Sub

    ''' <summary>
    ''' 実行ボタンをクリック時の処理
    ''' </summary>
    ''' <param name="sender">イベント発生元オブジェクト</param>
    ''' <param name="e">イベントデータ</param>
    Sub BtnExecuteClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Cancelling returns before any control or flag is touched, so the form stays fully
        ' editable.
        If MsgBoxResult.Cancel = MsgBox("処理を開始します", MsgBoxStyle.OkCancel, " ") Then
            Return
        End If
        Me.Cursor = Cursors.WaitCursor
        Me.btnExecute.Enabled = False
        Me.DisableCtrls()

        ' Clearing this flag stops CheckListItemCount from re-enabling the execute button after a
        ' run. Only BtnClearAllClick, or emptying the list, sets it back to True.
        Me.initialized = False

        Dim cXlsUnifier As ClXlsUnifier.ClExcelUnifier
        Dim status As Boolean

        Try
            ' The zoom combo text is parsed here, so a non-numeric zoom also lands in this handler
            ' along with any failure to create the Excel unifier.
            cXlsUnifier = New ClXlsUnifier.ClExcelUnifier(Integer.Parse(Me.cbZoom.Text), Me.radPageBreakPreview.Checked)
        Catch ex As Exception
            MsgBox("Microsoft®Excel®がインストールされているか確認してください。")
            Me.Cursor = Cursors.Default
            ' Undoes the DisableCtrls and button changes above so the user can try again.
            Me.EnableCtrls()
            Me.btnExecute.Enabled = True
            Return
        End Try

        Dim cnt As Integer = 0
        ' The bar's maximum is the count of all rows. It is incremented for every row, target or
        ' not, so it always ends full.
        Me.pgBar1.Maximum = Me.listView1.Items.Count
        For Each itm As ListViewItem In Me.listView1.Items
            '対象ファイルのみ処理
            If itm.SubItems(0).Text = "*" Then
                status = False
                Try
                    status = cXlsUnifier.Execute(itm.SubItems(1).Text, Me.txtPassword.Text, Me.txtPassword2.Text, Me.chkHoldTimestamp.Checked)
                    If status Then
                        itm.SubItems(0).Text = "o"
                        itm.SubItems(2).Text = "完了"
                    Else
                        itm.SubItems(0).Text = "x"
                        itm.SubItems(2).Text = "失敗"
                    End If
                Catch ex As Exception
                    ' An exception from Execute is reported on that row only, and the loop goes on
                    ' to the next file.
                    itm.SubItems(0).Text = "x"
                    itm.SubItems(2).Text = "ファイルが開けません"
                End Try
            End If
            ' Lets the form repaint the progress bar and the row marks between files. Input
            ' controls are already disabled.
            Application.DoEvents()
            Me.pgBar1.Increment(1)
            cnt += 1
            ' cnt counts every row visited, not only processed ones. With 5 rows of which 2 are
            ' targets, the label ends at "5 /".
            Me.lblFileCountDone.Text = cnt.ToString & " /"
        Next

        Me.Cursor = Cursors.Default

        MsgBox("処理が終了しました", MsgBoxStyle.OkOnly, " ")

        ' Only clear-all and the list come back after a run. The other controls and the execute
        ' button stay disabled until BtnClearAllClick calls EnableCtrls.
        Me.btnClearAll.Enabled = True
        Me.listView1.Enabled = True
    End Sub

    ''' <summary>
    ''' ファイルがドロップされた時の処理
    ''' </summary>
    ''' <param name="sender">イベント発生元オブジェクト</param>
    ''' <param name="e">イベントデータ</param>
    Sub ListView1DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs)

        'ドラッグされたファイル/フォルダのパスを取得
        Dim fileNames() As String = CType(e.Data.GetData(DataFormats.FileDrop, False), String())

        Dim targetStrs As New List(Of String)

        'ファイル/フォルダの中からExcelファイルのみリストに追加
        For Each path As String In fileNames
            ' One dropped folder can add many paths here, since every dropped path is expanded
            ' before the duplicate check below.
            targetStrs.AddRange(ClFileStatus.GetFilesRecursive(path))
        Next

        For Each Str As String In targetStrs
            ' fileList mirrors column 1 of the list and is used to skip paths that are already
            ' listed. The removal handlers keep it in step.
            If Not Me.fileList.Contains(Str) Then
                Me.listView1.Items.Add(ClExcelUnifier.filenameToListViewItem(Str))
                Me.fileList.Add(Str)
            End If
        Next

        ' Refreshes the file count and enables execute when rows exist and no run has happened
        ' since the last reset.
        Me.CheckListItemCount()
    End Sub

    ''' <summary>
    ''' ドラッグ＆ドロップの中でマウスオーバーした時の処理
    ''' </summary>
    ''' <param name="sender">イベント発生元オブジェクト</param>
    ''' <param name="e">イベントデータ</param>
    Sub ListView1DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs)
        ' Only file or folder drops are accepted, and the Copy effect lets DragDrop fire.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            '｢ファイル｣のドラッグの時、使用可の結果をもたらすドロップエフェクトを行う
            e.Effect = DragDropEffects.Copy
        Else
            'それ以外は受け付けない
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' 全部クリアボタンがクリックされた時の処理
    ''' </summary>
    ''' <param name="sender">イベント発生元オブジェクト</param>
    ''' <param name="e">イベントデータ</param>
    Sub BtnClearAllClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Returns the form to its start state: list, path set, progress, labels and initialized
        ' flag all reset, and the controls re-enabled.
        Me.listView1.Items.Clear()
        Me.EnableCtrls()
        Me.initialized = True
        Me.fileList.Clear()
        Me.pgBar1.Value = 0
        Me.lblFileCount.Text = "0 Files."
        Me.lblFileCountDone.Text = ""
    End Sub

    ''' <summary>
    ''' 選択クリアボタンがクリックされた時の処理
    ''' </summary>
    ''' <param name="sender">イベント発生元オブジェクト</param>
    ''' <param name="e">イベントデータ</param>
    Sub BtnClearSelectedClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        For Each li As ListViewItem In Me.listView1.SelectedItems
            Me.listView1.Items.Remove(li)
            ' The path in column 1 is removed from fileList too, so the same file can be dropped
            ' again later.
            Me.fileList.Remove(li.SubItems(1).Text)
        Next
        Me.CheckListItemCount()
    End Sub

    ''' <summary>
    ''' 対象外をクリアボタンがクリックされた時の処理
    ''' </summary>
    ''' <param name="sender">イベント発生元オブジェクト</param>
    ''' <param name="e">イベントデータ</param>
    Sub BtnClearNonTargetClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The items are copied into an ArrayList first, so removing rows does not disturb the loop
        ' over them.
        For Each li As ListViewItem In New ArrayList(Me.listView1.Items)
            If li.SubItems(0).Text = "-" Then
                Me.listView1.Items.Remove(li)
                Me.fileList.Remove(li.SubItems(1).Text)
            End If
        Next
        Me.CheckListItemCount()
    End Sub

    ''' ------------------------------------------------------------
    ''' ↓以下メソッド↓
    ''' 
    ''' コントロールを全て無効にする
    ''' </summary>
    Private Sub DisableCtrls()
        ' btnExecute is not in this set. Callers enable or disable it on their own.
        Me.listView1.Enabled = False
        Me.btnClearAll.Enabled = False
        Me.btnClearSelected.Enabled = False
        Me.btnClearNonTarget.Enabled = False
        Me.radNormalView.Enabled = False
        Me.radPageBreakPreview.Enabled = False
        Me.cbZoom.Enabled = False
        Me.txtPassword.Enabled = False
        Me.txtPassword2.Enabled = False
        Me.chkUseSamePw.Enabled = False
        Me.chkHoldTimestamp.Enabled = False
    End Sub

    ''' <summary>
    ''' コントロールを全て有効にする
    ''' </summary>
    Private Sub EnableCtrls()
        Me.listView1.Enabled = True
        Me.btnClearAll.Enabled = True
        Me.btnClearSelected.Enabled = True
        Me.btnClearNonTarget.Enabled = True
        Me.radNormalView.Enabled = True
        Me.radPageBreakPreview.Enabled = True
        Me.cbZoom.Enabled = True
        Me.txtPassword.Enabled = True
        Me.txtPassword2.Enabled = True
        Me.chkUseSamePw.Enabled = True
        Me.chkHoldTimestamp.Enabled = True
    End Sub

    ''' <summary>
    ''' 状況に応じて実行ボタンや各種ボタンの制御を行う
    ''' </summary>
    Private Sub CheckListItemCount()
        ' With rows present, execute is enabled only while initialized is True, so rows dropped
        ' after a finished run do not enable it.
        If 0 < Me.listView1.Items.Count Then
            If Me.initialized Then
                Me.btnExecute.Enabled = True
            End If
        Else
            ' An empty list counts as a fresh start, so after a run, removing every row lets the
            ' next drop enable execute again.
            Me.initialized = True
        End If
        Me.lblFileCount.Text = Me.listView1.Items.Count.ToString & " Files."
    End Sub

    ''' <summary>
    ''' コントロールの設定を保存する
    ''' </summary>
    Private Sub SaveSettings()
        ' Runs from MainFormFormClosed and stores window geometry, view mode, zoom text, both
        ' password fields and both checkbox states.
        Dim settings As ClSettings = New ClSettings()

        settings.WindowLocation = Me.Location
        settings.WindowSize = Me.Size

        settings.IsNormalView = Me.radNormalView.Checked
        settings.Zoom = Me.cbZoom.Text

        settings.Password = Me.txtPassword.Text
        settings.PwSaving = Me.txtPassword2.Text
        settings.UseSamePw = Me.chkUseSamePw.Checked
        settings.HoldTimestamp = Me.chkHoldTimestamp.Checked

        '次起動時に読み込み時の設定を適用させるか
        settings.Saved = True

        ' Saved is always written as True here. LoadSettings applies the stored values only when
        ' this flag reads back True.
        ClSettingsProvider.Save(Me.configPath, settings)
    End Sub

    ''' <summary>
    ''' コントロールの設定を読み込む
    ''' </summary>
    Private Sub LoadSettings()

        Dim settings As ClSettings
        Try
            ' Any failure, such as a missing or unreadable file, is swallowed by the empty Catch,
            ' and the designer defaults stay in place.
            settings = ClSettingsProvider.Load(Of ClSettings)(Me.configPath)
            If Not settings.Saved Then Exit Sub

            ' If an exception occurs partway, the values assigned before it stay applied and the
            ' rest keep their defaults.
            Me.Size = settings.WindowSize
            Me.Location = settings.WindowLocation

            Me.radNormalView.Checked = settings.IsNormalView
            Me.cbZoom.Text = settings.Zoom

            Me.txtPassword.Text = settings.Password
            Me.txtPassword2.Text = settings.PwSaving
            Me.chkUseSamePw.Checked = settings.UseSamePw
            Me.chkHoldTimestamp.Checked = settings.HoldTimestamp
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' 「共通」チェック時の動作
    ''' </summary>
    ''' <param name="sender">イベント発生元オブジェクト</param>
    ''' <param name="e">イベントデータ</param>
    Sub ChkUseSamePwCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' While checked, the second password box is read-only and takes a copy of the first.
        ' Unchecking keeps the copied text but makes the box editable again.
        If Me.chkUseSamePw.Checked Then
            Me.txtPassword2.ReadOnly = True
            ' Also runs on edits to txtPassword, so the copy follows the read password.
            Me.txtPassword2.Text = Me.txtPassword.Text
        Else
            Me.txtPassword2.ReadOnly = False
        End If
    End Sub
End Class
