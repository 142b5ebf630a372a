Partial Public Class frmMain
	Inherits System.Windows.Forms.Form

	'Form はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Windows フォーム デザイナで必要です。
	Private components As System.ComponentModel.IContainer

	'メモ: 以下のプロシージャは、Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。  
	'コード エディタを使って変更しないでください。
	Friend WithEvents btnStart As System.Windows.Forms.Button
	Friend WithEvents btnStop As System.Windows.Forms.Button
	Friend WithEvents barThreshold As System.Windows.Forms.TrackBar
	Friend WithEvents txtLog As System.Windows.Forms.TextBox
	Friend WithEvents stsBar As System.Windows.Forms.StatusBar
	Friend WithEvents StatusBarPanel1 As System.Windows.Forms.StatusBarPanel
	Friend WithEvents btnClear As System.Windows.Forms.Button
	Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
	Friend WithEvents menuExit As System.Windows.Forms.MenuItem
	Friend WithEvents menuMailSetting As System.Windows.Forms.MenuItem
	Friend WithEvents menuPictureSave As System.Windows.Forms.MenuItem
	Friend WithEvents menuLogSave As System.Windows.Forms.MenuItem
	Friend WithEvents menuMain As System.Windows.Forms.MainMenu
	Friend WithEvents dlgSavePicture As System.Windows.Forms.SaveFileDialog
	Friend WithEvents dlgSaveLog As System.Windows.Forms.SaveFileDialog
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
	Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
	Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
	Friend WithEvents menuProviderSetting As System.Windows.Forms.MenuItem
	Friend WithEvents pctBox As System.Windows.Forms.PictureBox
	Friend WithEvents menuVersion As System.Windows.Forms.MenuItem
	'メモ: 以下のプロシージャは、Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。  
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.pctBox = New System.Windows.Forms.PictureBox()
		Me.btnStart = New System.Windows.Forms.Button()
		Me.btnStop = New System.Windows.Forms.Button()
		Me.barThreshold = New System.Windows.Forms.TrackBar()
		Me.txtLog = New System.Windows.Forms.TextBox()
		Me.stsBar = New System.Windows.Forms.StatusBar()
		Me.StatusBarPanel1 = New System.Windows.Forms.StatusBarPanel()
		Me.btnClear = New System.Windows.Forms.Button()
		Me.menuMain = New System.Windows.Forms.MainMenu(Me.components)
		Me.MenuItem1 = New System.Windows.Forms.MenuItem()
		Me.menuPictureSave = New System.Windows.Forms.MenuItem()
		Me.menuLogSave = New System.Windows.Forms.MenuItem()
		Me.MenuItem6 = New System.Windows.Forms.MenuItem()
		Me.menuExit = New System.Windows.Forms.MenuItem()
		Me.MenuItem2 = New System.Windows.Forms.MenuItem()
		Me.menuProviderSetting = New System.Windows.Forms.MenuItem()
		Me.menuMailSetting = New System.Windows.Forms.MenuItem()
		Me.MenuItem3 = New System.Windows.Forms.MenuItem()
		Me.menuVersion = New System.Windows.Forms.MenuItem()
		Me.dlgSavePicture = New System.Windows.Forms.SaveFileDialog()
		Me.dlgSaveLog = New System.Windows.Forms.SaveFileDialog()
		Me.GroupBox1 = New System.Windows.Forms.GroupBox()
		Me.GroupBox2 = New System.Windows.Forms.GroupBox()
		Me.GroupBox3 = New System.Windows.Forms.GroupBox()
		CType(Me.pctBox, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.barThreshold, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.GroupBox1.SuspendLayout()
		Me.GroupBox2.SuspendLayout()
		Me.GroupBox3.SuspendLayout()
		Me.SuspendLayout()
		'
		'pctBox
		'
		Me.pctBox.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.pctBox.Location = New System.Drawing.Point(16, 24)
		Me.pctBox.Name = "pctBox"
		Me.pctBox.Size = New System.Drawing.Size(320, 240)
		Me.pctBox.TabIndex = 1
		Me.pctBox.TabStop = False
		'
		'btnStart
		'
		Me.btnStart.Location = New System.Drawing.Point(384, 304)
		Me.btnStart.Name = "btnStart"
		Me.btnStart.Size = New System.Drawing.Size(88, 24)
		Me.btnStart.TabIndex = 3
		Me.btnStart.Text = "開始"
		'
		'btnStop
		'
		Me.btnStop.Location = New System.Drawing.Point(384, 344)
		Me.btnStop.Name = "btnStop"
		Me.btnStop.Size = New System.Drawing.Size(88, 24)
		Me.btnStop.TabIndex = 4
		Me.btnStop.Text = "終了"
		'
		'barThreshold
		'
		Me.barThreshold.Location = New System.Drawing.Point(16, 16)
		Me.barThreshold.Maximum = 30
		Me.barThreshold.Name = "barThreshold"
		Me.barThreshold.Size = New System.Drawing.Size(328, 42)
		Me.barThreshold.TabIndex = 6
		Me.barThreshold.Value = 10
		'
		'txtLog
		'
		Me.txtLog.Location = New System.Drawing.Point(16, 24)
		Me.txtLog.Multiline = True
		Me.txtLog.Name = "txtLog"
		Me.txtLog.ReadOnly = True
		Me.txtLog.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.txtLog.Size = New System.Drawing.Size(208, 240)
		Me.txtLog.TabIndex = 7
		'
		'stsBar
		'
		Me.stsBar.Location = New System.Drawing.Point(0, 377)
		Me.stsBar.Name = "stsBar"
		Me.stsBar.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StatusBarPanel1})
		Me.stsBar.ShowPanels = True
		Me.stsBar.Size = New System.Drawing.Size(616, 24)
		Me.stsBar.TabIndex = 8
		'
		'StatusBarPanel1
		'
		Me.StatusBarPanel1.Name = "StatusBarPanel1"
		Me.StatusBarPanel1.Width = 608
		'
		'btnClear
		'
		Me.btnClear.Location = New System.Drawing.Point(496, 304)
		Me.btnClear.Name = "btnClear"
		Me.btnClear.Size = New System.Drawing.Size(88, 24)
		Me.btnClear.TabIndex = 9
		Me.btnClear.Text = "ログのクリア"
		'
		'menuMain
		'
		Me.menuMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem2, Me.MenuItem3})
		'
		'MenuItem1
		'
		Me.MenuItem1.Index = 0
		Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuPictureSave, Me.menuLogSave, Me.MenuItem6, Me.menuExit})
		Me.MenuItem1.Text = "ファイル"
		'
		'menuPictureSave
		'
		Me.menuPictureSave.Index = 0
		Me.menuPictureSave.Text = "画像の保存"
		'
		'menuLogSave
		'
		Me.menuLogSave.Index = 1
		Me.menuLogSave.Text = "ログの保存"
		'
		'MenuItem6
		'
		Me.MenuItem6.Index = 2
		Me.MenuItem6.Text = "-"
		'
		'menuExit
		'
		Me.menuExit.Index = 3
		Me.menuExit.Text = "終了"
		'
		'MenuItem2
		'
		Me.MenuItem2.Index = 1
		Me.MenuItem2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuProviderSetting, Me.menuMailSetting})
		Me.MenuItem2.Text = "設定"
		'
		'menuProviderSetting
		'
		Me.menuProviderSetting.Index = 0
		Me.menuProviderSetting.Text = "プロバイダ"
		'
		'menuMailSetting
		'
		Me.menuMailSetting.Index = 1
		Me.menuMailSetting.Text = "メール"
		'
		'MenuItem3
		'
		Me.MenuItem3.Index = 2
		Me.MenuItem3.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuVersion})
		Me.MenuItem3.Text = "ヘルプ"
		'
		'menuVersion
		'
		Me.menuVersion.Index = 0
		Me.menuVersion.Text = "バージョン情報"
		'
		'GroupBox1
		'
		Me.GroupBox1.Controls.Add(Me.pctBox)
		Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Size = New System.Drawing.Size(352, 280)
		Me.GroupBox1.TabIndex = 10
		Me.GroupBox1.TabStop = False
		Me.GroupBox1.Text = "カメラ画像"
		'
		'GroupBox2
		'
		Me.GroupBox2.Controls.Add(Me.txtLog)
		Me.GroupBox2.Location = New System.Drawing.Point(368, 8)
		Me.GroupBox2.Name = "GroupBox2"
		Me.GroupBox2.Size = New System.Drawing.Size(240, 280)
		Me.GroupBox2.TabIndex = 11
		Me.GroupBox2.TabStop = False
		Me.GroupBox2.Text = "ログ"
		'
		'GroupBox3
		'
		Me.GroupBox3.Controls.Add(Me.barThreshold)
		Me.GroupBox3.Location = New System.Drawing.Point(8, 296)
		Me.GroupBox3.Name = "GroupBox3"
		Me.GroupBox3.Size = New System.Drawing.Size(352, 72)
		Me.GroupBox3.TabIndex = 12
		Me.GroupBox3.TabStop = False
		Me.GroupBox3.Text = "感度設定"
		'
		'frmMain
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
		Me.ClientSize = New System.Drawing.Size(616, 401)
		Me.Controls.Add(Me.GroupBox3)
		Me.Controls.Add(Me.GroupBox2)
		Me.Controls.Add(Me.GroupBox1)
		Me.Controls.Add(Me.btnClear)
		Me.Controls.Add(Me.stsBar)
		Me.Controls.Add(Me.btnStop)
		Me.Controls.Add(Me.btnStart)
		Me.MaximizeBox = False
		Me.Menu = Me.menuMain
		Me.MinimizeBox = False
		Me.Name = "frmMain"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text = "遠隔監視システム"
		CType(Me.pctBox, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.barThreshold, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.GroupBox1.ResumeLayout(False)
		Me.GroupBox2.ResumeLayout(False)
		Me.GroupBox2.PerformLayout()
		Me.GroupBox3.ResumeLayout(False)
		Me.GroupBox3.PerformLayout()
		Me.ResumeLayout(False)

	End Sub

End Class
