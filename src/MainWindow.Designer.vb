<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainWindow
	Inherits System.Windows.Forms.Form

	'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			If disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(disposing)
		End Try
	End Sub

	'Windows フォーム デザイナで必要です。
	Private components As System.ComponentModel.IContainer

	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナーを使用して変更できます。  
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainWindow))
		Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
		Me.ProgressBar = New System.Windows.Forms.ToolStripProgressBar()
		Me.FileNameLabel = New System.Windows.Forms.ToolStripStatusLabel()
		Me.ERBCheckerVer = New System.Windows.Forms.ToolStripStatusLabel()
		Me.MainMenu = New System.Windows.Forms.MenuStrip()
		Me.メニューMToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.SelectFolderMenu = New System.Windows.Forms.ToolStripMenuItem()
		Me.CurrentDirMenu = New System.Windows.Forms.ToolStripMenuItem()
		Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
		Me.ClearErrorMenu = New System.Windows.Forms.ToolStripMenuItem()
		Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
		Me.ExitMenu = New System.Windows.Forms.ToolStripMenuItem()
		Me.ResultBox = New System.Windows.Forms.TextBox()
		Me.ErrorFileComboBox = New System.Windows.Forms.ComboBox()
		Me.ErrorFileGroup = New System.Windows.Forms.GroupBox()
		Me.MenuToolStrip = New System.Windows.Forms.ToolStrip()
		Me.SelectFolderButton = New System.Windows.Forms.ToolStripButton()
		Me.CurrentDirButton = New System.Windows.Forms.ToolStripButton()
		Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
		Me.ClearErrorButton = New System.Windows.Forms.ToolStripButton()
		Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
		Me.ReDoButton = New System.Windows.Forms.ToolStripButton()
		Me.ShowTreeViewButton = New System.Windows.Forms.ToolStripButton()
		Me.StatusStrip1.SuspendLayout()
		Me.MainMenu.SuspendLayout()
		Me.ErrorFileGroup.SuspendLayout()
		Me.MenuToolStrip.SuspendLayout()
		Me.SuspendLayout()
		'
		'StatusStrip1
		'
		Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProgressBar, Me.FileNameLabel, Me.ERBCheckerVer})
		Me.StatusStrip1.Location = New System.Drawing.Point(0, 351)
		Me.StatusStrip1.Name = "StatusStrip1"
		Me.StatusStrip1.Size = New System.Drawing.Size(392, 22)
		Me.StatusStrip1.TabIndex = 0
		'
		'ProgressBar
		'
		Me.ProgressBar.Name = "ProgressBar"
		Me.ProgressBar.Size = New System.Drawing.Size(130, 16)
		Me.ProgressBar.Style = System.Windows.Forms.ProgressBarStyle.Continuous
		'
		'FileNameLabel
		'
		Me.FileNameLabel.AutoSize = False
		Me.FileNameLabel.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
					Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
					Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
		Me.FileNameLabel.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
		Me.FileNameLabel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
		Me.FileNameLabel.Name = "FileNameLabel"
		Me.FileNameLabel.Size = New System.Drawing.Size(184, 17)
		Me.FileNameLabel.Spring = True
		Me.FileNameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'ERBCheckerVer
		'
		Me.ERBCheckerVer.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
					Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
					Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
		Me.ERBCheckerVer.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
		Me.ERBCheckerVer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
		Me.ERBCheckerVer.Name = "ERBCheckerVer"
		Me.ERBCheckerVer.Size = New System.Drawing.Size(61, 17)
		Me.ERBCheckerVer.Text = "ver. 0.0.0.0"
		Me.ERBCheckerVer.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'MainMenu
		'
		Me.MainMenu.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
		Me.MainMenu.GripMargin = New System.Windows.Forms.Padding(2)
		Me.MainMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.メニューMToolStripMenuItem})
		Me.MainMenu.Location = New System.Drawing.Point(0, 0)
		Me.MainMenu.Name = "MainMenu"
		Me.MainMenu.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
		Me.MainMenu.Size = New System.Drawing.Size(392, 24)
		Me.MainMenu.TabIndex = 3
		'
		'メニューMToolStripMenuItem
		'
		Me.メニューMToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SelectFolderMenu, Me.CurrentDirMenu, Me.ToolStripMenuItem2, Me.ClearErrorMenu, Me.ToolStripMenuItem1, Me.ExitMenu})
		Me.メニューMToolStripMenuItem.Name = "メニューMToolStripMenuItem"
		Me.メニューMToolStripMenuItem.Size = New System.Drawing.Size(69, 20)
		Me.メニューMToolStripMenuItem.Text = "メニュー(&M)"
		'
		'SelectFolderMenu
		'
		Me.SelectFolderMenu.Name = "SelectFolderMenu"
		Me.SelectFolderMenu.Padding = New System.Windows.Forms.Padding(0)
		Me.SelectFolderMenu.ShortcutKeyDisplayString = ""
		Me.SelectFolderMenu.Size = New System.Drawing.Size(203, 20)
		Me.SelectFolderMenu.Text = "フォルダを指定して実行(&O)"
		'
		'CurrentDirMenu
		'
		Me.CurrentDirMenu.Name = "CurrentDirMenu"
		Me.CurrentDirMenu.Padding = New System.Windows.Forms.Padding(0)
		Me.CurrentDirMenu.Size = New System.Drawing.Size(203, 20)
		Me.CurrentDirMenu.Text = "カレントディレクトリで実行(&X)"
		'
		'ToolStripMenuItem2
		'
		Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
		Me.ToolStripMenuItem2.Size = New System.Drawing.Size(200, 6)
		'
		'ClearErrorMenu
		'
		Me.ClearErrorMenu.Enabled = False
		Me.ClearErrorMenu.Name = "ClearErrorMenu"
		Me.ClearErrorMenu.Size = New System.Drawing.Size(203, 22)
		Me.ClearErrorMenu.Text = "エラーリストをクリア(&C)"
		'
		'ToolStripMenuItem1
		'
		Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
		Me.ToolStripMenuItem1.Size = New System.Drawing.Size(200, 6)
		'
		'ExitMenu
		'
		Me.ExitMenu.Name = "ExitMenu"
		Me.ExitMenu.Padding = New System.Windows.Forms.Padding(0)
		Me.ExitMenu.Size = New System.Drawing.Size(203, 20)
		Me.ExitMenu.Text = "終了(&E)"
		'
		'ResultBox
		'
		Me.ResultBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.ResultBox.BackColor = System.Drawing.SystemColors.Window
		Me.ResultBox.Location = New System.Drawing.Point(3, 41)
		Me.ResultBox.Multiline = True
		Me.ResultBox.Name = "ResultBox"
		Me.ResultBox.ReadOnly = True
		Me.ResultBox.ScrollBars = System.Windows.Forms.ScrollBars.Both
		Me.ResultBox.Size = New System.Drawing.Size(386, 255)
		Me.ResultBox.TabIndex = 9
		'
		'ErrorFileComboBox
		'
		Me.ErrorFileComboBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.ErrorFileComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ErrorFileComboBox.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.ErrorFileComboBox.FormattingEnabled = True
		Me.ErrorFileComboBox.Location = New System.Drawing.Point(12, 15)
		Me.ErrorFileComboBox.MaxDropDownItems = 20
		Me.ErrorFileComboBox.Name = "ErrorFileComboBox"
		Me.ErrorFileComboBox.Size = New System.Drawing.Size(368, 20)
		Me.ErrorFileComboBox.TabIndex = 5
		'
		'ErrorFileGroup
		'
		Me.ErrorFileGroup.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.ErrorFileGroup.Controls.Add(Me.ErrorFileComboBox)
		Me.ErrorFileGroup.Controls.Add(Me.ResultBox)
		Me.ErrorFileGroup.Enabled = False
		Me.ErrorFileGroup.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.ErrorFileGroup.Location = New System.Drawing.Point(0, 52)
		Me.ErrorFileGroup.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
		Me.ErrorFileGroup.Name = "ErrorFileGroup"
		Me.ErrorFileGroup.Padding = New System.Windows.Forms.Padding(0)
		Me.ErrorFileGroup.Size = New System.Drawing.Size(392, 299)
		Me.ErrorFileGroup.TabIndex = 10
		Me.ErrorFileGroup.TabStop = False
		Me.ErrorFileGroup.Text = "Error files"
		'
		'MenuToolStrip
		'
		Me.MenuToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SelectFolderButton, Me.CurrentDirButton, Me.ToolStripSeparator1, Me.ClearErrorButton, Me.ToolStripSeparator2, Me.ReDoButton, Me.ShowTreeViewButton})
		Me.MenuToolStrip.Location = New System.Drawing.Point(0, 24)
		Me.MenuToolStrip.Name = "MenuToolStrip"
		Me.MenuToolStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
		Me.MenuToolStrip.Size = New System.Drawing.Size(392, 25)
		Me.MenuToolStrip.TabIndex = 10
		Me.MenuToolStrip.Text = "ToolStrip1"
		'
		'SelectFolderButton
		'
		Me.SelectFolderButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.SelectFolderButton.Image = CType(resources.GetObject("SelectFolderButton.Image"), System.Drawing.Image)
		Me.SelectFolderButton.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.SelectFolderButton.Name = "SelectFolderButton"
		Me.SelectFolderButton.Size = New System.Drawing.Size(23, 22)
		Me.SelectFolderButton.Text = "フォルダを選択"
		Me.SelectFolderButton.ToolTipText = "指定したフォルダ内にあるERBファイルを解析します。"
		'
		'CurrentDirButton
		'
		Me.CurrentDirButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.CurrentDirButton.Image = CType(resources.GetObject("CurrentDirButton.Image"), System.Drawing.Image)
		Me.CurrentDirButton.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.CurrentDirButton.Name = "CurrentDirButton"
		Me.CurrentDirButton.Size = New System.Drawing.Size(23, 22)
		Me.CurrentDirButton.Text = "カレントディレクトリを解析"
		Me.CurrentDirButton.ToolTipText = "このソフトと同じ場所にあるERBファイルの解析をします。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
		'
		'ToolStripSeparator1
		'
		Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
		Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
		'
		'ClearErrorButton
		'
		Me.ClearErrorButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.ClearErrorButton.Enabled = False
		Me.ClearErrorButton.Image = CType(resources.GetObject("ClearErrorButton.Image"), System.Drawing.Image)
		Me.ClearErrorButton.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.ClearErrorButton.Name = "ClearErrorButton"
		Me.ClearErrorButton.Size = New System.Drawing.Size(23, 22)
		Me.ClearErrorButton.Text = "エラークリア"
		Me.ClearErrorButton.ToolTipText = "全てのエラーをクリアします。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "（起動直後と同じ状態です）"
		'
		'ToolStripSeparator2
		'
		Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
		Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
		'
		'ReDoButton
		'
		Me.ReDoButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.ReDoButton.Enabled = False
		Me.ReDoButton.Image = CType(resources.GetObject("ReDoButton.Image"), System.Drawing.Image)
		Me.ReDoButton.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.ReDoButton.Name = "ReDoButton"
		Me.ReDoButton.Size = New System.Drawing.Size(23, 22)
		Me.ReDoButton.Text = "再解析"
		Me.ReDoButton.ToolTipText = "現在表示しているファイルの再解析を行います。"
		'
		'ShowTreeViewButton
		'
		Me.ShowTreeViewButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.ShowTreeViewButton.Enabled = False
		Me.ShowTreeViewButton.Image = CType(resources.GetObject("ShowTreeViewButton.Image"), System.Drawing.Image)
		Me.ShowTreeViewButton.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.ShowTreeViewButton.Name = "ShowTreeViewButton"
		Me.ShowTreeViewButton.Size = New System.Drawing.Size(23, 22)
		Me.ShowTreeViewButton.Text = "ツリービュー"
		Me.ShowTreeViewButton.ToolTipText = "IFとREPEATのツリービューを表示します" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "（やっつけ実装版）"
		'
		'MainWindow
		'
		Me.AllowDrop = True
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(392, 373)
		Me.Controls.Add(Me.MenuToolStrip)
		Me.Controls.Add(Me.ErrorFileGroup)
		Me.Controls.Add(Me.StatusStrip1)
		Me.Controls.Add(Me.MainMenu)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.MinimumSize = New System.Drawing.Size(400, 400)
		Me.Name = "MainWindow"
		Me.Text = "ERB Checker"
		Me.StatusStrip1.ResumeLayout(False)
		Me.StatusStrip1.PerformLayout()
		Me.MainMenu.ResumeLayout(False)
		Me.MainMenu.PerformLayout()
		Me.ErrorFileGroup.ResumeLayout(False)
		Me.ErrorFileGroup.PerformLayout()
		Me.MenuToolStrip.ResumeLayout(False)
		Me.MenuToolStrip.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
	Friend WithEvents ProgressBar As System.Windows.Forms.ToolStripProgressBar
	Friend WithEvents MainMenu As System.Windows.Forms.MenuStrip
	Friend WithEvents メニューMToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents CurrentDirMenu As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents FileNameLabel As System.Windows.Forms.ToolStripStatusLabel
	Friend WithEvents ExitMenu As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents SelectFolderMenu As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents ResultBox As System.Windows.Forms.TextBox
	Friend WithEvents ErrorFileComboBox As System.Windows.Forms.ComboBox
	Friend WithEvents ErrorFileGroup As System.Windows.Forms.GroupBox
	Friend WithEvents ERBCheckerVer As System.Windows.Forms.ToolStripStatusLabel
	Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents ClearErrorMenu As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents MenuToolStrip As System.Windows.Forms.ToolStrip
	Friend WithEvents SelectFolderButton As System.Windows.Forms.ToolStripButton
	Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents CurrentDirButton As System.Windows.Forms.ToolStripButton
	Friend WithEvents ClearErrorButton As System.Windows.Forms.ToolStripButton
	Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents ReDoButton As System.Windows.Forms.ToolStripButton
	Friend WithEvents ShowTreeViewButton As System.Windows.Forms.ToolStripButton
End Class
