<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Dimension4CircularPanel
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
      Try
        If Not myRessourcesDisposed Then
          If _bindingData IsNot Nothing Then RemoveHandler _bindingData.PropertyChanged, New System.ComponentModel.PropertyChangedEventHandler(AddressOf OnBindingDataChanged)
          If disposing AndAlso (components IsNot Nothing) Then
            components.Dispose()
          End If

          Dim _notificationService As CYSADEX.Core.INotificationService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.INotificationService)()
          If _notificationService IsNot Nothing Then _notificationService.RemoveSubscriber(Me)

          Me._bindingData = Nothing
        End If
        myRessourcesDisposed = True
      Catch ex As Exception
        Log.[Error](ex)
      Finally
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
        Me.InputDimension = New DevExpress.XtraEditors.GroupControl()
        Me.lcDimensions = New DevExpress.XtraLayout.LayoutControl()
        Me.pnlLength = New DevExpress.XtraEditors.PanelControl()
        Me.pnlNominalSize = New DevExpress.XtraEditors.PanelControl()
        Me.lcgrpDimension = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciNominalSize = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciLength = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.InputDimension, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.InputDimension.SuspendLayout()
        CType(Me.lcDimensions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.lcDimensions.SuspendLayout()
        CType(Me.pnlLength, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlNominalSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgrpDimension, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciNominalSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciLength, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'InputDimension
        '
        Me.InputDimension.Controls.Add(Me.lcDimensions)
        Me.InputDimension.Dock = System.Windows.Forms.DockStyle.Fill
        Me.InputDimension.Location = New System.Drawing.Point(0, 0)
        Me.InputDimension.Margin = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.InputDimension.Name = "InputDimension"
        Me.InputDimension.Size = New System.Drawing.Size(413, 129)
        Me.InputDimension.TabIndex = 3
        Me.InputDimension.Text = "Size [mm]"
        '
        'lcDimensions
        '
        Me.lcDimensions.Controls.Add(Me.pnlLength)
        Me.lcDimensions.Controls.Add(Me.pnlNominalSize)
        Me.lcDimensions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lcDimensions.Location = New System.Drawing.Point(2, 21)
        Me.lcDimensions.Name = "lcDimensions"
        Me.lcDimensions.OptionsFocus.EnableAutoTabOrder = False
        Me.lcDimensions.Root = Me.lcgrpDimension
        Me.lcDimensions.Size = New System.Drawing.Size(409, 106)
        Me.lcDimensions.TabIndex = 0
        Me.lcDimensions.Text = "LayoutControl4"
        '
        'pnlLength
        '
        Me.pnlLength.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlLength.Location = New System.Drawing.Point(12, 40)
        Me.pnlLength.Name = "pnlLength"
        Me.pnlLength.Size = New System.Drawing.Size(385, 24)
        Me.pnlLength.TabIndex = 5
        Me.pnlLength.TabStop = True
        '
        'pnlNominalSize
        '
        Me.pnlNominalSize.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlNominalSize.Location = New System.Drawing.Point(12, 12)
        Me.pnlNominalSize.Name = "pnlNominalSize"
        Me.pnlNominalSize.Size = New System.Drawing.Size(385, 24)
        Me.pnlNominalSize.TabIndex = 4
        Me.pnlNominalSize.TabStop = True
        '
        'lcgrpDimension
        '
        Me.lcgrpDimension.CustomizationFormText = "LayoutControlGroup3"
        Me.lcgrpDimension.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.lcgrpDimension.GroupBordersVisible = False
        Me.lcgrpDimension.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciNominalSize, Me.lciLength})
        Me.lcgrpDimension.Location = New System.Drawing.Point(0, 0)
        Me.lcgrpDimension.Name = "lcgrpDimension"
        Me.lcgrpDimension.Size = New System.Drawing.Size(409, 106)
        Me.lcgrpDimension.Text = "lcgrpDimension"
        Me.lcgrpDimension.TextVisible = False
        '
        'lciNominalSize
        '
        Me.lciNominalSize.Control = Me.pnlNominalSize
        Me.lciNominalSize.CustomizationFormText = "lciNominalSize"
        Me.lciNominalSize.Location = New System.Drawing.Point(0, 0)
        Me.lciNominalSize.MaxSize = New System.Drawing.Size(0, 28)
        Me.lciNominalSize.MinSize = New System.Drawing.Size(104, 28)
        Me.lciNominalSize.Name = "lciNominalSize"
        Me.lciNominalSize.Size = New System.Drawing.Size(389, 28)
        Me.lciNominalSize.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciNominalSize.Text = "lciNominalSize"
        Me.lciNominalSize.TextSize = New System.Drawing.Size(0, 0)
        Me.lciNominalSize.TextToControlDistance = 0
        Me.lciNominalSize.TextVisible = False
        '
        'lciLength
        '
        Me.lciLength.Control = Me.pnlLength
        Me.lciLength.CustomizationFormText = "lciLength"
        Me.lciLength.Location = New System.Drawing.Point(0, 28)
        Me.lciLength.MaxSize = New System.Drawing.Size(0, 28)
        Me.lciLength.MinSize = New System.Drawing.Size(104, 28)
        Me.lciLength.Name = "lciLength"
        Me.lciLength.Size = New System.Drawing.Size(389, 58)
        Me.lciLength.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciLength.Text = "lciLength"
        Me.lciLength.TextSize = New System.Drawing.Size(0, 0)
        Me.lciLength.TextToControlDistance = 0
        Me.lciLength.TextVisible = False
        '
        'Dimension4CircularPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.InputDimension)
        Me.Name = "Dimension4CircularPanel"
        Me.Size = New System.Drawing.Size(413, 129)
        CType(Me.InputDimension, System.ComponentModel.ISupportInitialize).EndInit()
        Me.InputDimension.ResumeLayout(False)
        CType(Me.lcDimensions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.lcDimensions.ResumeLayout(False)
        CType(Me.pnlLength, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlNominalSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgrpDimension, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciNominalSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciLength, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents InputDimension As DevExpress.XtraEditors.GroupControl
    Friend WithEvents lcDimensions As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents pnlNominalSize As DevExpress.XtraEditors.PanelControl
    Friend WithEvents lcgrpDimension As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lciNominalSize As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents pnlLength As DevExpress.XtraEditors.PanelControl
    Friend WithEvents lciLength As DevExpress.XtraLayout.LayoutControlItem
End Class
