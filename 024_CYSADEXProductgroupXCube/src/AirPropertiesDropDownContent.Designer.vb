<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class AirPropertiesDropDownContent
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            RemoveEventHandler()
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.GroupControl2 = New DevExpress.XtraEditors.GroupControl()
        Me.AirPropertiesSummerControl = New CYSADEX.Productgroup.XCube.AirPropertiesControl()
        Me.GroupControl1 = New DevExpress.XtraEditors.GroupControl()
        Me.AirPropertiesWinterControl = New CYSADEX.Productgroup.XCube.AirPropertiesControl()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl2.SuspendLayout()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.GroupControl2, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.GroupControl1, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 86.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(864, 85)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'GroupControl2
        '
        Me.GroupControl2.AutoSize = True
        Me.GroupControl2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.GroupControl2.Controls.Add(Me.AirPropertiesSummerControl)
        Me.GroupControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupControl2.Location = New System.Drawing.Point(435, 3)
        Me.GroupControl2.Name = "GroupControl2"
        Me.GroupControl2.Size = New System.Drawing.Size(426, 79)
        Me.GroupControl2.TabIndex = 1
        Me.GroupControl2.Text = "Sommer"
        '
        'AirPropertiesSummerControl
        '
        Me.AirPropertiesSummerControl.AutoSize = True
        Me.AirPropertiesSummerControl.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.AirPropertiesSummerControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AirPropertiesSummerControl.Location = New System.Drawing.Point(2, 21)
        Me.AirPropertiesSummerControl.Name = "AirPropertiesControl2"
        Me.AirPropertiesSummerControl.Size = New System.Drawing.Size(422, 56)
        Me.AirPropertiesSummerControl.TabIndex = 0
        Me.AirPropertiesSummerControl.XCubeData = Nothing
        '
        'GroupControl1
        '
        Me.GroupControl1.AutoSize = True
        Me.GroupControl1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.GroupControl1.Controls.Add(Me.AirPropertiesWinterControl)
        Me.GroupControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupControl1.Location = New System.Drawing.Point(3, 3)
        Me.GroupControl1.Name = "GroupControl1"
        Me.GroupControl1.Size = New System.Drawing.Size(426, 79)
        Me.GroupControl1.TabIndex = 0
        Me.GroupControl1.Text = "Winter"
        '
        'AirPropertiesWinterControl
        '
        Me.AirPropertiesWinterControl.AutoSize = True
        Me.AirPropertiesWinterControl.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.AirPropertiesWinterControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AirPropertiesWinterControl.Location = New System.Drawing.Point(2, 21)
        Me.AirPropertiesWinterControl.Name = "AirPropertiesControl1"
        Me.AirPropertiesWinterControl.Size = New System.Drawing.Size(422, 56)
        Me.AirPropertiesWinterControl.TabIndex = 0
        Me.AirPropertiesWinterControl.XCubeData = Nothing
        '
        'AirPropertiesDropDownContent
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "AirPropertiesDropDownContent"
        Me.Size = New System.Drawing.Size(864, 85)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl2.ResumeLayout(False)
        Me.GroupControl2.PerformLayout()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl1.ResumeLayout(False)
        Me.GroupControl1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents GroupControl2 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents GroupControl1 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents AirPropertiesSummerControl As AirPropertiesControl
    Friend WithEvents AirPropertiesWinterControl As AirPropertiesControl

End Class
