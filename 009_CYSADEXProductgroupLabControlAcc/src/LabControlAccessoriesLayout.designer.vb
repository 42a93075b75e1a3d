<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LabControlAccessoriesLayout
    Inherits DevExpress.XtraEditors.XtraUserControl

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            If _BindingData IsNot Nothing Then
                RemoveHandler _BindingData.PropertyChanged, OnPropertyChangedDelegate
            End If
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.grpResult = New DevExpress.XtraEditors.GroupControl()
        Me.LayoutControl2 = New DevExpress.XtraLayout.LayoutControl()
        Me.infotextRichEditTextBox = New DevExpress.XtraRichEdit.RichEditControl()
        Me.LayoutControlGroup2 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.grpMediaControl = New DevExpress.XtraEditors.GroupControl()
        Me.MediaViewer1 = New CYSADEX.Core.Forms.Controls.MediaViewer.MediaViewer()
        Me.grpInput = New DevExpress.XtraEditors.GroupControl()
        Me.lcInput = New DevExpress.XtraLayout.LayoutControl()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.TTCombo = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolTipController1 = New DevExpress.Utils.ToolTipController(Me.components)
        Me.ControlBoxInput = New ControlBoxInputControl()
        Me.LayoutControlBox = New DevExpress.XtraLayout.LayoutControlItem()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.grpResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpResult.SuspendLayout()
        CType(Me.LayoutControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl2.SuspendLayout()
        CType(Me.LayoutControlGroup2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpMediaControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpMediaControl.SuspendLayout()
        CType(Me.grpInput, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpInput.SuspendLayout()
        CType(Me.lcInput, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.lcInput.SuspendLayout()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 331.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.grpResult, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.grpMediaControl, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.grpInput, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 295.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(711, 626)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'grpResult
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.grpResult, 2)
        Me.grpResult.Controls.Add(Me.LayoutControl2)
        Me.grpResult.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpResult.Location = New System.Drawing.Point(3, 298)
        Me.grpResult.Name = "grpResult"
        Me.grpResult.Padding = New System.Windows.Forms.Padding(3)
        Me.grpResult.Size = New System.Drawing.Size(705, 325)
        Me.grpResult.TabIndex = 46
        Me.grpResult.Text = "grpResult"
        '
        'LayoutControl2
        '
        Me.LayoutControl2.Controls.Add(Me.infotextRichEditTextBox)
        Me.LayoutControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl2.Location = New System.Drawing.Point(5, 24)
        Me.LayoutControl2.Name = "LayoutControl2"
        Me.LayoutControl2.Root = Me.LayoutControlGroup2
        Me.LayoutControl2.Size = New System.Drawing.Size(695, 296)
        Me.LayoutControl2.TabIndex = 19
        Me.LayoutControl2.Text = "LayoutControl2"
        '
        'infotextRichEditTextBox
        '
        Me.infotextRichEditTextBox.ActiveViewType = DevExpress.XtraRichEdit.RichEditViewType.Simple
        Me.infotextRichEditTextBox.Appearance.Text.BackColor = System.Drawing.SystemColors.Info
        Me.infotextRichEditTextBox.Appearance.Text.BackColor2 = System.Drawing.SystemColors.Info
        Me.infotextRichEditTextBox.Appearance.Text.Font = New System.Drawing.Font("Courier New", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.infotextRichEditTextBox.Appearance.Text.Options.UseBackColor = True
        Me.infotextRichEditTextBox.Appearance.Text.Options.UseFont = True
        Me.infotextRichEditTextBox.Location = New System.Drawing.Point(12, 12)
        Me.infotextRichEditTextBox.Name = "infotextRichEditTextBox"
        Me.infotextRichEditTextBox.Options.Behavior.Drop = DevExpress.XtraRichEdit.DocumentCapability.Disabled
        Me.infotextRichEditTextBox.Options.Behavior.Paste = DevExpress.XtraRichEdit.DocumentCapability.Disabled
        Me.infotextRichEditTextBox.Options.Behavior.Printing = DevExpress.XtraRichEdit.DocumentCapability.Disabled
        Me.infotextRichEditTextBox.Options.Behavior.ShowPopupMenu = DevExpress.XtraRichEdit.DocumentCapability.Disabled
        Me.infotextRichEditTextBox.Options.VerticalScrollbar.Visibility = DevExpress.XtraRichEdit.RichEditScrollbarVisibility.Visible
        Me.infotextRichEditTextBox.ReadOnly = True
        Me.infotextRichEditTextBox.Size = New System.Drawing.Size(671, 272)
        Me.infotextRichEditTextBox.TabIndex = 18
        '
        'LayoutControlGroup2
        '
        Me.LayoutControlGroup2.CustomizationFormText = "LayoutControlGroup2"
        Me.LayoutControlGroup2.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup2.GroupBordersVisible = False
        Me.LayoutControlGroup2.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem2})
        Me.LayoutControlGroup2.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup2.Name = "LayoutControlGroup2"
        Me.LayoutControlGroup2.Size = New System.Drawing.Size(695, 296)
        Me.LayoutControlGroup2.Text = "LayoutControlGroup2"
        Me.LayoutControlGroup2.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.infotextRichEditTextBox
        Me.LayoutControlItem2.CustomizationFormText = "LayoutControlItem2"
        Me.LayoutControlItem2.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(675, 276)
        Me.LayoutControlItem2.Text = "LayoutControlItem2"
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextToControlDistance = 0
        Me.LayoutControlItem2.TextVisible = False
        '
        'grpMediaControl
        '
        Me.grpMediaControl.Controls.Add(Me.MediaViewer1)
        Me.grpMediaControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpMediaControl.Location = New System.Drawing.Point(384, 3)
        Me.grpMediaControl.Margin = New System.Windows.Forms.Padding(4, 3, 3, 3)
        Me.grpMediaControl.Name = "grpMediaControl"
        Me.grpMediaControl.Padding = New System.Windows.Forms.Padding(4)
        Me.grpMediaControl.Size = New System.Drawing.Size(324, 289)
        Me.grpMediaControl.TabIndex = 45
        Me.grpMediaControl.Text = "grpMediaControl"
        '
        'MediaViewer1
        '
        Me.MediaViewer1.BackColor = System.Drawing.Color.Transparent
        Me.MediaViewer1.DisposeMediaViewerDataSourceWithMediaViewer = False
        Me.MediaViewer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MediaViewer1.Location = New System.Drawing.Point(6, 25)
        Me.MediaViewer1.Name = "MediaViewer1"
        Me.MediaViewer1.ShowAll = False
        Me.MediaViewer1.Size = New System.Drawing.Size(312, 258)
        Me.MediaViewer1.TabIndex = 46
        '
        'grpInput
        '
        Me.grpInput.Controls.Add(Me.lcInput)
        Me.grpInput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpInput.Location = New System.Drawing.Point(3, 3)
        Me.grpInput.Margin = New System.Windows.Forms.Padding(3, 3, 2, 3)
        Me.grpInput.Name = "grpInput"
        Me.grpInput.Size = New System.Drawing.Size(375, 289)
        Me.grpInput.TabIndex = 0
        Me.grpInput.Text = "grpInput"
        '
        'lcInput
        '
        Me.lcInput.Controls.Add(Me.LayoutControl1)
        Me.lcInput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lcInput.Location = New System.Drawing.Point(2, 21)
        Me.lcInput.Name = "lcInput"
        Me.lcInput.Root = Me.LayoutControlGroup1
        Me.lcInput.Size = New System.Drawing.Size(371, 266)
        Me.lcInput.TabIndex = 0
        Me.lcInput.Text = "LayoutControl1"
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.ControlBoxInput)
        Me.LayoutControl1.Location = New System.Drawing.Point(2, 2)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.Root = Me.Root
        Me.LayoutControl1.Size = New System.Drawing.Size(367, 262)
        Me.LayoutControl1.TabIndex = 4
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'Root
        '
        Me.Root.CustomizationFormText = "Root"
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.Root.GroupBordersVisible = False
        Me.Root.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlBox})
        Me.Root.Location = New System.Drawing.Point(0, 0)
        Me.Root.Name = "Root"
        Me.Root.Size = New System.Drawing.Size(367, 262)
        Me.Root.Text = "Root"
        Me.Root.TextVisible = False
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.CustomizationFormText = "LayoutControlGroup1"
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem3})
        Me.LayoutControlGroup1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(371, 266)
        Me.LayoutControlGroup1.Text = "LayoutControlGroup1"
        Me.LayoutControlGroup1.TextVisible = False
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.LayoutControl1
        Me.LayoutControlItem3.CustomizationFormText = "LayoutControlItem3"
        Me.LayoutControlItem3.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(371, 266)
        Me.LayoutControlItem3.Text = "LayoutControlItem3"
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextToControlDistance = 0
        Me.LayoutControlItem3.TextVisible = False
        '
        'TTCombo
        '
        Me.TTCombo.AutomaticDelay = 1000
        '
        'ToolTipController1
        '
        '
        'ControlBoxInput
        '
        Me.ControlBoxInput.Location = New System.Drawing.Point(12, 12)
        Me.ControlBoxInput.Name = "ControlBoxInput"
        Me.ControlBoxInput.Size = New System.Drawing.Size(343, 238)
        Me.ControlBoxInput.TabIndex = 4
        '
        'LayoutControlBox
        '
        Me.LayoutControlBox.Control = Me.ControlBoxInput
        Me.LayoutControlBox.CustomizationFormText = "LayoutControlBox"
        Me.LayoutControlBox.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlBox.Name = "LayoutControlBox"
        Me.LayoutControlBox.Size = New System.Drawing.Size(347, 242)
        Me.LayoutControlBox.Text = "LayoutControlBox"
        Me.LayoutControlBox.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlBox.TextToControlDistance = 0
        Me.LayoutControlBox.TextVisible = False
        '
        'LabControlAccessoriesLayout
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "LabControlAccessoriesLayout"
        Me.Size = New System.Drawing.Size(711, 626)
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.grpResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpResult.ResumeLayout(False)
        CType(Me.LayoutControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl2.ResumeLayout(False)
        CType(Me.LayoutControlGroup2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpMediaControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpMediaControl.ResumeLayout(False)
        CType(Me.grpInput, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpInput.ResumeLayout(False)
        CType(Me.lcInput, System.ComponentModel.ISupportInitialize).EndInit()
        Me.lcInput.ResumeLayout(False)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents grpMediaControl As DevExpress.XtraEditors.GroupControl
    Friend WithEvents MediaViewer1 As CYSADEX.Core.Forms.Controls.MediaViewer.MediaViewer
    Friend WithEvents TTCombo As System.Windows.Forms.ToolTip
    Friend WithEvents grpResult As DevExpress.XtraEditors.GroupControl
    Friend WithEvents grpInput As DevExpress.XtraEditors.GroupControl
    Friend WithEvents lcInput As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents Root As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents infotextRichEditTextBox As DevExpress.XtraRichEdit.RichEditControl
    Friend WithEvents LayoutControl2 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup2 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents ToolTipController1 As DevExpress.Utils.ToolTipController
    Friend WithEvents ControlBoxInput As ControlBoxInputControl
    Friend WithEvents LayoutControlBox As DevExpress.XtraLayout.LayoutControlItem
End Class
