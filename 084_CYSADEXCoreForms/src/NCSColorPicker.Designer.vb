<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NCSColorPicker
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LblName = New System.Windows.Forms.Label()
        Me.cbxColor1 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbxChromatic = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbxColorNum1 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbxColor2 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbxBlackness = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        CType(Me.cbxColor1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbxChromatic.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbxColorNum1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbxColor2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbxBlackness.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LblName
        '
        Me.LblName.AutoSize = True
        Me.LblName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LblName.Location = New System.Drawing.Point(3, 0)
        Me.LblName.Name = "LblName"
        Me.LblName.Size = New System.Drawing.Size(154, 35)
        Me.LblName.TabIndex = 0
        Me.LblName.Text = "NCS S"
        Me.LblName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cbxColor1
        '
        Me.cbxColor1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbxColor1.Location = New System.Drawing.Point(483, 3)
        Me.cbxColor1.Name = "cbxColor1"
        Me.cbxColor1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(-5, DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cbxColor1.Properties.Items.AddRange(New Object() {"N", "Y", "R", "B", "G"})
        Me.cbxColor1.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbxColor1.Size = New System.Drawing.Size(74, 22)
        Me.cbxColor1.TabIndex = 1
        '
        'cbxChromatic
        '
        Me.cbxChromatic.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbxChromatic.Location = New System.Drawing.Point(283, 3)
        Me.cbxChromatic.Name = "cbxChromatic"
        Me.cbxChromatic.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(-5, DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cbxChromatic.Properties.Items.AddRange(New Object() {"00", "10", "20", "30", "40", "50", "60", "70", "80", "90"})
        Me.cbxChromatic.Properties.MaxLength = 2
        Me.cbxChromatic.Size = New System.Drawing.Size(114, 22)
        Me.cbxChromatic.TabIndex = 3
        '
        'cbxColorNum1
        '
        Me.cbxColorNum1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbxColorNum1.Enabled = False
        Me.cbxColorNum1.Location = New System.Drawing.Point(563, 3)
        Me.cbxColorNum1.Name = "cbxColorNum1"
        Me.cbxColorNum1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(-5, DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cbxColorNum1.Properties.Items.AddRange(New Object() {"00", "10", "20", "30", "40", "50", "60", "70", "80", "90"})
        Me.cbxColorNum1.Properties.MaxLength = 2
        Me.cbxColorNum1.Properties.Sorted = True
        Me.cbxColorNum1.Size = New System.Drawing.Size(74, 22)
        Me.cbxColorNum1.TabIndex = 4
        '
        'cbxColor2
        '
        Me.cbxColor2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbxColor2.Enabled = False
        Me.cbxColor2.Location = New System.Drawing.Point(643, 3)
        Me.cbxColor2.Name = "cbxColor2"
        Me.cbxColor2.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(-5, DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cbxColor2.Properties.Items.AddRange(New Object() {"Y", "R", "B", "G"})
        Me.cbxColor2.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbxColor2.Size = New System.Drawing.Size(74, 22)
        Me.cbxColor2.TabIndex = 5
        '
        'cbxBlackness
        '
        Me.cbxBlackness.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbxBlackness.Location = New System.Drawing.Point(163, 3)
        Me.cbxBlackness.Name = "cbxBlackness"
        Me.cbxBlackness.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(-5, DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cbxBlackness.Properties.Items.AddRange(New Object() {"00", "10", "20", "30", "40", "50", "60", "70", "80", "90"})
        Me.cbxBlackness.Properties.MaxLength = 2
        Me.cbxBlackness.Size = New System.Drawing.Size(114, 22)
        Me.cbxBlackness.TabIndex = 6
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 8
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 15.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 15.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.LblName, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cbxChromatic, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cbxColor1, 4, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cbxColorNum1, 5, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cbxColor2, 6, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cbxBlackness, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 3, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(802, 35)
        Me.TableLayoutPanel1.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Location = New System.Drawing.Point(403, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(74, 35)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "-"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'NCSColorPicker
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "NCSColorPicker"
        Me.Size = New System.Drawing.Size(802, 35)
        CType(Me.cbxColor1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbxChromatic.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbxColorNum1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbxColor2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbxBlackness.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LblName As Label
    Friend WithEvents cbxColor1 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbxChromatic As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbxColorNum1 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbxColor2 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbxBlackness As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents Label1 As Label
End Class
