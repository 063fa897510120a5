Partial Class MainForm
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Designer variable used to keep track of non-visual components.
	''' </summary>
	Private components As System.ComponentModel.IContainer
	
	''' <summary>
	''' Disposes resources used by the form.
	''' </summary>
	''' <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
	Protected Overrides Sub Dispose (disposing As Boolean)
		If disposing Then
			If components IsNot Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub
	
	''' <summary>
	''' This method is required for Windows Forms designer support.
	''' Do not change the method contents inside the source code editor. The Forms designer might
	''' not be able to load this method if it was changed manually.
	''' </summary>
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
		Me.btnExecute = New System.Windows.Forms.Button
		Me.cbZoom = New System.Windows.Forms.ComboBox
		Me.lblZoom = New System.Windows.Forms.Label
		Me.lblZoomUnit = New System.Windows.Forms.Label
		Me.radNormalView = New System.Windows.Forms.RadioButton
		Me.radPageBreakPreview = New System.Windows.Forms.RadioButton
		Me.listView1 = New System.Windows.Forms.ListView
		Me.header1 = (New System.Windows.Forms.ColumnHeader)
		Me.header2 = (New System.Windows.Forms.ColumnHeader)
		Me.header3 = (New System.Windows.Forms.ColumnHeader)
		Me.splitContainer1 = New System.Windows.Forms.SplitContainer
		Me.chkUseSamePw = New System.Windows.Forms.CheckBox
		Me.chkHoldTimestamp = New System.Windows.Forms.CheckBox
		Me.txtPassword2 = New System.Windows.Forms.TextBox
		Me.txtPassword = New System.Windows.Forms.TextBox
		Me.lblPassword2 = New System.Windows.Forms.Label
		Me.lblPassword = New System.Windows.Forms.Label
		Me.statusStrip1 = New System.Windows.Forms.StatusStrip
		Me.pgBar1 = New System.Windows.Forms.ToolStripProgressBar
		Me.lblFileCountDone = New System.Windows.Forms.ToolStripStatusLabel
		Me.lblFileCount = New System.Windows.Forms.ToolStripStatusLabel
		Me.btnClearNonTarget = New System.Windows.Forms.Button
		Me.btnClearSelected = New System.Windows.Forms.Button
		Me.btnClearAll = New System.Windows.Forms.Button
		Me.lblView = New System.Windows.Forms.Label
		Me.toolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		CType(Me.splitContainer1,System.ComponentModel.ISupportInitialize).BeginInit
		Me.splitContainer1.Panel1.SuspendLayout
		Me.splitContainer1.Panel2.SuspendLayout
		Me.splitContainer1.SuspendLayout
		Me.statusStrip1.SuspendLayout
		Me.SuspendLayout
		'
		'btnExecute
		'
		Me.btnExecute.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.btnExecute.Cursor = System.Windows.Forms.Cursors.Hand
		Me.btnExecute.Enabled = false
		Me.btnExecute.Location = New System.Drawing.Point(512, 3)
		Me.btnExecute.Name = "btnExecute"
		Me.btnExecute.Size = New System.Drawing.Size(100, 72)
		Me.btnExecute.TabIndex = 1
		Me.btnExecute.Text = "実行(&E)"
		Me.toolTip1.SetToolTip(Me.btnExecute, "一覧にあるExcelファイルに対して処理を開始します。")
		Me.btnExecute.UseVisualStyleBackColor = true
		AddHandler Me.btnExecute.Click, AddressOf Me.BtnExecuteClick
		'
		'cbZoom
		'
		Me.cbZoom.FormattingEnabled = true
		Me.cbZoom.Items.AddRange(New Object() {"200", "125", "100", "90", "85", "80", "75", "70"})
		Me.cbZoom.Location = New System.Drawing.Point(338, 5)
		Me.cbZoom.Name = "cbZoom"
		Me.cbZoom.Size = New System.Drawing.Size(52, 20)
		Me.cbZoom.TabIndex = 2
		Me.cbZoom.Text = "85"
		Me.toolTip1.SetToolTip(Me.cbZoom, "一覧にあるExcelファイルの表示倍率を全て指定した％に統一します。")
		'
		'lblZoom
		'
		Me.lblZoom.Location = New System.Drawing.Point(282, 3)
		Me.lblZoom.Name = "lblZoom"
		Me.lblZoom.Size = New System.Drawing.Size(50, 23)
		Me.lblZoom.TabIndex = 3
		Me.lblZoom.Text = "ズーム(&Z)"
		Me.lblZoom.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'lblZoomUnit
		'
		Me.lblZoomUnit.Location = New System.Drawing.Point(396, 3)
		Me.lblZoomUnit.Name = "lblZoomUnit"
		Me.lblZoomUnit.Size = New System.Drawing.Size(22, 23)
		Me.lblZoomUnit.TabIndex = 4
		Me.lblZoomUnit.Text = "%"
		Me.lblZoomUnit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'radNormalView
		'
		Me.radNormalView.Location = New System.Drawing.Point(41, 2)
		Me.radNormalView.Name = "radNormalView"
		Me.radNormalView.Size = New System.Drawing.Size(94, 24)
		Me.radNormalView.TabIndex = 5
		Me.radNormalView.Text = "標準ビュー(&N)"
		Me.toolTip1.SetToolTip(Me.radNormalView, "一覧にあるExcelファイルを全て標準ビューに統一します。")
		Me.radNormalView.UseVisualStyleBackColor = true
		'
		'radPageBreakPreview
		'
		Me.radPageBreakPreview.Checked = true
		Me.radPageBreakPreview.Location = New System.Drawing.Point(141, 2)
		Me.radPageBreakPreview.Name = "radPageBreakPreview"
		Me.radPageBreakPreview.Size = New System.Drawing.Size(135, 24)
		Me.radPageBreakPreview.TabIndex = 6
		Me.radPageBreakPreview.TabStop = true
		Me.radPageBreakPreview.Text = "改ページプレビュー(&B)"
		Me.toolTip1.SetToolTip(Me.radPageBreakPreview, "一覧にあるExcelファイルを全て改ページプレビューに統一します。")
		Me.radPageBreakPreview.UseVisualStyleBackColor = true
		'
		'listView1
		'
		Me.listView1.AllowDrop = true
		Me.listView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.header1, Me.header2, Me.header3})
		Me.listView1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.listView1.FullRowSelect = true
		Me.listView1.GridLines = true
		Me.listView1.Location = New System.Drawing.Point(0, 0)
		Me.listView1.Name = "listView1"
		Me.listView1.Size = New System.Drawing.Size(624, 339)
		Me.listView1.TabIndex = 7
		Me.toolTip1.SetToolTip(Me.listView1, "ここに処理したいExcelファイルやフォルダをドラッグ＆ドロップします。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "読取専用ファイルや隠しファイルは処理されません。")
		Me.listView1.UseCompatibleStateImageBehavior = false
		Me.listView1.View = System.Windows.Forms.View.Details
		AddHandler Me.listView1.DragDrop, AddressOf Me.ListView1DragDrop
		AddHandler Me.listView1.DragEnter, AddressOf Me.ListView1DragEnter
		'
		'header1
		'
		Me.header1.Text = ""
		Me.header1.Width = 25
		'
		'header2
		'
		Me.header2.Text = "対象ファイル"
		Me.header2.Width = 430
		'
		'header3
		'
		Me.header3.Text = "状態"
		Me.header3.Width = 140
		'
		'splitContainer1
		'
		Me.splitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.splitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
		Me.splitContainer1.IsSplitterFixed = true
		Me.splitContainer1.Location = New System.Drawing.Point(0, 0)
		Me.splitContainer1.Margin = New System.Windows.Forms.Padding(0)
		Me.splitContainer1.Name = "splitContainer1"
		Me.splitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
		'
		'splitContainer1.Panel1
		'
		Me.splitContainer1.Panel1.Controls.Add(Me.listView1)
		Me.splitContainer1.Panel1MinSize = 100
		'
		'splitContainer1.Panel2
		'
		Me.splitContainer1.Panel2.Controls.Add(Me.chkUseSamePw)
		Me.splitContainer1.Panel2.Controls.Add(Me.chkHoldTimestamp)
		Me.splitContainer1.Panel2.Controls.Add(Me.txtPassword2)
		Me.splitContainer1.Panel2.Controls.Add(Me.txtPassword)
		Me.splitContainer1.Panel2.Controls.Add(Me.lblPassword2)
		Me.splitContainer1.Panel2.Controls.Add(Me.lblPassword)
		Me.splitContainer1.Panel2.Controls.Add(Me.statusStrip1)
		Me.splitContainer1.Panel2.Controls.Add(Me.btnClearNonTarget)
		Me.splitContainer1.Panel2.Controls.Add(Me.btnClearSelected)
		Me.splitContainer1.Panel2.Controls.Add(Me.btnClearAll)
		Me.splitContainer1.Panel2.Controls.Add(Me.lblView)
		Me.splitContainer1.Panel2.Controls.Add(Me.lblZoomUnit)
		Me.splitContainer1.Panel2.Controls.Add(Me.btnExecute)
		Me.splitContainer1.Panel2.Controls.Add(Me.lblZoom)
		Me.splitContainer1.Panel2.Controls.Add(Me.radNormalView)
		Me.splitContainer1.Panel2.Controls.Add(Me.cbZoom)
		Me.splitContainer1.Panel2.Controls.Add(Me.radPageBreakPreview)
		Me.splitContainer1.Panel2MinSize = 75
		Me.splitContainer1.Size = New System.Drawing.Size(624, 442)
		Me.splitContainer1.SplitterDistance = 339
		Me.splitContainer1.SplitterWidth = 3
		Me.splitContainer1.TabIndex = 8
		'
		'chkUseSamePw
		'
		Me.chkUseSamePw.AutoSize = true
		Me.chkUseSamePw.Location = New System.Drawing.Point(362, 31)
		Me.chkUseSamePw.Name = "chkUseSamePw"
		Me.chkUseSamePw.Size = New System.Drawing.Size(48, 16)
		Me.chkUseSamePw.TabIndex = 13
		Me.chkUseSamePw.Text = "共通"
		Me.toolTip1.SetToolTip(Me.chkUseSamePw, "読込時と同じパスワードで保存する時はチェックします。")
		Me.chkUseSamePw.UseVisualStyleBackColor = true
		AddHandler Me.chkUseSamePw.CheckedChanged, AddressOf Me.ChkUseSamePwCheckedChanged
		'
		'chkHoldTimestamp
		'
		Me.chkHoldTimestamp.AutoSize = true
		Me.chkHoldTimestamp.Location = New System.Drawing.Point(12, 56)
		Me.chkHoldTimestamp.Name = "chkHoldTimestamp"
		Me.chkHoldTimestamp.Size = New System.Drawing.Size(135, 16)
		Me.chkHoldTimestamp.TabIndex = 13
		Me.chkHoldTimestamp.Text = "タイムスタンプを維持(&H)"
		Me.toolTip1.SetToolTip(Me.chkHoldTimestamp, "タイムスタンプを更新したくない場合はチェックします。")
		Me.chkHoldTimestamp.UseVisualStyleBackColor = true
		'
		'txtPassword2
		'
		Me.txtPassword2.Location = New System.Drawing.Point(256, 29)
		Me.txtPassword2.MaxLength = 255
		Me.txtPassword2.Name = "txtPassword2"
		Me.txtPassword2.Size = New System.Drawing.Size(100, 19)
		Me.txtPassword2.TabIndex = 12
		Me.toolTip1.SetToolTip(Me.txtPassword2, "Excelファイルを保存する時に設定するパスワードを指定します。")
		'
		'txtPassword
		'
		Me.txtPassword.Location = New System.Drawing.Point(86, 29)
		Me.txtPassword.MaxLength = 255
		Me.txtPassword.Name = "txtPassword"
		Me.txtPassword.Size = New System.Drawing.Size(100, 19)
		Me.txtPassword.TabIndex = 12
		Me.toolTip1.SetToolTip(Me.txtPassword, "Excelファイルを開く時のパスワードを指定します。")
		AddHandler Me.txtPassword.TextChanged, AddressOf Me.ChkUseSamePwCheckedChanged
		'
		'lblPassword2
		'
		Me.lblPassword2.AutoSize = true
		Me.lblPassword2.Location = New System.Drawing.Point(197, 32)
		Me.lblPassword2.Name = "lblPassword2"
		Me.lblPassword2.Size = New System.Drawing.Size(53, 12)
		Me.lblPassword2.TabIndex = 11
		Me.lblPassword2.Text = "／設定用"
		Me.lblPassword2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'lblPassword
		'
		Me.lblPassword.AutoSize = true
		Me.lblPassword.Location = New System.Drawing.Point(3, 32)
		Me.lblPassword.Name = "lblPassword"
		Me.lblPassword.Size = New System.Drawing.Size(82, 12)
		Me.lblPassword.TabIndex = 11
		Me.lblPassword.Text = "読取パスワード："
		Me.lblPassword.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'statusStrip1
		'
		Me.statusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.pgBar1, Me.lblFileCountDone, Me.lblFileCount})
		Me.statusStrip1.Location = New System.Drawing.Point(0, 77)
		Me.statusStrip1.Name = "statusStrip1"
		Me.statusStrip1.Size = New System.Drawing.Size(624, 23)
		Me.statusStrip1.TabIndex = 9
		Me.statusStrip1.Text = "statusStrip1"
		'
		'pgBar1
		'
		Me.pgBar1.Name = "pgBar1"
		Me.pgBar1.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
		Me.pgBar1.Size = New System.Drawing.Size(360, 17)
		Me.pgBar1.Step = 1
		Me.pgBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
		'
		'lblFileCountDone
		'
		Me.lblFileCountDone.Name = "lblFileCountDone"
		Me.lblFileCountDone.Size = New System.Drawing.Size(0, 18)
		'
		'lblFileCount
		'
		Me.lblFileCount.Name = "lblFileCount"
		Me.lblFileCount.Size = New System.Drawing.Size(45, 18)
		Me.lblFileCount.Text = "0 Files"
		'
		'btnClearNonTarget
		'
		Me.btnClearNonTarget.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.btnClearNonTarget.Location = New System.Drawing.Point(419, 52)
		Me.btnClearNonTarget.Name = "btnClearNonTarget"
		Me.btnClearNonTarget.Size = New System.Drawing.Size(87, 23)
		Me.btnClearNonTarget.TabIndex = 10
		Me.btnClearNonTarget.Text = "対象外をクリア"
		Me.toolTip1.SetToolTip(Me.btnClearNonTarget, "一覧から対象外のファイルだけをクリアします。")
		Me.btnClearNonTarget.UseVisualStyleBackColor = true
		AddHandler Me.btnClearNonTarget.Click, AddressOf Me.BtnClearNonTargetClick
		'
		'btnClearSelected
		'
		Me.btnClearSelected.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.btnClearSelected.Location = New System.Drawing.Point(419, 3)
		Me.btnClearSelected.Name = "btnClearSelected"
		Me.btnClearSelected.Size = New System.Drawing.Size(87, 23)
		Me.btnClearSelected.TabIndex = 9
		Me.btnClearSelected.Text = "選択クリア"
		Me.toolTip1.SetToolTip(Me.btnClearSelected, "一覧で選んだファイルをクリアします。")
		Me.btnClearSelected.UseVisualStyleBackColor = true
		AddHandler Me.btnClearSelected.Click, AddressOf Me.BtnClearSelectedClick
		'
		'btnClearAll
		'
		Me.btnClearAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.btnClearAll.Location = New System.Drawing.Point(419, 27)
		Me.btnClearAll.Name = "btnClearAll"
		Me.btnClearAll.Size = New System.Drawing.Size(87, 23)
		Me.btnClearAll.TabIndex = 8
		Me.btnClearAll.Text = "全部クリア"
		Me.toolTip1.SetToolTip(Me.btnClearAll, "一覧のすべてクリアします。")
		Me.btnClearAll.UseVisualStyleBackColor = true
		AddHandler Me.btnClearAll.Click, AddressOf Me.BtnClearAllClick
		'
		'lblView
		'
		Me.lblView.Location = New System.Drawing.Point(3, 3)
		Me.lblView.Name = "lblView"
		Me.lblView.Size = New System.Drawing.Size(32, 23)
		Me.lblView.TabIndex = 7
		Me.lblView.Text = "表示"
		Me.lblView.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'toolTip1
		'
		Me.toolTip1.AutomaticDelay = 0
		Me.toolTip1.AutoPopDelay = 0
		Me.toolTip1.InitialDelay = 0
		Me.toolTip1.ReshowDelay = 0
		Me.toolTip1.ToolTipTitle = "ヒント："
		'
		'MainForm
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 12!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(624, 442)
		Me.Controls.Add(Me.splitContainer1)
		Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
		Me.MinimumSize = New System.Drawing.Size(640, 240)
		Me.Name = "MainForm"
		Me.Text = "Xls/xlsx File Unifier"
		AddHandler FormClosed, AddressOf Me.MainFormFormClosed
		AddHandler Load, AddressOf Me.MainFormLoad
		Me.splitContainer1.Panel1.ResumeLayout(false)
		Me.splitContainer1.Panel2.ResumeLayout(false)
		Me.splitContainer1.Panel2.PerformLayout
		CType(Me.splitContainer1,System.ComponentModel.ISupportInitialize).EndInit
		Me.splitContainer1.ResumeLayout(false)
		Me.statusStrip1.ResumeLayout(false)
		Me.statusStrip1.PerformLayout
		Me.ResumeLayout(false)
	End Sub
	Private btnExecute As System.Windows.Forms.Button
	Private cbZoom As System.Windows.Forms.ComboBox
	Private lblZoom As System.Windows.Forms.Label
	Private lblZoomUnit As System.Windows.Forms.Label
	Private radNormalView As System.Windows.Forms.RadioButton
	Private radPageBreakPreview As System.Windows.Forms.RadioButton
	Private listView1 As System.Windows.Forms.ListView
	Private header1 As System.Windows.Forms.ColumnHeader
	Private header2 As System.Windows.Forms.ColumnHeader
	Private header3 As System.Windows.Forms.ColumnHeader
	Private splitContainer1 As System.Windows.Forms.SplitContainer
	Private chkUseSamePw As System.Windows.Forms.CheckBox
	Private lblPassword2 As System.Windows.Forms.Label
	Private txtPassword2 As System.Windows.Forms.TextBox
	Private lblView As System.Windows.Forms.Label
	Private txtPassword As System.Windows.Forms.TextBox
	Private lblPassword As System.Windows.Forms.Label
	Private btnClearAll As System.Windows.Forms.Button
	Private btnClearSelected As System.Windows.Forms.Button
	Private btnClearNonTarget As System.Windows.Forms.Button
	Private toolTip1 As System.Windows.Forms.ToolTip
	Private lblFileCount As System.Windows.Forms.ToolStripStatusLabel
	Private statusStrip1 As System.Windows.Forms.StatusStrip
	Private lblFileCountDone As System.Windows.Forms.ToolStripStatusLabel
	Private pgBar1 As System.Windows.Forms.ToolStripProgressBar
	Private chkHoldTimestamp As System.Windows.Forms.CheckBox
End Class
