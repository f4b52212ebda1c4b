<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class thmerzeug
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Button1 = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lstFiles = New System.Windows.Forms.ListBox
        Me.FileContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CrwMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ThmMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.cmDel = New System.Windows.Forms.ToolStripMenuItem
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.TreeFiles = New System.Windows.Forms.TreeView
        Me.Button2 = New System.Windows.Forms.Button
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.Label1 = New System.Windows.Forms.Label
        Me.PreviewBox = New System.Windows.Forms.PictureBox
        Me.FolderWatcher = New System.IO.FileSystemWatcher
        Me.BackgW1 = New System.ComponentModel.BackgroundWorker
        Me.Panel1.SuspendLayout()
        Me.FileContextMenu.SuspendLayout()
        CType(Me.PreviewBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FolderWatcher, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(378, 247)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(82, 33)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "beenden"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.lstFiles)
        Me.Panel1.Controls.Add(Me.Splitter1)
        Me.Panel1.Controls.Add(Me.TreeFiles)
        Me.Panel1.Location = New System.Drawing.Point(12, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(448, 162)
        Me.Panel1.TabIndex = 2
        '
        'lstFiles
        '
        Me.lstFiles.ContextMenuStrip = Me.FileContextMenu
        Me.lstFiles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstFiles.FormattingEnabled = True
        Me.lstFiles.IntegralHeight = False
        Me.lstFiles.Location = New System.Drawing.Point(227, 0)
        Me.lstFiles.Name = "lstFiles"
        Me.lstFiles.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstFiles.Size = New System.Drawing.Size(221, 162)
        Me.lstFiles.Sorted = True
        Me.lstFiles.TabIndex = 2
        '
        'FileContextMenu
        '
        Me.FileContextMenu.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.FileContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CrwMenuItem, Me.ThmMenuItem, Me.ToolStripSeparator1, Me.cmDel})
        Me.FileContextMenu.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.FileContextMenu.Name = "FileContextMenu"
        Me.FileContextMenu.ShowCheckMargin = True
        Me.FileContextMenu.ShowImageMargin = False
        Me.FileContextMenu.Size = New System.Drawing.Size(156, 76)
        Me.FileContextMenu.Text = "sortieren"
        '
        'CrwMenuItem
        '
        Me.CrwMenuItem.BackColor = System.Drawing.Color.SeaShell
        Me.CrwMenuItem.Checked = True
        Me.CrwMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CrwMenuItem.Name = "CrwMenuItem"
        Me.CrwMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.CrwMenuItem.Text = "CRW anzeigen"
        '
        'ThmMenuItem
        '
        Me.ThmMenuItem.BackColor = System.Drawing.Color.SeaShell
        Me.ThmMenuItem.Checked = True
        Me.ThmMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ThmMenuItem.Name = "ThmMenuItem"
        Me.ThmMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.ThmMenuItem.Text = "THM anzeigen"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(152, 6)
        '
        'cmDel
        '
        Me.cmDel.Name = "cmDel"
        Me.cmDel.Size = New System.Drawing.Size(155, 22)
        Me.cmDel.Text = "Datei löschen"
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(222, 0)
        Me.Splitter1.Margin = New System.Windows.Forms.Padding(0)
        Me.Splitter1.MinimumSize = New System.Drawing.Size(5, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(5, 162)
        Me.Splitter1.TabIndex = 1
        Me.Splitter1.TabStop = False
        '
        'TreeFiles
        '
        Me.TreeFiles.Dock = System.Windows.Forms.DockStyle.Left
        Me.TreeFiles.Location = New System.Drawing.Point(0, 0)
        Me.TreeFiles.Margin = New System.Windows.Forms.Padding(0)
        Me.TreeFiles.Name = "TreeFiles"
        Me.TreeFiles.Size = New System.Drawing.Size(222, 162)
        Me.TreeFiles.TabIndex = 0
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.Location = New System.Drawing.Point(290, 247)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(82, 33)
        Me.Button2.TabIndex = 3
        Me.Button2.Text = ".thm erzeugen"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.Location = New System.Drawing.Point(12, 180)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(447, 19)
        Me.ProgressBar1.Step = 1
        Me.ProgressBar1.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(118, 205)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(43, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Status: "
        '
        'PreviewBox
        '
        Me.PreviewBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PreviewBox.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PreviewBox.Location = New System.Drawing.Point(12, 205)
        Me.PreviewBox.Name = "PreviewBox"
        Me.PreviewBox.Size = New System.Drawing.Size(100, 75)
        Me.PreviewBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PreviewBox.TabIndex = 6
        Me.PreviewBox.TabStop = False
        '
        'FolderWatcher
        '
        Me.FolderWatcher.EnableRaisingEvents = True
        Me.FolderWatcher.NotifyFilter = CType(System.IO.NotifyFilters.CreationTime, System.IO.NotifyFilters)
        Me.FolderWatcher.SynchronizingObject = Me
        '
        'BackgW1
        '
        Me.BackgW1.WorkerReportsProgress = True
        '
        'thmerzeug
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.ClientSize = New System.Drawing.Size(472, 292)
        Me.Controls.Add(Me.PreviewBox)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label1)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(480, 320)
        Me.Name = "thmerzeug"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Canon-CRW Erste-Hilfe-Set 1.1 / .thm erzeugen"
        Me.Panel1.ResumeLayout(False)
        Me.FileContextMenu.ResumeLayout(False)
        CType(Me.PreviewBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FolderWatcher, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents TreeFiles As System.Windows.Forms.TreeView
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lstFiles As System.Windows.Forms.ListBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PreviewBox As System.Windows.Forms.PictureBox
    Friend WithEvents FolderWatcher As System.IO.FileSystemWatcher
    Friend WithEvents FileContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmDel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CrwMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ThmMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BackgW1 As System.ComponentModel.BackgroundWorker
End Class
