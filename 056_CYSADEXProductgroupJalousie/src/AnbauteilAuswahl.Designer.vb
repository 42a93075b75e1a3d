<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AnbauteilAuswahl
    Inherits DevExpress.XtraEditors.XtraUserControl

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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.cboAusführung = New DevExpress.XtraEditors.LookUpEdit
        Me.cboArt = New DevExpress.XtraEditors.LookUpEdit
        Me.cboSpannung = New DevExpress.XtraEditors.LookUpEdit
        Me.cboDruck = New DevExpress.XtraEditors.LookUpEdit
        Me.cboAnbauteil = New DevExpress.XtraEditors.LookUpEdit
        Me.lblAusführung = New DevExpress.XtraEditors.LabelControl
        Me.lblArt = New DevExpress.XtraEditors.LabelControl
        Me.lblSpannung = New DevExpress.XtraEditors.LabelControl
        Me.lblDruck = New DevExpress.XtraEditors.LabelControl
        Me.lblAnbauteil = New DevExpress.XtraEditors.LabelControl
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.cboAusführung.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboArt.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboSpannung.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboDruck.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboAnbauteil.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 160.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.cboAusführung, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cboArt, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.cboSpannung, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.cboDruck, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.cboAnbauteil, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.lblAusführung, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblArt, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lblSpannung, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.lblDruck, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.lblAnbauteil, 0, 4)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 5
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(573, 140)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'cboAusführung
        '
        Me.cboAusführung.Dock = System.Windows.Forms.DockStyle.Top
        Me.cboAusführung.Location = New System.Drawing.Point(163, 3)
        Me.cboAusführung.Name = "cboAusführung"
        Me.cboAusführung.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[True]
        Me.cboAusführung.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboAusführung.Properties.ShowFooter = False
        Me.cboAusführung.Properties.ShowHeader = False
        Me.cboAusführung.Size = New System.Drawing.Size(407, 22)
        Me.cboAusführung.TabIndex = 0
        '
        'cboArt
        '
        Me.cboArt.Dock = System.Windows.Forms.DockStyle.Top
        Me.cboArt.Location = New System.Drawing.Point(163, 31)
        Me.cboArt.Name = "cboArt"
        Me.cboArt.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[True]
        Me.cboArt.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboArt.Properties.ShowFooter = False
        Me.cboArt.Properties.ShowHeader = False
        Me.cboArt.Size = New System.Drawing.Size(407, 22)
        Me.cboArt.TabIndex = 0
        '
        'cboSpannung
        '
        Me.cboSpannung.Dock = System.Windows.Forms.DockStyle.Top
        Me.cboSpannung.Location = New System.Drawing.Point(163, 59)
        Me.cboSpannung.Name = "cboSpannung"
        Me.cboSpannung.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[True]
        Me.cboSpannung.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboSpannung.Properties.ShowFooter = False
        Me.cboSpannung.Properties.ShowHeader = False
        Me.cboSpannung.Size = New System.Drawing.Size(407, 22)
        Me.cboSpannung.TabIndex = 0
        '
        'cboDruck
        '
        Me.cboDruck.Dock = System.Windows.Forms.DockStyle.Top
        Me.cboDruck.Location = New System.Drawing.Point(163, 87)
        Me.cboDruck.Name = "cboDruck"
        Me.cboDruck.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.cboDruck.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboDruck.Properties.ShowFooter = False
        Me.cboDruck.Properties.ShowHeader = False
        Me.cboDruck.Size = New System.Drawing.Size(407, 22)
        Me.cboDruck.TabIndex = 0
        '
        'cboAnbauteil
        '
        Me.cboAnbauteil.Dock = System.Windows.Forms.DockStyle.Top
        Me.cboAnbauteil.Location = New System.Drawing.Point(163, 115)
        Me.cboAnbauteil.Name = "cboAnbauteil"
        Me.cboAnbauteil.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboAnbauteil.Size = New System.Drawing.Size(407, 22)
        Me.cboAnbauteil.TabIndex = 0
        '
        'lblAusführung
        '
        Me.lblAusführung.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lblAusführung.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAusführung.Location = New System.Drawing.Point(3, 3)
        Me.lblAusführung.Name = "lblAusführung"
        Me.lblAusführung.Size = New System.Drawing.Size(154, 22)
        Me.lblAusführung.TabIndex = 1
        Me.lblAusführung.Text = "Ausführung:"
        '
        'lblArt
        '
        Me.lblArt.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lblArt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblArt.Location = New System.Drawing.Point(3, 31)
        Me.lblArt.Name = "lblArt"
        Me.lblArt.Size = New System.Drawing.Size(154, 22)
        Me.lblArt.TabIndex = 1
        Me.lblArt.Text = "Art:"
        '
        'lblSpannung
        '
        Me.lblSpannung.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lblSpannung.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSpannung.Location = New System.Drawing.Point(3, 59)
        Me.lblSpannung.Name = "lblSpannung"
        Me.lblSpannung.Size = New System.Drawing.Size(154, 22)
        Me.lblSpannung.TabIndex = 1
        Me.lblSpannung.Text = "Versorgungsspannung:"
        '
        'lblDruck
        '
        Me.lblDruck.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lblDruck.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDruck.Location = New System.Drawing.Point(3, 87)
        Me.lblDruck.Name = "lblDruck"
        Me.lblDruck.Size = New System.Drawing.Size(154, 22)
        Me.lblDruck.TabIndex = 1
        Me.lblDruck.Text = "Betriebsdruck:"
        '
        'lblAnbauteil
        '
        Me.lblAnbauteil.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lblAnbauteil.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAnbauteil.Location = New System.Drawing.Point(3, 115)
        Me.lblAnbauteil.Name = "lblAnbauteil"
        Me.lblAnbauteil.Size = New System.Drawing.Size(154, 22)
        Me.lblAnbauteil.TabIndex = 1
        Me.lblAnbauteil.Text = "Anbauteil:"
        '
        'AnbauteilAuswahl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "AnbauteilAuswahl"
        Me.Size = New System.Drawing.Size(573, 140)
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.cboAusführung.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboArt.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboSpannung.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboDruck.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboAnbauteil.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cboAusführung As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents cboArt As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents cboSpannung As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents cboDruck As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents cboAnbauteil As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents lblAusführung As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblArt As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblSpannung As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblDruck As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblAnbauteil As DevExpress.XtraEditors.LabelControl

End Class
