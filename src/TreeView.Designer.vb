<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TreeView
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TreeView))
        Me.EraTreeView = New System.Windows.Forms.TreeView()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.MakeTreeViewProgressbar = New System.Windows.Forms.ToolStripProgressBar()
        Me.DisplayAnalyzedFilename = New System.Windows.Forms.ComboBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ExpandAllButton = New System.Windows.Forms.ToolStripButton()
        Me.CollapseAllButton = New System.Windows.Forms.ToolStripButton()
        Me.StatusStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'EraTreeView
        '
        Me.EraTreeView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EraTreeView.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.EraTreeView.Location = New System.Drawing.Point(0, 54)
        Me.EraTreeView.Name = "EraTreeView"
        Me.EraTreeView.Size = New System.Drawing.Size(262, 224)
        Me.EraTreeView.TabIndex = 2
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MakeTreeViewProgressbar})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 281)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(262, 22)
        Me.StatusStrip1.TabIndex = 3
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'MakeTreeViewProgressbar
        '
        Me.MakeTreeViewProgressbar.Name = "MakeTreeViewProgressbar"
        Me.MakeTreeViewProgressbar.Size = New System.Drawing.Size(100, 16)
        Me.MakeTreeViewProgressbar.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        '
        'DisplayAnalyzedFilename
        '
        Me.DisplayAnalyzedFilename.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DisplayAnalyzedFilename.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DisplayAnalyzedFilename.FormattingEnabled = True
        Me.DisplayAnalyzedFilename.Location = New System.Drawing.Point(0, 28)
        Me.DisplayAnalyzedFilename.Name = "DisplayAnalyzedFilename"
        Me.DisplayAnalyzedFilename.Size = New System.Drawing.Size(262, 20)
        Me.DisplayAnalyzedFilename.Sorted = True
        Me.DisplayAnalyzedFilename.TabIndex = 4
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExpandAllButton, Me.CollapseAllButton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(262, 25)
        Me.ToolStrip1.TabIndex = 5
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ExpandAllButton
        '
        Me.ExpandAllButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ExpandAllButton.Image = CType(resources.GetObject("ExpandAllButton.Image"), System.Drawing.Image)
        Me.ExpandAllButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ExpandAllButton.Name = "ExpandAllButton"
        Me.ExpandAllButton.Size = New System.Drawing.Size(23, 22)
        Me.ExpandAllButton.Text = "ツリービューを全て展開"
        Me.ExpandAllButton.ToolTipText = "ツリービューの全ての階層を" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "展開して表示します。"
        '
        'CollapseAllButton
        '
        Me.CollapseAllButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CollapseAllButton.Image = CType(resources.GetObject("CollapseAllButton.Image"), System.Drawing.Image)
        Me.CollapseAllButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CollapseAllButton.Name = "CollapseAllButton"
        Me.CollapseAllButton.Size = New System.Drawing.Size(23, 22)
        Me.CollapseAllButton.Text = "ツリービューを全て閉じる"
        Me.CollapseAllButton.ToolTipText = "ツリービューの全ての階層を" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "展開して表示します。"
        '
        'TreeView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(262, 303)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.DisplayAnalyzedFilename)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.EraTreeView)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(270, 330)
        Me.Name = "TreeView"
        Me.Text = "解析データのツリービュー"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents EraTreeView As System.Windows.Forms.TreeView
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents DisplayAnalyzedFilename As System.Windows.Forms.ComboBox
    Friend WithEvents MakeTreeViewProgressbar As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ExpandAllButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents CollapseAllButton As System.Windows.Forms.ToolStripButton
End Class
