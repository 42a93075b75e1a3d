<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SilencersVfcLayout
    Inherits DevExpress.XtraEditors.XtraUserControl

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso (components IsNot Nothing) Then
                components.Dispose()
            End If
        Finally
            If _BindingData IsNot Nothing Then RemoveHandler _BindingData.PropertyChanged, OnPropertyChangedDelegate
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
        Me.components = New ComponentModel.Container()
        Me.TableLayoutPanel1 = New TableLayoutPanel()
        Me.grpMediaControl = New DevExpress.XtraEditors.GroupControl()
        Me.MediaViewer1 = New Core.Forms.Controls.MediaViewer.MediaViewer()
        Me.TTCombo = New ToolTip(Me.components)
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.PanelControl2 = New DevExpress.XtraEditors.PanelControl()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.grpMediaControl, ComponentModel.ISupportInitialize).BeginInit()
        Me.grpMediaControl.SuspendLayout()
        CType(Me.PanelControl1, ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl2, ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 331.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.grpMediaControl, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.PanelControl1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.PanelControl2, 0, 0)
        Me.TableLayoutPanel1.Dock = DockStyle.Fill
        Me.TableLayoutPanel1.Location = New Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Absolute, 295.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New Size(711, 626)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'grpMediaControl
        '
        Me.grpMediaControl.Controls.Add(Me.MediaViewer1)
        Me.grpMediaControl.Dock = DockStyle.Fill
        Me.grpMediaControl.Location = New Point(384, 3)
        Me.grpMediaControl.Margin = New Padding(4, 3, 3, 3)
        Me.grpMediaControl.Name = "grpMediaControl"
        Me.grpMediaControl.Padding = New Padding(4)
        Me.grpMediaControl.Size = New Size(324, 289)
        Me.grpMediaControl.TabIndex = 45
        Me.grpMediaControl.Text = "grpMediaControl"
        '
        'MediaViewer1
        '
        Me.MediaViewer1.BackColor = Color.Transparent
        Me.MediaViewer1.Dock = DockStyle.Fill
        Me.MediaViewer1.Location = New Point(6, 25)
        Me.MediaViewer1.Name = "MediaViewer1"
        Me.MediaViewer1.ShowAll = False
        Me.MediaViewer1.Size = New Size(312, 258)
        Me.MediaViewer1.TabIndex = 46
        '
        'TTCombo
        '
        Me.TTCombo.AutomaticDelay = 1000
        '
        'PanelControl1
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.PanelControl1, 2)
        Me.PanelControl1.Dock = DockStyle.Fill
        Me.PanelControl1.Location = New Point(3, 298)
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New Size(705, 325)
        Me.PanelControl1.TabIndex = 46
        '
        'PanelControl2
        '
        Me.PanelControl2.Dock = DockStyle.Fill
        Me.PanelControl2.Location = New Point(3, 3)
        Me.PanelControl2.Name = "PanelControl2"
        Me.PanelControl2.Size = New Size(374, 289)
        Me.PanelControl2.TabIndex = 47
        '
        'SilencersVfcLayout
        '
        Me.AutoScaleDimensions = New SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "SilencersVfcLayout"
        Me.Size = New Size(711, 626)
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.grpMediaControl, ComponentModel.ISupportInitialize).EndInit()
        Me.grpMediaControl.ResumeLayout(False)
        CType(Me.PanelControl1, ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl2, ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents grpMediaControl As DevExpress.XtraEditors.GroupControl
    Friend WithEvents MediaViewer1 As Core.Forms.Controls.MediaViewer.MediaViewer
    Friend WithEvents TTCombo As ToolTip
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PanelControl2 As DevExpress.XtraEditors.PanelControl
End Class
