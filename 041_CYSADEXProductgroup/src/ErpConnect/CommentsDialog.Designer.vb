Namespace ErpConnect
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CommentsDialog
    Inherits DevExpress.XtraEditors.XtraForm

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.OpenTemplateFolderDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.SavePatternDialog = New System.Windows.Forms.SaveFileDialog()
        Me.OpeExportFilePathDialog = New System.Windows.Forms.OpenFileDialog()
        Me.tlpPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.txtComments = New DevExpress.XtraEditors.MemoEdit()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.lstTemplateList = New System.Windows.Forms.ListBox()
        Me.txtTemplate = New DevExpress.XtraEditors.MemoEdit()
        Me.btnSearch = New DevExpress.XtraEditors.SimpleButton()
        Me.btnSaveTemplateFile = New DevExpress.XtraEditors.SimpleButton()
        Me.btnWriteToERP = New DevExpress.XtraEditors.SimpleButton()
        Me.btnClose = New DevExpress.XtraEditors.SimpleButton()
        Me.lblFolder = New DevExpress.XtraEditors.LabelControl()
        Me.txtFolder = New DevExpress.XtraEditors.TextEdit()
        Me.btnFolder = New DevExpress.XtraEditors.SimpleButton()
        Me.ErpExportHeaderControl1 = New CYSADEX.Productgroup.ErpExportHeaderControl()
        Me.tlpPanel.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.txtComments.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.txtTemplate.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFolder.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OpeExportFilePathDialog
        '
        Me.OpeExportFilePathDialog.FileName = "OpenFileDialog1"
        '
        'tlpPanel
        '
        Me.tlpPanel.ColumnCount = 5
        Me.tlpPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpPanel.Controls.Add(Me.ErpExportHeaderControl1, 0, 0)
        Me.tlpPanel.Controls.Add(Me.SplitContainer1, 0, 1)
        Me.tlpPanel.Controls.Add(Me.btnSearch, 0, 3)
        Me.tlpPanel.Controls.Add(Me.btnSaveTemplateFile, 1, 3)
        Me.tlpPanel.Controls.Add(Me.btnWriteToERP, 2, 3)
        Me.tlpPanel.Controls.Add(Me.btnClose, 4, 3)
        Me.tlpPanel.Controls.Add(Me.lblFolder, 0, 2)
        Me.tlpPanel.Controls.Add(Me.txtFolder, 1, 2)
        Me.tlpPanel.Controls.Add(Me.btnFolder, 4, 2)
        Me.tlpPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpPanel.Location = New System.Drawing.Point(0, 0)
        Me.tlpPanel.Name = "tlpPanel"
        Me.tlpPanel.RowCount = 4
        Me.tlpPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpPanel.Size = New System.Drawing.Size(789, 506)
        Me.tlpPanel.TabIndex = 1
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.tlpPanel.SetColumnSpan(Me.SplitContainer1, 5)
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(3, 70)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtComments)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(783, 375)
        Me.SplitContainer1.SplitterDistance = 197
        Me.SplitContainer1.TabIndex = 5
        '
        'txtComments
        '
        Me.txtComments.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtComments.Location = New System.Drawing.Point(0, 0)
        Me.txtComments.Name = "txtComments"
        Me.txtComments.Size = New System.Drawing.Size(779, 193)
        Me.txtComments.TabIndex = 0
        '
        'SplitContainer2
        '
        Me.SplitContainer2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.lstTemplateList)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.txtTemplate)
        Me.SplitContainer2.Size = New System.Drawing.Size(783, 174)
        Me.SplitContainer2.SplitterDistance = 230
        Me.SplitContainer2.TabIndex = 7
        '
        'lstTemplateList
        '
        Me.lstTemplateList.DisplayMember = """Name"""
        Me.lstTemplateList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstTemplateList.FormattingEnabled = True
        Me.lstTemplateList.Location = New System.Drawing.Point(0, 0)
        Me.lstTemplateList.Margin = New System.Windows.Forms.Padding(0)
        Me.lstTemplateList.Name = "lstTemplateList"
        Me.lstTemplateList.Size = New System.Drawing.Size(226, 170)
        Me.lstTemplateList.TabIndex = 6
        '
        'txtTemplate
        '
        Me.txtTemplate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtTemplate.Location = New System.Drawing.Point(0, 0)
        Me.txtTemplate.Name = "txtTemplate"
        Me.txtTemplate.Size = New System.Drawing.Size(545, 170)
        Me.txtTemplate.TabIndex = 0
        '
        'btnSearch
        '
        Me.btnSearch.AutoWidthInLayoutControl = True
        Me.btnSearch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSearch.Location = New System.Drawing.Point(3, 474)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(194, 29)
        Me.btnSearch.TabIndex = 10
        Me.btnSearch.Text = "Search for"
        '
        'btnSaveTemplateFile
        '
        Me.btnSaveTemplateFile.AutoWidthInLayoutControl = True
        Me.btnSaveTemplateFile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSaveTemplateFile.Location = New System.Drawing.Point(203, 474)
        Me.btnSaveTemplateFile.Name = "btnSaveTemplateFile"
        Me.btnSaveTemplateFile.Size = New System.Drawing.Size(14, 29)
        Me.btnSaveTemplateFile.TabIndex = 11
        Me.btnSaveTemplateFile.Text = "Save text pattern"
        '
        'btnWriteToERP
        '
        Me.btnWriteToERP.AutoWidthInLayoutControl = True
        Me.btnWriteToERP.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnWriteToERP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnWriteToERP.Location = New System.Drawing.Point(223, 474)
        Me.btnWriteToERP.Name = "btnWriteToERP"
        Me.btnWriteToERP.Size = New System.Drawing.Size(14, 29)
        Me.btnWriteToERP.TabIndex = 12
        Me.btnWriteToERP.Text = "Write to the BaaN file"
        '
        'btnClose
        '
        Me.btnClose.AutoWidthInLayoutControl = True
        Me.btnClose.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnClose.Location = New System.Drawing.Point(772, 474)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(14, 29)
        Me.btnClose.TabIndex = 13
        Me.btnClose.Text = "Close"
        '
        'lblFolder
        '
        Me.lblFolder.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblFolder.Location = New System.Drawing.Point(3, 451)
        Me.lblFolder.Name = "lblFolder"
        Me.lblFolder.Size = New System.Drawing.Size(92, 13)
        Me.lblFolder.TabIndex = 5
        Me.lblFolder.Text = "Load patterns from"
        '
        'txtFolder
        '
        Me.tlpPanel.SetColumnSpan(Me.txtFolder, 3)
        Me.txtFolder.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtFolder.Location = New System.Drawing.Point(200, 448)
        Me.txtFolder.Margin = New System.Windows.Forms.Padding(0)
        Me.txtFolder.Name = "txtFolder"
        Me.txtFolder.Size = New System.Drawing.Size(569, 20)
        Me.txtFolder.TabIndex = 8
        '
        'btnFolder
        '
        Me.btnFolder.Location = New System.Drawing.Point(769, 448)
        Me.btnFolder.Margin = New System.Windows.Forms.Padding(0)
        Me.btnFolder.Name = "btnFolder"
        Me.btnFolder.Size = New System.Drawing.Size(20, 23)
        Me.btnFolder.TabIndex = 9
        Me.btnFolder.Text = "..."
        '
        'ErpExportHeaderControl1
        '
        Me.tlpPanel.SetColumnSpan(Me.ErpExportHeaderControl1, 5)
        Me.ErpExportHeaderControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ErpExportHeaderControl1.Location = New System.Drawing.Point(3, 3)
        Me.ErpExportHeaderControl1.Name = "ErpExportHeaderControl1"
        Me.ErpExportHeaderControl1.Size = New System.Drawing.Size(783, 61)
        Me.ErpExportHeaderControl1.TabIndex = 14
        '
        'CommentsDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(789, 506)
        Me.Controls.Add(Me.tlpPanel)
        Me.MinimumSize = New System.Drawing.Size(500, 400)
        Me.Name = "CommentsDialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Easy Product Finder"
        Me.tlpPanel.ResumeLayout(False)
        Me.tlpPanel.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.txtComments.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.txtTemplate.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFolder.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OpenTemplateFolderDialog As FolderBrowserDialog
    Friend WithEvents SavePatternDialog As SaveFileDialog
    Friend WithEvents OpeExportFilePathDialog As OpenFileDialog
    Friend WithEvents tlpPanel As TableLayoutPanel
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents txtComments As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents SplitContainer2 As SplitContainer
    Friend WithEvents lstTemplateList As ListBox
    Friend WithEvents txtTemplate As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents btnSearch As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnSaveTemplateFile As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnWriteToERP As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnClose As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lblFolder As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtFolder As DevExpress.XtraEditors.TextEdit
    Friend WithEvents btnFolder As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ErpExportHeaderControl1 As ErpExportHeaderControl
End Class
End Namespace
