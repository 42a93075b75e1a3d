<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
<ComponentModel.ToolboxItem(False)>
Partial Class ctlSilencer
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SerializableAppearanceObject1 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Me.pueSilencer = New DevExpress.XtraEditors.PopupContainerEdit()
        Me.pccSilencer = New DevExpress.XtraEditors.PopupContainerControl()
        Me.pnlSelection = New DevExpress.XtraEditors.PanelControl()
        Me.Panel1 = New DevExpress.XtraEditors.PanelControl()
        Me.But_OK = New DevExpress.XtraEditors.SimpleButton()
        Me.Panel2 = New DevExpress.XtraEditors.PanelControl()
        Me.grbInsulationThickness = New DevExpress.XtraEditors.GroupControl()
        Me.chkP100 = New System.Windows.Forms.CheckBox()
        Me.chkP50 = New System.Windows.Forms.CheckBox()
        Me.chkP25 = New System.Windows.Forms.CheckBox()
        Me.grbLength = New DevExpress.XtraEditors.GroupControl()
        Me.chk2000 = New System.Windows.Forms.CheckBox()
        Me.chk1500 = New System.Windows.Forms.CheckBox()
        Me.chk1000 = New System.Windows.Forms.CheckBox()
        Me.chk500 = New System.Windows.Forms.CheckBox()
        Me.grbType = New DevExpress.XtraEditors.GroupControl()
        Me.chkCF = New System.Windows.Forms.CheckBox()
        Me.chkCS = New System.Windows.Forms.CheckBox()
        Me.chkCA = New System.Windows.Forms.CheckBox()
        Me.rbNoneWith = New System.Windows.Forms.RadioButton()
        Me.rbWith = New System.Windows.Forms.RadioButton()
        Me.rbNone = New System.Windows.Forms.RadioButton()
        Me.lblTitel = New DevExpress.XtraEditors.LabelControl()
        Me.ToolTipController2 = New DevExpress.Utils.ToolTipController(Me.components)
        CType(Me.pueSilencer.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pccSilencer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pccSilencer.SuspendLayout()
        CType(Me.pnlSelection, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSelection.SuspendLayout()
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.Panel2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.grbInsulationThickness, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grbInsulationThickness.SuspendLayout()
        CType(Me.grbLength, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grbLength.SuspendLayout()
        CType(Me.grbType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grbType.SuspendLayout()
        Me.SuspendLayout()
        '
        'pueSilencer
        '
        Me.pueSilencer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pueSilencer.Location = New System.Drawing.Point(0, 0)
        Me.pueSilencer.Name = "pueSilencer"
        Me.pueSilencer.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(-5, DevExpress.XtraEditors.Controls.ButtonPredefines), "1", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject1, "", Nothing, Nothing, True)})
        Me.pueSilencer.Properties.PopupControl = Me.pccSilencer
        Me.pueSilencer.Properties.PopupSizeable = False
        Me.pueSilencer.Properties.ShowPopupCloseButton = False
        Me.pueSilencer.Properties.ShowPopupShadow = False
        Me.pueSilencer.Size = New System.Drawing.Size(396, 20)
        Me.pueSilencer.TabIndex = 0
        Me.pueSilencer.ToolTip = " "
        Me.pueSilencer.ToolTipController = Me.ToolTipController2
        Me.pueSilencer.ToolTipTitle = " "
        '
        'pccSilencer
        '
        Me.pccSilencer.AutoSize = True
        Me.pccSilencer.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pccSilencer.Controls.Add(Me.pnlSelection)
        Me.pccSilencer.Controls.Add(Me.lblTitel)
        Me.pccSilencer.Location = New System.Drawing.Point(3, 26)
        Me.pccSilencer.MinimumSize = New System.Drawing.Size(391, 0)
        Me.pccSilencer.Name = "pccSilencer"
        Me.pccSilencer.Padding = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.pccSilencer.Size = New System.Drawing.Size(391, 291)
        Me.pccSilencer.TabIndex = 1
        '
        'pnlSelection
        '
        Me.pnlSelection.AutoSize = True
        Me.pnlSelection.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlSelection.Controls.Add(Me.Panel1)
        Me.pnlSelection.Controls.Add(Me.Panel2)
        Me.pnlSelection.Controls.Add(Me.rbNoneWith)
        Me.pnlSelection.Controls.Add(Me.rbWith)
        Me.pnlSelection.Controls.Add(Me.rbNone)
        Me.pnlSelection.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSelection.Location = New System.Drawing.Point(0, 15)
        Me.pnlSelection.Name = "pnlSelection"
        Me.pnlSelection.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlSelection.Size = New System.Drawing.Size(391, 276)
        Me.pnlSelection.TabIndex = 2
        '
        'Panel1
        '
        Me.Panel1.AutoSize = True
        Me.Panel1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.Panel1.Controls.Add(Me.But_OK)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(5, 244)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.Panel1.Size = New System.Drawing.Size(381, 27)
        Me.Panel1.TabIndex = 99
        '
        'But_OK
        '
        Me.But_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.But_OK.Location = New System.Drawing.Point(143, 2)
        Me.But_OK.Name = "But_OK"
        Me.But_OK.Size = New System.Drawing.Size(75, 23)
        Me.But_OK.TabIndex = 100
        Me.But_OK.Text = "Ok"
        '
        'Panel2
        '
        Me.Panel2.AutoSize = True
        Me.Panel2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel2.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.Panel2.Controls.Add(Me.grbInsulationThickness)
        Me.Panel2.Controls.Add(Me.grbLength)
        Me.Panel2.Controls.Add(Me.grbType)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(5, 59)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(381, 185)
        Me.Panel2.TabIndex = 13
        '
        'grbInsulationThickness
        '
        Me.grbInsulationThickness.Controls.Add(Me.chkP100)
        Me.grbInsulationThickness.Controls.Add(Me.chkP50)
        Me.grbInsulationThickness.Controls.Add(Me.chkP25)
        Me.grbInsulationThickness.Enabled = False
        Me.grbInsulationThickness.Location = New System.Drawing.Point(187, 85)
        Me.grbInsulationThickness.Name = "grbInsulationThickness"
        Me.grbInsulationThickness.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.grbInsulationThickness.Size = New System.Drawing.Size(194, 97)
        Me.grbInsulationThickness.TabIndex = 8
        Me.grbInsulationThickness.Text = "Packungsdichte"
        '
        'chkP100
        '
        Me.chkP100.AutoSize = True
        Me.chkP100.Dock = System.Windows.Forms.DockStyle.Top
        Me.chkP100.Enabled = False
        Me.chkP100.Location = New System.Drawing.Point(2, 58)
        Me.chkP100.Name = "chkP100"
        Me.chkP100.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.chkP100.Size = New System.Drawing.Size(190, 17)
        Me.chkP100.TabIndex = 3
        Me.chkP100.Tag = "100"
        Me.chkP100.Text = "100 mm (CA)"
        Me.chkP100.UseVisualStyleBackColor = True
        '
        'chkP50
        '
        Me.chkP50.AutoSize = True
        Me.chkP50.Checked = True
        Me.chkP50.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkP50.Dock = System.Windows.Forms.DockStyle.Top
        Me.chkP50.Location = New System.Drawing.Point(2, 41)
        Me.chkP50.Name = "chkP50"
        Me.chkP50.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.chkP50.Size = New System.Drawing.Size(190, 17)
        Me.chkP50.TabIndex = 2
        Me.chkP50.Tag = " 50"
        Me.chkP50.Text = "50 mm  (CA, CS, CF)"
        Me.chkP50.UseVisualStyleBackColor = True
        '
        'chkP25
        '
        Me.chkP25.AutoSize = True
        Me.chkP25.Dock = System.Windows.Forms.DockStyle.Top
        Me.chkP25.Location = New System.Drawing.Point(2, 24)
        Me.chkP25.Name = "chkP25"
        Me.chkP25.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.chkP25.Size = New System.Drawing.Size(190, 17)
        Me.chkP25.TabIndex = 1
        Me.chkP25.Tag = " 25"
        Me.chkP25.Text = "25 mm (CS, CF)"
        Me.chkP25.UseVisualStyleBackColor = True
        '
        'grbLength
        '
        Me.grbLength.AutoSize = True
        Me.grbLength.Controls.Add(Me.chk2000)
        Me.grbLength.Controls.Add(Me.chk1500)
        Me.grbLength.Controls.Add(Me.chk1000)
        Me.grbLength.Controls.Add(Me.chk500)
        Me.grbLength.Enabled = False
        Me.grbLength.Location = New System.Drawing.Point(0, 85)
        Me.grbLength.Name = "grbLength"
        Me.grbLength.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.grbLength.Size = New System.Drawing.Size(175, 97)
        Me.grbLength.TabIndex = 7
        Me.grbLength.Text = "Längen"
        '
        'chk2000
        '
        Me.chk2000.AutoSize = True
        Me.chk2000.Dock = System.Windows.Forms.DockStyle.Top
        Me.chk2000.Enabled = False
        Me.chk2000.Location = New System.Drawing.Point(2, 75)
        Me.chk2000.Name = "chk2000"
        Me.chk2000.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.chk2000.Size = New System.Drawing.Size(171, 17)
        Me.chk2000.TabIndex = 4
        Me.chk2000.Tag = "2000"
        Me.chk2000.Text = "2000 mm (CF)"
        Me.chk2000.UseVisualStyleBackColor = True
        '
        'chk1500
        '
        Me.chk1500.AutoSize = True
        Me.chk1500.Dock = System.Windows.Forms.DockStyle.Top
        Me.chk1500.Location = New System.Drawing.Point(2, 58)
        Me.chk1500.Name = "chk1500"
        Me.chk1500.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.chk1500.Size = New System.Drawing.Size(171, 17)
        Me.chk1500.TabIndex = 3
        Me.chk1500.Tag = "1500"
        Me.chk1500.Text = "1500 mm (CA, CS, CF)"
        Me.chk1500.UseVisualStyleBackColor = True
        '
        'chk1000
        '
        Me.chk1000.AutoSize = True
        Me.chk1000.Checked = True
        Me.chk1000.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk1000.Dock = System.Windows.Forms.DockStyle.Top
        Me.chk1000.Location = New System.Drawing.Point(2, 41)
        Me.chk1000.Name = "chk1000"
        Me.chk1000.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.chk1000.Size = New System.Drawing.Size(171, 17)
        Me.chk1000.TabIndex = 2
        Me.chk1000.Tag = "1000"
        Me.chk1000.Text = "1000 mm (CA, CS, CF)"
        Me.chk1000.UseVisualStyleBackColor = True
        '
        'chk500
        '
        Me.chk500.AutoSize = True
        Me.chk500.Dock = System.Windows.Forms.DockStyle.Top
        Me.chk500.Location = New System.Drawing.Point(2, 24)
        Me.chk500.Name = "chk500"
        Me.chk500.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.chk500.Size = New System.Drawing.Size(171, 17)
        Me.chk500.TabIndex = 1
        Me.chk500.Tag = " 500"
        Me.chk500.Text = "  500 mm (CA, CS, CF)"
        Me.chk500.UseVisualStyleBackColor = True
        '
        'grbType
        '
        Me.grbType.AutoSize = True
        Me.grbType.Controls.Add(Me.chkCF)
        Me.grbType.Controls.Add(Me.chkCS)
        Me.grbType.Controls.Add(Me.chkCA)
        Me.grbType.Dock = System.Windows.Forms.DockStyle.Top
        Me.grbType.Enabled = False
        Me.grbType.Location = New System.Drawing.Point(0, 0)
        Me.grbType.Name = "grbType"
        Me.grbType.Padding = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.grbType.Size = New System.Drawing.Size(381, 77)
        Me.grbType.TabIndex = 6
        Me.grbType.Text = "Typ"
        '
        'chkCF
        '
        Me.chkCF.AutoSize = True
        Me.chkCF.Dock = System.Windows.Forms.DockStyle.Top
        Me.chkCF.Location = New System.Drawing.Point(2, 58)
        Me.chkCF.Name = "chkCF"
        Me.chkCF.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.chkCF.Size = New System.Drawing.Size(377, 17)
        Me.chkCF.TabIndex = 3
        Me.chkCF.Tag = "CF"
        Me.chkCF.Text = "CF flexibel formbarer Aluminiummantel"
        Me.chkCF.UseVisualStyleBackColor = True
        '
        'chkCS
        '
        Me.chkCS.AutoSize = True
        Me.chkCS.Checked = True
        Me.chkCS.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCS.Dock = System.Windows.Forms.DockStyle.Top
        Me.chkCS.Location = New System.Drawing.Point(2, 41)
        Me.chkCS.Name = "chkCS"
        Me.chkCS.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.chkCS.Size = New System.Drawing.Size(377, 17)
        Me.chkCS.TabIndex = 2
        Me.chkCS.Tag = "CS"
        Me.chkCS.Text = "CS mit Aluminiumummantelung"
        Me.chkCS.UseVisualStyleBackColor = True
        '
        'chkCA
        '
        Me.chkCA.AutoSize = True
        Me.chkCA.Dock = System.Windows.Forms.DockStyle.Top
        Me.chkCA.Location = New System.Drawing.Point(2, 24)
        Me.chkCA.Name = "chkCA"
        Me.chkCA.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.chkCA.Size = New System.Drawing.Size(377, 17)
        Me.chkCA.TabIndex = 1
        Me.chkCA.Tag = "CA"
        Me.chkCA.Text = "CA mit Stahlblechummantelung"
        Me.chkCA.UseVisualStyleBackColor = True
        '
        'rbNoneWith
        '
        Me.rbNoneWith.AutoSize = True
        Me.rbNoneWith.Dock = System.Windows.Forms.DockStyle.Top
        Me.rbNoneWith.Location = New System.Drawing.Point(5, 39)
        Me.rbNoneWith.Name = "rbNoneWith"
        Me.rbNoneWith.Padding = New System.Windows.Forms.Padding(3, 0, 0, 3)
        Me.rbNoneWith.Size = New System.Drawing.Size(381, 20)
        Me.rbNoneWith.TabIndex = 5
        Me.rbNoneWith.TabStop = True
        Me.rbNoneWith.Tag = "o,m"
        Me.rbNoneWith.Text = "ohne und mit Schalldämpfer"
        Me.rbNoneWith.UseVisualStyleBackColor = True
        '
        'rbWith
        '
        Me.rbWith.AutoSize = True
        Me.rbWith.Dock = System.Windows.Forms.DockStyle.Top
        Me.rbWith.Location = New System.Drawing.Point(5, 22)
        Me.rbWith.Name = "rbWith"
        Me.rbWith.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.rbWith.Size = New System.Drawing.Size(381, 17)
        Me.rbWith.TabIndex = 4
        Me.rbWith.TabStop = True
        Me.rbWith.Tag = "m"
        Me.rbWith.Text = "mit Schalldämpfer"
        Me.rbWith.UseVisualStyleBackColor = True
        '
        'rbNone
        '
        Me.rbNone.AutoSize = True
        Me.rbNone.Checked = True
        Me.rbNone.Dock = System.Windows.Forms.DockStyle.Top
        Me.rbNone.Location = New System.Drawing.Point(5, 5)
        Me.rbNone.Name = "rbNone"
        Me.rbNone.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.rbNone.Size = New System.Drawing.Size(381, 17)
        Me.rbNone.TabIndex = 3
        Me.rbNone.TabStop = True
        Me.rbNone.Tag = "o"
        Me.rbNone.Text = "ohne Schalldämpfer"
        Me.rbNone.UseVisualStyleBackColor = True
        '
        'lblTitel
        '
        Me.lblTitel.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitel.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitel.Location = New System.Drawing.Point(0, 2)
        Me.lblTitel.Name = "lblTitel"
        Me.lblTitel.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblTitel.Size = New System.Drawing.Size(41, 13)
        Me.lblTitel.TabIndex = 13
        Me.lblTitel.Text = "Label1"
        '
        'ToolTipController2
        '
        Me.ToolTipController2.AllowHtmlText = True
        Me.ToolTipController2.Appearance.Options.UseTextOptions = True
        Me.ToolTipController2.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.ToolTipController2.AutoPopDelay = 10000
        Me.ToolTipController2.ToolTipType = DevExpress.Utils.ToolTipType.SuperTip
        '
        'ctlSilencer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Controls.Add(Me.pccSilencer)
        Me.Controls.Add(Me.pueSilencer)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "ctlSilencer"
        Me.Size = New System.Drawing.Size(396, 342)
        CType(Me.pueSilencer.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pccSilencer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pccSilencer.ResumeLayout(False)
        Me.pccSilencer.PerformLayout()
        CType(Me.pnlSelection, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSelection.ResumeLayout(False)
        Me.pnlSelection.PerformLayout()
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        CType(Me.Panel2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.grbInsulationThickness, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grbInsulationThickness.ResumeLayout(False)
        Me.grbInsulationThickness.PerformLayout()
        CType(Me.grbLength, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grbLength.ResumeLayout(False)
        Me.grbLength.PerformLayout()
        CType(Me.grbType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grbType.ResumeLayout(False)
        Me.grbType.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pueSilencer As DevExpress.XtraEditors.PopupContainerEdit
    Friend WithEvents pccSilencer As DevExpress.XtraEditors.PopupContainerControl
    Friend WithEvents grbLength As DevExpress.XtraEditors.GroupControl
    Friend WithEvents chk1500 As System.Windows.Forms.CheckBox
    Friend WithEvents chk1000 As System.Windows.Forms.CheckBox
    Friend WithEvents chk500 As System.Windows.Forms.CheckBox
    Friend WithEvents grbType As DevExpress.XtraEditors.GroupControl
    Friend WithEvents chkCA As System.Windows.Forms.CheckBox
    Friend WithEvents chkCS As System.Windows.Forms.CheckBox
    Friend WithEvents chkCF As System.Windows.Forms.CheckBox
    Friend WithEvents rbNoneWith As System.Windows.Forms.RadioButton
    Friend WithEvents rbWith As System.Windows.Forms.RadioButton
    Friend WithEvents rbNone As System.Windows.Forms.RadioButton
    Friend WithEvents pnlSelection As DevExpress.XtraEditors.PanelControl
    Friend WithEvents ToolTipController1 As DevExpress.Utils.ToolTipController
    Friend WithEvents ToolTipController2 As DevExpress.Utils.ToolTipController
    Friend WithEvents grbInsulationThickness As DevExpress.XtraEditors.GroupControl
    Friend WithEvents chk2000 As System.Windows.Forms.CheckBox
    Friend WithEvents chkP25 As System.Windows.Forms.CheckBox
    Friend WithEvents chkP100 As System.Windows.Forms.CheckBox
    Friend WithEvents chkP50 As System.Windows.Forms.CheckBox
    Friend WithEvents lblTitel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Panel2 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents Panel1 As DevExpress.XtraEditors.PanelControl
    Protected WithEvents But_OK As DevExpress.XtraEditors.SimpleButton
End Class
