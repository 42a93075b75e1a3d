Namespace Accessories
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class XCubeAccessoriesLayout
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            If _BindingData IsNot Nothing Then
                RemoveHandler _BindingData.PropertyChanged, AddressOf OnBindingDataPropertyChanged
            End If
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.grpResult = New DevExpress.XtraEditors.GroupControl()
        Me.infotextRichEditTextBox = New DevExpress.XtraRichEdit.RichEditControl()
        Me.grpMediaControl = New DevExpress.XtraEditors.GroupControl()
        Me.MediaViewer1 = New CYSADEX.Core.Forms.Controls.MediaViewer.MediaViewer()
        Me.grpInput = New DevExpress.XtraEditors.GroupControl()
        Me.OptionScrollContainer = New DevExpress.XtraEditors.XtraScrollableControl()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.grpResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpResult.SuspendLayout()
        CType(Me.grpMediaControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpMediaControl.SuspendLayout()
        CType(Me.grpInput, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpInput.SuspendLayout()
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
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 220.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(711, 626)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'grpResult
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.grpResult, 2)
        Me.grpResult.Controls.Add(Me.infotextRichEditTextBox)
        Me.grpResult.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpResult.Location = New System.Drawing.Point(3, 409)
        Me.grpResult.Name = "grpResult"
        Me.grpResult.Padding = New System.Windows.Forms.Padding(8)
        Me.grpResult.Size = New System.Drawing.Size(705, 214)
        Me.grpResult.TabIndex = 46
        Me.grpResult.Text = "grpResult"
        '
        'infotextRichEditTextBox
        '
        Me.infotextRichEditTextBox.ActiveViewType = DevExpress.XtraRichEdit.RichEditViewType.Simple
        Me.infotextRichEditTextBox.Appearance.Text.BackColor = System.Drawing.SystemColors.Info
        Me.infotextRichEditTextBox.Appearance.Text.BackColor2 = System.Drawing.SystemColors.Info
        Me.infotextRichEditTextBox.Appearance.Text.Font = New System.Drawing.Font("Courier New", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.infotextRichEditTextBox.Appearance.Text.Options.UseBackColor = True
        Me.infotextRichEditTextBox.Appearance.Text.Options.UseFont = True
        Me.infotextRichEditTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.infotextRichEditTextBox.Location = New System.Drawing.Point(10, 29)
        Me.infotextRichEditTextBox.Name = "infotextRichEditTextBox"
        Me.infotextRichEditTextBox.Options.Behavior.Drop = DevExpress.XtraRichEdit.DocumentCapability.Disabled
        Me.infotextRichEditTextBox.Options.Behavior.Paste = DevExpress.XtraRichEdit.DocumentCapability.Disabled
        Me.infotextRichEditTextBox.Options.Behavior.Printing = DevExpress.XtraRichEdit.DocumentCapability.Disabled
        Me.infotextRichEditTextBox.Options.Behavior.ShowPopupMenu = DevExpress.XtraRichEdit.DocumentCapability.Disabled
        Me.infotextRichEditTextBox.Options.VerticalScrollbar.Visibility = DevExpress.XtraRichEdit.RichEditScrollbarVisibility.Visible
        Me.infotextRichEditTextBox.ReadOnly = True
        Me.infotextRichEditTextBox.Size = New System.Drawing.Size(685, 175)
        Me.infotextRichEditTextBox.TabIndex = 18
        '
        'grpMediaControl
        '
        Me.grpMediaControl.Controls.Add(Me.MediaViewer1)
        Me.grpMediaControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpMediaControl.Location = New System.Drawing.Point(384, 3)
        Me.grpMediaControl.Margin = New System.Windows.Forms.Padding(4, 3, 3, 3)
        Me.grpMediaControl.Name = "grpMediaControl"
        Me.grpMediaControl.Padding = New System.Windows.Forms.Padding(4)
        Me.grpMediaControl.Size = New System.Drawing.Size(324, 400)
        Me.grpMediaControl.TabIndex = 45
        Me.grpMediaControl.Text = "grpMediaControl"
        '
        'MediaViewer1
        '
        Me.MediaViewer1.BackColor = System.Drawing.Color.Transparent
        Me.MediaViewer1.DisposeMediaViewerDataSourceWithMediaViewer = False
        Me.MediaViewer1.Dock = System.Windows.Forms.DockStyle.Top
        Me.MediaViewer1.Location = New System.Drawing.Point(6, 25)
        Me.MediaViewer1.Name = "MediaViewer1"
        Me.MediaViewer1.ShowAll = False
        Me.MediaViewer1.Size = New System.Drawing.Size(312, 252)
        Me.MediaViewer1.TabIndex = 46
        '
        'grpInput
        '
        Me.grpInput.Controls.Add(Me.OptionScrollContainer)
        Me.grpInput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpInput.Location = New System.Drawing.Point(3, 3)
        Me.grpInput.Margin = New System.Windows.Forms.Padding(3, 3, 2, 3)
        Me.grpInput.Name = "grpInput"
        Me.grpInput.Size = New System.Drawing.Size(375, 400)
        Me.grpInput.TabIndex = 0
        Me.grpInput.Text = "grpInput"
        '
        'OptionScrollContainer
        '
        Me.OptionScrollContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OptionScrollContainer.Location = New System.Drawing.Point(2, 21)
        Me.OptionScrollContainer.Name = "OptionScrollContainer"
        Me.OptionScrollContainer.Padding = New System.Windows.Forms.Padding(8)
        Me.OptionScrollContainer.Size = New System.Drawing.Size(371, 377)
        Me.OptionScrollContainer.TabIndex = 1
        '
        'AccessoriesLayout
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "AccessoriesLayout"
        Me.Size = New System.Drawing.Size(711, 626)
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.grpResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpResult.ResumeLayout(False)
        CType(Me.grpMediaControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpMediaControl.ResumeLayout(False)
        CType(Me.grpInput, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpInput.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents grpMediaControl As DevExpress.XtraEditors.GroupControl
    Friend WithEvents MediaViewer1 As Core.Forms.Controls.MediaViewer.MediaViewer
    Friend WithEvents grpResult As DevExpress.XtraEditors.GroupControl
    Friend WithEvents grpInput As DevExpress.XtraEditors.GroupControl
    Friend WithEvents infotextRichEditTextBox As DevExpress.XtraRichEdit.RichEditControl

    Friend WithEvents OptionScrollContainer As DevExpress.XtraEditors.XtraScrollableControl
End Class
End Namespace
