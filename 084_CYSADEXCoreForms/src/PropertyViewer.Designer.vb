<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PropertyViewer
    Inherits DevExpress.XtraEditors.XtraForm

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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PropertyViewer))
        Me.grpObjectSelector = New DevExpress.XtraEditors.GroupControl()
        Me.cboObjectSelector = New System.Windows.Forms.ComboBox()
        Me.spcLayout = New System.Windows.Forms.SplitContainer()
        Me.tvwHierarchy = New System.Windows.Forms.TreeView()
        Me.imlControls = New System.Windows.Forms.ImageList(Me.components)
        Me.pgProperties = New System.Windows.Forms.PropertyGrid()
        Me.grdCollection = New System.Windows.Forms.DataGridView()
        Me.ctxControls = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuBringToFront = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSendToBack = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuRefresh = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuVisible = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMouseNavigation = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.grpObjectSelector, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpObjectSelector.SuspendLayout()
        CType(Me.spcLayout, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcLayout.Panel1.SuspendLayout()
        Me.spcLayout.Panel2.SuspendLayout()
        Me.spcLayout.SuspendLayout()
        CType(Me.grdCollection, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ctxControls.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpObjectSelector
        '
        Me.grpObjectSelector.Controls.Add(Me.cboObjectSelector)
        Me.grpObjectSelector.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpObjectSelector.Location = New System.Drawing.Point(0, 0)
        Me.grpObjectSelector.Name = "grpObjectSelector"
        Me.grpObjectSelector.Padding = New System.Windows.Forms.Padding(9)
        Me.grpObjectSelector.Size = New System.Drawing.Size(1071, 67)
        Me.grpObjectSelector.TabIndex = 0
        Me.grpObjectSelector.Text = "Selected Object"
        '
        'cboObjectSelector
        '
        Me.cboObjectSelector.Dock = System.Windows.Forms.DockStyle.Top
        Me.cboObjectSelector.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboObjectSelector.FormattingEnabled = True
        Me.cboObjectSelector.Location = New System.Drawing.Point(11, 30)
        Me.cboObjectSelector.Name = "cboObjectSelector"
        Me.cboObjectSelector.Size = New System.Drawing.Size(1049, 23)
        Me.cboObjectSelector.TabIndex = 0
        '
        'spcLayout
        '
        Me.spcLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcLayout.Location = New System.Drawing.Point(0, 67)
        Me.spcLayout.Name = "spcLayout"
        '
        'spcLayout.Panel1
        '
        Me.spcLayout.Panel1.Controls.Add(Me.tvwHierarchy)
        '
        'spcLayout.Panel2
        '
        Me.spcLayout.Panel2.Controls.Add(Me.pgProperties)
        Me.spcLayout.Size = New System.Drawing.Size(1071, 593)
        Me.spcLayout.SplitterDistance = 305
        Me.spcLayout.SplitterWidth = 5
        Me.spcLayout.TabIndex = 1
        '
        'tvwHierarchy
        '
        Me.tvwHierarchy.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tvwHierarchy.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvwHierarchy.HideSelection = False
        Me.tvwHierarchy.ImageIndex = 0
        Me.tvwHierarchy.ImageList = Me.imlControls
        Me.tvwHierarchy.Location = New System.Drawing.Point(0, 0)
        Me.tvwHierarchy.Name = "tvwHierarchy"
        Me.tvwHierarchy.SelectedImageIndex = 0
        Me.tvwHierarchy.ShowLines = False
        Me.tvwHierarchy.Size = New System.Drawing.Size(305, 593)
        Me.tvwHierarchy.TabIndex = 0
        '
        'imlControls
        '
        Me.imlControls.ImageStream = CType(resources.GetObject("imlControls.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlControls.TransparentColor = System.Drawing.Color.Magenta
        Me.imlControls.Images.SetKeyName(0, "Checkbox")
        Me.imlControls.Images.SetKeyName(1, "CheckedListBox")
        Me.imlControls.Images.SetKeyName(2, "ComboBox")
        Me.imlControls.Images.SetKeyName(3, "ContentControl")
        Me.imlControls.Images.SetKeyName(4, "ContextMenu")
        Me.imlControls.Images.SetKeyName(5, "ContextMenuStrip")
        Me.imlControls.Images.SetKeyName(6, "DataGrid")
        Me.imlControls.Images.SetKeyName(7, "DataGridView")
        Me.imlControls.Images.SetKeyName(8, "DateTimePicker")
        Me.imlControls.Images.SetKeyName(9, "DockPanel")
        Me.imlControls.Images.SetKeyName(10, "DomainUpDown")
        Me.imlControls.Images.SetKeyName(11, "Dropdown")
        Me.imlControls.Images.SetKeyName(12, "FlowLayoutPanel")
        Me.imlControls.Images.SetKeyName(13, "Form")
        Me.imlControls.Images.SetKeyName(14, "GroupBox")
        Me.imlControls.Images.SetKeyName(15, "HScrollBar")
        Me.imlControls.Images.SetKeyName(16, "ImageList")
        Me.imlControls.Images.SetKeyName(17, "Label")
        Me.imlControls.Images.SetKeyName(18, "LinkLabel")
        Me.imlControls.Images.SetKeyName(19, "ListBox")
        Me.imlControls.Images.SetKeyName(20, "ListView")
        Me.imlControls.Images.SetKeyName(21, "MaskedTextBox")
        Me.imlControls.Images.SetKeyName(22, "MenuStrip")
        Me.imlControls.Images.SetKeyName(23, "NumericUpDown")
        Me.imlControls.Images.SetKeyName(24, "Panel")
        Me.imlControls.Images.SetKeyName(25, "PictureBox")
        Me.imlControls.Images.SetKeyName(26, "ProgressBar")
        Me.imlControls.Images.SetKeyName(27, "RadioButton")
        Me.imlControls.Images.SetKeyName(28, "RichTextBox")
        Me.imlControls.Images.SetKeyName(29, "ScrollBar")
        Me.imlControls.Images.SetKeyName(30, "SplitContainer")
        Me.imlControls.Images.SetKeyName(31, "Splitter")
        Me.imlControls.Images.SetKeyName(32, "StackPanel")
        Me.imlControls.Images.SetKeyName(33, "StatusBar")
        Me.imlControls.Images.SetKeyName(34, "TabControl")
        Me.imlControls.Images.SetKeyName(35, "TableLayoutPanel")
        Me.imlControls.Images.SetKeyName(36, "TextBox")
        Me.imlControls.Images.SetKeyName(37, "ToolTip")
        Me.imlControls.Images.SetKeyName(38, "TreeView")
        '
        'pgProperties
        '
        Me.pgProperties.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgProperties.Location = New System.Drawing.Point(0, 0)
        Me.pgProperties.Name = "pgProperties"
        Me.pgProperties.PropertySort = System.Windows.Forms.PropertySort.Alphabetical
        Me.pgProperties.Size = New System.Drawing.Size(761, 593)
        Me.pgProperties.TabIndex = 0
        Me.pgProperties.ToolbarVisible = False
        '
        'grdCollection
        '
        Me.grdCollection.AllowUserToAddRows = False
        Me.grdCollection.AllowUserToDeleteRows = False
        Me.grdCollection.AllowUserToResizeRows = False
        Me.grdCollection.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.grdCollection.BackgroundColor = System.Drawing.SystemColors.Control
        Me.grdCollection.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.grdCollection.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.grdCollection.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdCollection.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdCollection.Location = New System.Drawing.Point(0, 0)
        Me.grdCollection.Name = "grdCollection"
        Me.grdCollection.ReadOnly = True
        Me.grdCollection.RowHeadersVisible = False
        Me.grdCollection.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdCollection.Size = New System.Drawing.Size(1071, 660)
        Me.grdCollection.TabIndex = 2
        '
        'ctxControls
        '
        Me.ctxControls.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuBringToFront, Me.mnuSendToBack, Me.ToolStripSeparator2, Me.mnuRefresh, Me.ToolStripSeparator1, Me.mnuVisible, Me.mnuMouseNavigation})
        Me.ctxControls.Name = "ctxControls"
        Me.ctxControls.Size = New System.Drawing.Size(149, 126)
        '
        'mnuBringToFront
        '
        Me.mnuBringToFront.Image = My.Resources.BringToFrontHS
        Me.mnuBringToFront.Name = "mnuBringToFront"
        Me.mnuBringToFront.Size = New System.Drawing.Size(148, 22)
        Me.mnuBringToFront.Text = "Bring to Front"
        '
        'mnuSendToBack
        '
        Me.mnuSendToBack.Image = My.Resources.SendToBackHS
        Me.mnuSendToBack.Name = "mnuSendToBack"
        Me.mnuSendToBack.Size = New System.Drawing.Size(148, 22)
        Me.mnuSendToBack.Text = "Send to Back"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(145, 6)
        '
        'mnuRefresh
        '
        Me.mnuRefresh.Image = My.Resources._112_RefreshArrow_Green_16x16_72
        Me.mnuRefresh.Name = "mnuRefresh"
        Me.mnuRefresh.Size = New System.Drawing.Size(148, 22)
        Me.mnuRefresh.Text = "Refresh"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(145, 6)
        '
        'mnuVisible
        '
        Me.mnuVisible.CheckOnClick = True
        Me.mnuVisible.Name = "mnuVisible"
        Me.mnuVisible.Size = New System.Drawing.Size(148, 22)
        Me.mnuVisible.Text = "Visible"
        '
        'mnuMouseNavigation
        '
        Me.mnuMouseNavigation.Name = "mnuMouseNavigation"
        Me.mnuMouseNavigation.Size = New System.Drawing.Size(148, 22)
        Me.mnuMouseNavigation.Text = "Select Control"
        '
        'PropertyViewer
        '
        Me.Appearance.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Appearance.Options.UseFont = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1071, 660)
        Me.Controls.Add(Me.spcLayout)
        Me.Controls.Add(Me.grpObjectSelector)
        Me.Controls.Add(Me.grdCollection)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "PropertyViewer"
        Me.Text = "Property Viewer"
        CType(Me.grpObjectSelector, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpObjectSelector.ResumeLayout(False)
        Me.spcLayout.Panel1.ResumeLayout(False)
        Me.spcLayout.Panel2.ResumeLayout(False)
        CType(Me.spcLayout, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcLayout.ResumeLayout(False)
        CType(Me.grdCollection, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ctxControls.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents grpObjectSelector As DevExpress.XtraEditors.GroupControl
    Friend WithEvents cboObjectSelector As System.Windows.Forms.ComboBox
    Friend WithEvents spcLayout As System.Windows.Forms.SplitContainer
    Friend WithEvents pgProperties As System.Windows.Forms.PropertyGrid
    Friend WithEvents tvwHierarchy As System.Windows.Forms.TreeView
    Friend WithEvents grdCollection As System.Windows.Forms.DataGridView
    Friend WithEvents ctxControls As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuBringToFront As ToolStripMenuItem
    Friend WithEvents mnuSendToBack As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents mnuVisible As ToolStripMenuItem
    Friend WithEvents mnuRefresh As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents mnuMouseNavigation As ToolStripMenuItem
    Friend WithEvents imlControls As ImageList
End Class
