<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PanelPreHeaterRegister
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.grpLuftseitig = New DevExpress.XtraEditors.GroupControl()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.icUpstreamTemperature = New CYSADEX.Core.Forms.InputControl()
        Me.lblUpstreamTemperature = New DevExpress.XtraEditors.LabelControl()
        Me.lblAirTemperature = New DevExpress.XtraEditors.LabelControl()
        Me.icDownstreamTemperature = New CYSADEX.Core.Forms.InputControl()
        Me.lblDownstreamTemperature = New DevExpress.XtraEditors.LabelControl()
        Me.lblAirSeperator = New DevExpress.XtraEditors.LabelControl()
        Me.rbgPreHeaterRegister = New DevExpress.XtraEditors.RadioGroup()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.grpLuftseitig, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpLuftseitig.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.rbgPreHeaterRegister.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 131.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.grpLuftseitig, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.rbgPreHeaterRegister, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(467, 81)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'grpLuftseitig
        '
        Me.grpLuftseitig.Controls.Add(Me.TableLayoutPanel2)
        Me.grpLuftseitig.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpLuftseitig.Location = New System.Drawing.Point(134, 3)
        Me.grpLuftseitig.Name = "grpLuftseitig"
        Me.grpLuftseitig.Size = New System.Drawing.Size(330, 75)
        Me.grpLuftseitig.TabIndex = 6
        Me.grpLuftseitig.Text = "Luftseitig"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.AutoSize = True
        Me.TableLayoutPanel2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel2.ColumnCount = 4
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 35.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 65.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.icUpstreamTemperature, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.lblUpstreamTemperature, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.lblAirTemperature, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.icDownstreamTemperature, 3, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.lblDownstreamTemperature, 3, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.lblAirSeperator, 2, 1)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(2, 21)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(326, 52)
        Me.TableLayoutPanel2.TabIndex = 5
        '
        'icUpstreamTemperature
        '
        Me.icUpstreamTemperature.AutoSize = True
        Me.icUpstreamTemperature.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.icUpstreamTemperature.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.icUpstreamTemperature.CommentID = ""
        Me.icUpstreamTemperature.CommentImage = Nothing
        Me.icUpstreamTemperature.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.icUpstreamTemperature.CustomDecimalPrecision = 1
        Me.icUpstreamTemperature.Dock = System.Windows.Forms.DockStyle.Fill
        Me.icUpstreamTemperature.ExtendedRangeMax = Nothing
        Me.icUpstreamTemperature.ExtendedRangeMin = Nothing
        Me.icUpstreamTemperature.InputWidth = 50.0!
        Me.icUpstreamTemperature.LabelID = ""
        Me.icUpstreamTemperature.LabelIsVisible = False
        Me.icUpstreamTemperature.LabelWidth = 0.0!
        Me.icUpstreamTemperature.Location = New System.Drawing.Point(77, 22)
        Me.icUpstreamTemperature.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.icUpstreamTemperature.MinimumSize = New System.Drawing.Size(80, 24)
        Me.icUpstreamTemperature.Name = "icUpstreamTemperature"
        Me.icUpstreamTemperature.RangeIsVisible = False
        Me.icUpstreamTemperature.RangeWidth = 75.0!
        Me.icUpstreamTemperature.ShowToolTips = False
        Me.icUpstreamTemperature.Size = New System.Drawing.Size(80, 24)
        Me.icUpstreamTemperature.SpezChar = ""
        Me.icUpstreamTemperature.StandardValues = Nothing
        Me.icUpstreamTemperature.StandardValuesExclusive = False
        Me.icUpstreamTemperature.TabIndex = 1
        Me.icUpstreamTemperature.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.icUpstreamTemperature.Tooltip = ""
        Me.icUpstreamTemperature.Unit = Tools.Interchange.clsUnits.eUnit.Kelvin
        Me.icUpstreamTemperature.UnitWidth = 50.0!
        Me.icUpstreamTemperature.ValidateWhenTextChanged = True
        '
        'lblUpstreamTemperature
        '
        Me.lblUpstreamTemperature.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblUpstreamTemperature.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblUpstreamTemperature.Location = New System.Drawing.Point(77, 3)
        Me.lblUpstreamTemperature.Name = "lblUpstreamTemperature"
        Me.lblUpstreamTemperature.Padding = New System.Windows.Forms.Padding(6, 0, 0, 0)
        Me.lblUpstreamTemperature.Size = New System.Drawing.Size(45, 13)
        Me.lblUpstreamTemperature.TabIndex = 8
        Me.lblUpstreamTemperature.Text = "Eintritt"
        '
        'lblAirTemperature
        '
        Me.lblAirTemperature.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAirTemperature.Location = New System.Drawing.Point(3, 22)
        Me.lblAirTemperature.MinimumSize = New System.Drawing.Size(50, 15)
        Me.lblAirTemperature.Name = "lblAirTemperature"
        Me.lblAirTemperature.Size = New System.Drawing.Size(68, 15)
        Me.lblAirTemperature.TabIndex = 10
        Me.lblAirTemperature.Text = "Temperaturen"
        '
        'icDownstreamTemperature
        '
        Me.icDownstreamTemperature.AutoSize = True
        Me.icDownstreamTemperature.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.icDownstreamTemperature.CommentID = ""
        Me.icDownstreamTemperature.CommentImage = Nothing
        Me.icDownstreamTemperature.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.icDownstreamTemperature.CustomDecimalPrecision = 1
        Me.icDownstreamTemperature.Dock = System.Windows.Forms.DockStyle.Fill
        Me.icDownstreamTemperature.ExtendedRangeMax = Nothing
        Me.icDownstreamTemperature.ExtendedRangeMin = Nothing
        Me.icDownstreamTemperature.InputWidth = 50.0!
        Me.icDownstreamTemperature.LabelID = ""
        Me.icDownstreamTemperature.LabelIsVisible = False
        Me.icDownstreamTemperature.LabelWidth = 0.0!
        Me.icDownstreamTemperature.Location = New System.Drawing.Point(171, 22)
        Me.icDownstreamTemperature.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.icDownstreamTemperature.MaxValue = 100.0R
        Me.icDownstreamTemperature.MinimumSize = New System.Drawing.Size(80, 24)
        Me.icDownstreamTemperature.MinValue = -50.0R
        Me.icDownstreamTemperature.Name = "icDownstreamTemperature"
        Me.icDownstreamTemperature.RangeWidth = 100.0!
        Me.icDownstreamTemperature.Size = New System.Drawing.Size(152, 24)
        Me.icDownstreamTemperature.SpezChar = ""
        Me.icDownstreamTemperature.StandardValues = Nothing
        Me.icDownstreamTemperature.StandardValuesExclusive = False
        Me.icDownstreamTemperature.TabIndex = 2
        Me.icDownstreamTemperature.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.icDownstreamTemperature.Tooltip = ""
        Me.icDownstreamTemperature.Unit = Tools.Interchange.clsUnits.eUnit.Kelvin
        Me.icDownstreamTemperature.UnitWidth = 20.0!
        Me.icDownstreamTemperature.ValidateWhenTextChanged = True
        '
        'lblDownstreamTemperature
        '
        Me.lblDownstreamTemperature.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblDownstreamTemperature.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDownstreamTemperature.Location = New System.Drawing.Point(171, 3)
        Me.lblDownstreamTemperature.Name = "lblDownstreamTemperature"
        Me.lblDownstreamTemperature.Padding = New System.Windows.Forms.Padding(6, 0, 0, 0)
        Me.lblDownstreamTemperature.Size = New System.Drawing.Size(50, 13)
        Me.lblDownstreamTemperature.TabIndex = 9
        Me.lblDownstreamTemperature.Text = "Austritt"
        '
        'lblAirSeperator
        '
        Me.lblAirSeperator.Location = New System.Drawing.Point(161, 22)
        Me.lblAirSeperator.Name = "lblAirSeperator"
        Me.lblAirSeperator.Size = New System.Drawing.Size(4, 13)
        Me.lblAirSeperator.TabIndex = 11
        Me.lblAirSeperator.Text = "/"
        '
        'rbgPreHeaterRegister
        '
        Me.rbgPreHeaterRegister.AutoSizeInLayoutControl = True
        Me.rbgPreHeaterRegister.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rbgPreHeaterRegister.EditValue = CType(1S, Short)
        Me.rbgPreHeaterRegister.Location = New System.Drawing.Point(3, 0)
        Me.rbgPreHeaterRegister.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.rbgPreHeaterRegister.MaximumSize = New System.Drawing.Size(150, 70)
        Me.rbgPreHeaterRegister.Name = "rbgPreHeaterRegister"
        Me.rbgPreHeaterRegister.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.rbgPreHeaterRegister.Properties.Appearance.Options.UseBackColor = True
        Me.rbgPreHeaterRegister.Properties.Appearance.Options.UseTextOptions = True
        Me.rbgPreHeaterRegister.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.rbgPreHeaterRegister.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.rbgPreHeaterRegister.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(CType(1S, Short), "kein Register"), New DevExpress.XtraEditors.Controls.RadioGroupItem(CType(2S, Short), "el. Vorheizregister")})
        Me.rbgPreHeaterRegister.Size = New System.Drawing.Size(125, 70)
        Me.rbgPreHeaterRegister.TabIndex = 1
        '
        'PanelPreHeaterRegister
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "PanelPreHeaterRegister"
        Me.Size = New System.Drawing.Size(467, 81)
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.grpLuftseitig, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpLuftseitig.ResumeLayout(False)
        Me.grpLuftseitig.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        CType(Me.rbgPreHeaterRegister.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Private WithEvents rbgPreHeaterRegister As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents grpLuftseitig As DevExpress.XtraEditors.GroupControl
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents icUpstreamTemperature As CYSADEX.Core.Forms.InputControl
    Friend WithEvents icDownstreamTemperature As CYSADEX.Core.Forms.InputControl
    Friend WithEvents lblDownstreamTemperature As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblUpstreamTemperature As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblAirTemperature As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblAirSeperator As DevExpress.XtraEditors.LabelControl

End Class
