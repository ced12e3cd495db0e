<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.dv = New System.Windows.Forms.DataGridView()
        Me.ComputerName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LTInstallable = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.LTInstalled = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Install = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Note = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.mnu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.RefreshListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeselectAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelectAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelectAllNotAlreadyInstalledToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HideOfflineNonInstallableToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportToExcelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.butInstall = New System.Windows.Forms.Button()
        Me.butAbout = New System.Windows.Forms.Button()
        Me.butThanks = New System.Windows.Forms.Button()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.tmrSchedule = New System.Windows.Forms.Timer(Me.components)
        CType(Me.dv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnu.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'dv
        '
        Me.dv.AllowUserToAddRows = False
        Me.dv.AllowUserToDeleteRows = False
        Me.dv.AllowUserToResizeRows = False
        Me.dv.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dv.BackgroundColor = System.Drawing.Color.White
        Me.dv.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dv.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ComputerName, Me.LTInstallable, Me.LTInstalled, Me.Install, Me.Note})
        Me.dv.ContextMenuStrip = Me.mnu
        Me.dv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dv.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnKeystroke
        Me.dv.Location = New System.Drawing.Point(0, 0)
        Me.dv.Margin = New System.Windows.Forms.Padding(4)
        Me.dv.Name = "dv"
        Me.dv.RowHeadersVisible = False
        Me.dv.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dv.Size = New System.Drawing.Size(940, 455)
        Me.dv.TabIndex = 0
        '
        'ComputerName
        '
        Me.ComputerName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.ComputerName.HeaderText = "Computer Name"
        Me.ComputerName.MinimumWidth = 150
        Me.ComputerName.Name = "ComputerName"
        Me.ComputerName.ReadOnly = True
        Me.ComputerName.Width = 150
        '
        'LTInstallable
        '
        Me.LTInstallable.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.LTInstallable.FalseValue = "0"
        Me.LTInstallable.HeaderText = "Is Installable?"
        Me.LTInstallable.MinimumWidth = 130
        Me.LTInstallable.Name = "LTInstallable"
        Me.LTInstallable.ReadOnly = True
        Me.LTInstallable.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.LTInstallable.TrueValue = "1"
        Me.LTInstallable.Width = 130
        '
        'LTInstalled
        '
        Me.LTInstalled.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.LTInstalled.FalseValue = "0"
        Me.LTInstalled.HeaderText = "Already Installed"
        Me.LTInstalled.MinimumWidth = 150
        Me.LTInstalled.Name = "LTInstalled"
        Me.LTInstalled.ReadOnly = True
        Me.LTInstalled.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.LTInstalled.TrueValue = "1"
        Me.LTInstalled.Width = 150
        '
        'Install
        '
        Me.Install.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.Install.FalseValue = "0"
        Me.Install.HeaderText = "Install/Replace"
        Me.Install.MinimumWidth = 140
        Me.Install.Name = "Install"
        Me.Install.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Install.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.Install.TrueValue = "1"
        Me.Install.Width = 140
        '
        'Note
        '
        Me.Note.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Note.HeaderText = "Result"
        Me.Note.MinimumWidth = 250
        Me.Note.Name = "Note"
        '
        'mnu
        '
        Me.mnu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RefreshListToolStripMenuItem, Me.DeselectAllToolStripMenuItem, Me.SelectAllToolStripMenuItem, Me.SelectAllNotAlreadyInstalledToolStripMenuItem, Me.HideOfflineNonInstallableToolStripMenuItem, Me.ExportToExcelToolStripMenuItem})
        Me.mnu.Name = "mnu"
        Me.mnu.Size = New System.Drawing.Size(236, 136)
        '
        'RefreshListToolStripMenuItem
        '
        Me.RefreshListToolStripMenuItem.Name = "RefreshListToolStripMenuItem"
        Me.RefreshListToolStripMenuItem.Size = New System.Drawing.Size(235, 22)
        Me.RefreshListToolStripMenuItem.Text = "Refresh List"
        '
        'DeselectAllToolStripMenuItem
        '
        Me.DeselectAllToolStripMenuItem.Name = "DeselectAllToolStripMenuItem"
        Me.DeselectAllToolStripMenuItem.Size = New System.Drawing.Size(235, 22)
        Me.DeselectAllToolStripMenuItem.Text = "De-select All"
        '
        'SelectAllToolStripMenuItem
        '
        Me.SelectAllToolStripMenuItem.Name = "SelectAllToolStripMenuItem"
        Me.SelectAllToolStripMenuItem.Size = New System.Drawing.Size(235, 22)
        Me.SelectAllToolStripMenuItem.Text = "Select All"
        '
        'SelectAllNotAlreadyInstalledToolStripMenuItem
        '
        Me.SelectAllNotAlreadyInstalledToolStripMenuItem.Name = "SelectAllNotAlreadyInstalledToolStripMenuItem"
        Me.SelectAllNotAlreadyInstalledToolStripMenuItem.Size = New System.Drawing.Size(235, 22)
        Me.SelectAllNotAlreadyInstalledToolStripMenuItem.Text = "Select All Not Already Installed"
        '
        'HideOfflineNonInstallableToolStripMenuItem
        '
        Me.HideOfflineNonInstallableToolStripMenuItem.Name = "HideOfflineNonInstallableToolStripMenuItem"
        Me.HideOfflineNonInstallableToolStripMenuItem.Size = New System.Drawing.Size(235, 22)
        Me.HideOfflineNonInstallableToolStripMenuItem.Text = "Hide Offline/Non-Installable"
        '
        'ExportToExcelToolStripMenuItem
        '
        Me.ExportToExcelToolStripMenuItem.Name = "ExportToExcelToolStripMenuItem"
        Me.ExportToExcelToolStripMenuItem.Size = New System.Drawing.Size(235, 22)
        Me.ExportToExcelToolStripMenuItem.Text = "Export to Excel"
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.butInstall)
        Me.FlowLayoutPanel1.Controls.Add(Me.butAbout)
        Me.FlowLayoutPanel1.Controls.Add(Me.butThanks)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(0, 472)
        Me.FlowLayoutPanel1.Margin = New System.Windows.Forms.Padding(4)
        Me.FlowLayoutPanel1.MinimumSize = New System.Drawing.Size(940, 85)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(940, 85)
        Me.FlowLayoutPanel1.TabIndex = 1
        '
        'butInstall
        '
        Me.butInstall.Location = New System.Drawing.Point(683, 4)
        Me.butInstall.Margin = New System.Windows.Forms.Padding(4)
        Me.butInstall.Name = "butInstall"
        Me.butInstall.Size = New System.Drawing.Size(253, 77)
        Me.butInstall.TabIndex = 0
        Me.butInstall.Text = "Install Selected"
        Me.butInstall.UseVisualStyleBackColor = True
        '
        'butAbout
        '
        Me.butAbout.Location = New System.Drawing.Point(496, 4)
        Me.butAbout.Margin = New System.Windows.Forms.Padding(4)
        Me.butAbout.Name = "butAbout"
        Me.butAbout.Size = New System.Drawing.Size(179, 77)
        Me.butAbout.TabIndex = 1
        Me.butAbout.Text = "About"
        Me.butAbout.UseVisualStyleBackColor = True
        '
        'butThanks
        '
        Me.butThanks.Location = New System.Drawing.Point(309, 4)
        Me.butThanks.Margin = New System.Windows.Forms.Padding(4)
        Me.butThanks.Name = "butThanks"
        Me.butThanks.Size = New System.Drawing.Size(179, 77)
        Me.butThanks.TabIndex = 2
        Me.butThanks.Text = "Say Thanks"
        Me.butThanks.UseVisualStyleBackColor = True
        '
        'lblStatus
        '
        Me.lblStatus.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblStatus.Location = New System.Drawing.Point(0, 455)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(940, 17)
        Me.lblStatus.TabIndex = 2
        Me.lblStatus.Text = "Scanning..."
        '
        'tmrSchedule
        '
        Me.tmrSchedule.Interval = 30000
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(940, 557)
        Me.Controls.Add(Me.dv)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Font = New System.Drawing.Font("Verdana", 10.0!)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmMain"
        Me.Text = "Automate Deployment Tool - Checking Network ..."
        CType(Me.dv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnu.ResumeLayout(False)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents dv As DataGridView
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Friend WithEvents butInstall As Button
    Friend WithEvents mnu As ContextMenuStrip
    Friend WithEvents DeselectAllToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SelectAllToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SelectAllNotAlreadyInstalledToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents butAbout As Button
    Friend WithEvents RefreshListToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents butThanks As Button
    Friend WithEvents HideOfflineNonInstallableToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ExportToExcelToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ComputerName As DataGridViewTextBoxColumn
    Friend WithEvents LTInstallable As DataGridViewCheckBoxColumn
    Friend WithEvents LTInstalled As DataGridViewCheckBoxColumn
    Friend WithEvents Install As DataGridViewCheckBoxColumn
    Friend WithEvents Note As DataGridViewTextBoxColumn
    Friend WithEvents lblStatus As Label
    Friend WithEvents tmrSchedule As Timer
End Class
