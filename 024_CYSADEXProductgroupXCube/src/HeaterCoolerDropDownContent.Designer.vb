<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class HeaterCoolerDropDownContent
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(HeaterCoolerDropDownContent))
        Me.TableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.grpPreHeater = New DevExpress.XtraEditors.GroupControl()
        Me.PanelPreHeaterRegister = New CYSADEX.Productgroup.XCube.PanelPreHeaterRegister()
        Me.grpHeaterColer = New DevExpress.XtraEditors.GroupControl()
        Me.PanelHeaterCooler = New CYSADEX.Productgroup.XCube.PanelHeaterCooler()
        Me.grpAirProperties = New DevExpress.XtraEditors.GroupControl()
        Me.AirPropDDContentHeaterCooler = New CYSADEX.Productgroup.XCube.AirPropertiesDropDownContent()
        Me.TableLayoutPanel.SuspendLayout()
        CType(Me.grpPreHeater, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpPreHeater.SuspendLayout()
        CType(Me.grpHeaterColer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpHeaterColer.SuspendLayout()
        CType(Me.grpAirProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpAirProperties.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel
        '
        Me.TableLayoutPanel.AutoSize = True
        Me.TableLayoutPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel.ColumnCount = 1
        Me.TableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel.Controls.Add(Me.btnClose, 0, 0)
        Me.TableLayoutPanel.Controls.Add(Me.grpPreHeater, 0, 1)
        Me.TableLayoutPanel.Controls.Add(Me.grpHeaterColer, 0, 3)
        Me.TableLayoutPanel.Controls.Add(Me.grpAirProperties, 0, 2)
        Me.TableLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel.Name = "TableLayoutPanel"
        Me.TableLayoutPanel.RowCount = 4
        Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel.Size = New System.Drawing.Size(686, 633)
        Me.TableLayoutPanel.TabIndex = 9
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Image = CType(resources.GetObject("btnClose.Image"), System.Drawing.Image)
        Me.btnClose.Location = New System.Drawing.Point(656, 0)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(0)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(30, 23)
        Me.btnClose.TabIndex = 18
        Me.btnClose.UseVisualStyleBackColor = True
        Me.btnClose.Visible = False
        '
        'grpPreHeater
        '
        Me.grpPreHeater.AutoSize = True
        Me.grpPreHeater.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.grpPreHeater.Controls.Add(Me.PanelPreHeaterRegister)
        Me.grpPreHeater.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpPreHeater.Location = New System.Drawing.Point(3, 26)
        Me.grpPreHeater.MinimumSize = New System.Drawing.Size(659, 104)
        Me.grpPreHeater.Name = "grpPreHeater"
        Me.grpPreHeater.Size = New System.Drawing.Size(680, 104)
        Me.grpPreHeater.TabIndex = 0
        Me.grpPreHeater.Text = "Vorheizregister"
        '
        'PanelPreHeaterRegister
        '
        Me.PanelPreHeaterRegister.AutoSize = True
        Me.PanelPreHeaterRegister.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.PanelPreHeaterRegister.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelPreHeaterRegister.Location = New System.Drawing.Point(2, 21)
        Me.PanelPreHeaterRegister.Name = "PanelPreHeaterRegister"
        Me.PanelPreHeaterRegister.Size = New System.Drawing.Size(676, 81)
        Me.PanelPreHeaterRegister.TabIndex = 0
        Me.PanelPreHeaterRegister.XCubeData = Nothing
        '
        'grpHeaterColer
        '
        Me.grpHeaterColer.Controls.Add(Me.PanelHeaterCooler)
        Me.grpHeaterColer.Location = New System.Drawing.Point(3, 281)
        Me.grpHeaterColer.Name = "grpHeaterColer"
        Me.grpHeaterColer.Size = New System.Drawing.Size(680, 349)
        Me.grpHeaterColer.TabIndex = 2
        Me.grpHeaterColer.Text = "Heater/Cooler"
        '
        'PanelHeaterCooler
        '
        Me.PanelHeaterCooler.AutoSize = True
        Me.PanelHeaterCooler.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.PanelHeaterCooler.CoilUsage = CYSADEX.Productgroup.XCube.Data.CoilUsage.Unknown
        Me.PanelHeaterCooler.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelHeaterCooler.Location = New System.Drawing.Point(2, 21)
        Me.PanelHeaterCooler.Name = "PanelHeaterCooler"
        Me.PanelHeaterCooler.Size = New System.Drawing.Size(676, 326)
        Me.PanelHeaterCooler.TabIndex = 0
        Me.PanelHeaterCooler.XCubeData = Nothing
        '
        'grpAirProperties
        '
        Me.grpAirProperties.Controls.Add(Me.AirPropDDContentHeaterCooler)
        Me.grpAirProperties.Location = New System.Drawing.Point(3, 136)
        Me.grpAirProperties.Name = "grpAirProperties"
        Me.grpAirProperties.Size = New System.Drawing.Size(680, 139)
        Me.grpAirProperties.TabIndex = 1
        Me.grpAirProperties.Text = "Air properties"
        '
        'AirPropDDContentHeaterCooler
        '
        Me.AirPropDDContentHeaterCooler.AutoSize = True
        Me.AirPropDDContentHeaterCooler.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.AirPropDDContentHeaterCooler.Location = New System.Drawing.Point(5, 24)
        Me.AirPropDDContentHeaterCooler.Name = "AirPropDDContentHeaterCooler"
        Me.AirPropDDContentHeaterCooler.Size = New System.Drawing.Size(670, 114)
        Me.AirPropDDContentHeaterCooler.TabIndex = 0
        Me.AirPropDDContentHeaterCooler.XCubeData = Nothing
        '
        'HeaterCoolerDropDownContent
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Controls.Add(Me.TableLayoutPanel)
        Me.Name = "HeaterCoolerDropDownContent"
        Me.Size = New System.Drawing.Size(686, 633)
        Me.TableLayoutPanel.ResumeLayout(False)
        Me.TableLayoutPanel.PerformLayout()
        CType(Me.grpPreHeater, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpPreHeater.ResumeLayout(False)
        Me.grpPreHeater.PerformLayout()
        CType(Me.grpHeaterColer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpHeaterColer.ResumeLayout(False)
        Me.grpHeaterColer.PerformLayout()
        CType(Me.grpAirProperties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpAirProperties.ResumeLayout(False)
        Me.grpAirProperties.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel As TableLayoutPanel
    Friend WithEvents grpPreHeater As DevExpress.XtraEditors.GroupControl
    Friend WithEvents PanelPreHeaterRegister As PanelPreHeaterRegister
    Friend WithEvents btnClose As Button
    Friend WithEvents PanelHeaterCooler As PanelHeaterCooler
    Friend WithEvents grpHeaterColer As DevExpress.XtraEditors.GroupControl
    Friend WithEvents AirPropDDContentHeaterCooler As AirPropertiesDropDownContent
    Friend WithEvents grpAirProperties As DevExpress.XtraEditors.GroupControl
End Class
