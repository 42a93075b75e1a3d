Imports CommonServiceLocator
Imports CYSADEX.Core

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Dimension4SplitterPanel
    Inherits DevExpress.XtraEditors.XtraUserControl

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    'Form overrides dispose to clean up the component list.
    Private myRessourcesDisposed As Boolean = False
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If Not myRessourcesDisposed Then
                If _bindingData IsNot Nothing Then
                    RemoveHandler _bindingData.PropertyChanged, AddressOf OnBindingDataChanged
                End If

                If disposing AndAlso components IsNot Nothing Then
                    components.Dispose()
                End If

                Dim notificationService As INotificationService = ServiceLocator.Current.GetInstance(Of INotificationService)()
                If notificationService IsNot Nothing Then
                    notificationService.RemoveSubscriber(Me)
                End If

                _bindingData = Nothing
            End If
            myRessourcesDisposed = True
        Catch ex As Exception
            Log.Error(ex)
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Die Komponentenliste verfolgt die einzelnen Komponenten.
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ' Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    ' Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    ' Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.InputDimension = New DevExpress.XtraEditors.GroupControl()
        Me.lcDimensions = New DevExpress.XtraLayout.LayoutControl()
        Me.chkFixLength = New DevExpress.XtraEditors.CheckEdit()
        Me.chkFixWidth = New DevExpress.XtraEditors.CheckEdit()
        Me.chkFixHeight = New DevExpress.XtraEditors.CheckEdit()
        Me.lcgrpDimension = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciFixWidth = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciFixHeight = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciFixLength = New DevExpress.XtraLayout.LayoutControlItem()
        Me.InputLength = New CYSADEX.Core.Forms.InputControl()
        Me.InputHeight = New CYSADEX.Core.Forms.InputControl()
        Me.InputWidth = New CYSADEX.Core.Forms.InputControl()
        Me.lciWidth = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciHeight = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciLength = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.InputDimension, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.InputDimension.SuspendLayout()
        CType(Me.lcDimensions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.lcDimensions.SuspendLayout()
        CType(Me.chkFixLength.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkFixWidth.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkFixHeight.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgrpDimension, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciFixWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciFixHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciFixLength, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciHeight, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.InputDimension.Size = New System.Drawing.Size(348, 124)
        Me.InputDimension.TabIndex = 2
        Me.InputDimension.Text = "Size [mm]"
        '
        'lcDimensions
        '
        Me.lcDimensions.Controls.Add(Me.chkFixLength)
        Me.lcDimensions.Controls.Add(Me.InputLength)
        Me.lcDimensions.Controls.Add(Me.InputHeight)
        Me.lcDimensions.Controls.Add(Me.InputWidth)
        Me.lcDimensions.Controls.Add(Me.chkFixWidth)
        Me.lcDimensions.Controls.Add(Me.chkFixHeight)
        Me.lcDimensions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lcDimensions.Location = New System.Drawing.Point(2, 20)
        Me.lcDimensions.Name = "lcDimensions"
        Me.lcDimensions.OptionsFocus.EnableAutoTabOrder = False
        Me.lcDimensions.Root = Me.lcgrpDimension
        Me.lcDimensions.Size = New System.Drawing.Size(344, 102)
        Me.lcDimensions.TabIndex = 0
        Me.lcDimensions.Text = "LayoutControl4"
        '
        'chkFixLength
        '
        Me.chkFixLength.Location = New System.Drawing.Point(299, 62)
        Me.chkFixLength.Name = "chkFixLength"
        Me.chkFixLength.Properties.Caption = "Fix"
        Me.chkFixLength.Size = New System.Drawing.Size(37, 19)
        Me.chkFixLength.StyleController = Me.lcDimensions
        Me.chkFixLength.TabIndex = 9
        '
        'chkFixWidth
        '
        Me.chkFixWidth.Location = New System.Drawing.Point(299, 8)
        Me.chkFixWidth.Name = "chkFixWidth"
        Me.chkFixWidth.Properties.Caption = "Fix"
        Me.chkFixWidth.Size = New System.Drawing.Size(37, 19)
        Me.chkFixWidth.StyleController = Me.lcDimensions
        Me.chkFixWidth.TabIndex = 7
        '
        'chkFixHeight
        '
        Me.chkFixHeight.Location = New System.Drawing.Point(299, 35)
        Me.chkFixHeight.Name = "chkFixHeight"
        Me.chkFixHeight.Properties.Caption = "Fix"
        Me.chkFixHeight.Size = New System.Drawing.Size(37, 19)
        Me.chkFixHeight.StyleController = Me.lcDimensions
        Me.chkFixHeight.TabIndex = 8
        '
        'lcgrpDimension
        '
        Me.lcgrpDimension.CustomizationFormText = "LayoutControlGroup3"
        Me.lcgrpDimension.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.lcgrpDimension.GroupBordersVisible = False
        Me.lcgrpDimension.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciWidth, Me.lciHeight, Me.lciLength, Me.lciFixWidth, Me.lciFixHeight, Me.lciFixLength})
        Me.lcgrpDimension.Name = "lcgrpDimension"
        Me.lcgrpDimension.Padding = New DevExpress.XtraLayout.Utils.Padding(6, 6, 6, 6)
        Me.lcgrpDimension.Size = New System.Drawing.Size(344, 102)
        Me.lcgrpDimension.TextVisible = False
        '
        'lciFixWidth
        '
        Me.lciFixWidth.Control = Me.chkFixWidth
        Me.lciFixWidth.CustomizationFormText = "LayoutControlItem24"
        Me.lciFixWidth.Location = New System.Drawing.Point(291, 0)
        Me.lciFixWidth.MaxSize = New System.Drawing.Size(41, 23)
        Me.lciFixWidth.MinSize = New System.Drawing.Size(41, 23)
        Me.lciFixWidth.Name = "lciFixWidth"
        Me.lciFixWidth.Size = New System.Drawing.Size(41, 27)
        Me.lciFixWidth.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciFixWidth.TextSize = New System.Drawing.Size(0, 0)
        Me.lciFixWidth.TextVisible = False
        '
        'lciFixHeight
        '
        Me.lciFixHeight.Control = Me.chkFixHeight
        Me.lciFixHeight.CustomizationFormText = "LayoutControlItem25"
        Me.lciFixHeight.Location = New System.Drawing.Point(291, 27)
        Me.lciFixHeight.MaxSize = New System.Drawing.Size(41, 23)
        Me.lciFixHeight.MinSize = New System.Drawing.Size(41, 23)
        Me.lciFixHeight.Name = "lciFixHeight"
        Me.lciFixHeight.Size = New System.Drawing.Size(41, 27)
        Me.lciFixHeight.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciFixHeight.TextSize = New System.Drawing.Size(0, 0)
        Me.lciFixHeight.TextVisible = False
        '
        'lciFixLength
        '
        Me.lciFixLength.Control = Me.chkFixLength
        Me.lciFixLength.CustomizationFormText = "LayoutControlItem26"
        Me.lciFixLength.Location = New System.Drawing.Point(291, 54)
        Me.lciFixLength.MaxSize = New System.Drawing.Size(41, 23)
        Me.lciFixLength.MinSize = New System.Drawing.Size(41, 23)
        Me.lciFixLength.Name = "lciFixLength"
        Me.lciFixLength.Size = New System.Drawing.Size(41, 36)
        Me.lciFixLength.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciFixLength.TextSize = New System.Drawing.Size(0, 0)
        Me.lciFixLength.TextVisible = False
        '
        'InputLength
        '
        Me.InputLength.CommentID = ""
        Me.InputLength.CommentImage = Nothing
        Me.InputLength.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.InputLength.ExtendedRangeMax = Nothing
        Me.InputLength.ExtendedRangeMin = Nothing
        Me.InputLength.InputWidth = 50.0!
        Me.InputLength.LabelID = "Max. Length"
        Me.InputLength.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.InputLength.LabelWidth = 110.0!
        Me.InputLength.Location = New System.Drawing.Point(8, 62)
        Me.InputLength.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.InputLength.MinimumSize = New System.Drawing.Size(0, 23)
        Me.InputLength.Name = "InputLength"
        Me.InputLength.RangeWidth = 100.0!
        Me.InputLength.Size = New System.Drawing.Size(287, 23)
        Me.InputLength.SpezChar = ""
        Me.InputLength.StandardValues = Nothing
        Me.InputLength.StandardValuesExclusive = False
        Me.InputLength.TabIndex = 6
        Me.InputLength.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.InputLength.Tooltip = ""
        Me.InputLength.Unit = Tools.Interchange.clsUnits.eUnit.mmUnit
        Me.InputLength.UnitWidth = 50.0!
        '
        'InputHeight
        '
        Me.InputHeight.CommentID = ""
        Me.InputHeight.CommentImage = Nothing
        Me.InputHeight.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.InputHeight.ExtendedRangeMax = Nothing
        Me.InputHeight.ExtendedRangeMin = Nothing
        Me.InputHeight.InputWidth = 50.0!
        Me.InputHeight.LabelID = "Max. High"
        Me.InputHeight.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.InputHeight.LabelWidth = 110.0!
        Me.InputHeight.Location = New System.Drawing.Point(8, 35)
        Me.InputHeight.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.InputHeight.MinimumSize = New System.Drawing.Size(0, 23)
        Me.InputHeight.Name = "InputHeight"
        Me.InputHeight.RangeWidth = 100.0!
        Me.InputHeight.Size = New System.Drawing.Size(287, 23)
        Me.InputHeight.SpezChar = ""
        Me.InputHeight.StandardValues = Nothing
        Me.InputHeight.StandardValuesExclusive = False
        Me.InputHeight.TabIndex = 5
        Me.InputHeight.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.InputHeight.Tooltip = ""
        Me.InputHeight.Unit = Tools.Interchange.clsUnits.eUnit.mmUnit
        Me.InputHeight.UnitWidth = 50.0!
        '
        'InputWidth
        '
        Me.InputWidth.CommentID = ""
        Me.InputWidth.CommentImage = Nothing
        Me.InputWidth.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.InputWidth.ExtendedRangeMax = Nothing
        Me.InputWidth.ExtendedRangeMin = Nothing
        Me.InputWidth.InputWidth = 50.0!
        Me.InputWidth.LabelID = "Max. Width"
        Me.InputWidth.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.InputWidth.LabelWidth = 110.0!
        Me.InputWidth.Location = New System.Drawing.Point(8, 8)
        Me.InputWidth.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.InputWidth.MinimumSize = New System.Drawing.Size(0, 23)
        Me.InputWidth.Name = "InputWidth"
        Me.InputWidth.RangeWidth = 100.0!
        Me.InputWidth.Size = New System.Drawing.Size(287, 23)
        Me.InputWidth.SpezChar = ""
        Me.InputWidth.StandardValues = Nothing
        Me.InputWidth.StandardValuesExclusive = False
        Me.InputWidth.TabIndex = 4
        Me.InputWidth.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.InputWidth.Tooltip = ""
        Me.InputWidth.Unit = Tools.Interchange.clsUnits.eUnit.mmUnit
        Me.InputWidth.UnitWidth = 50.0!
        '
        'lciWidth
        '
        Me.lciWidth.Control = Me.InputWidth
        Me.lciWidth.CustomizationFormText = "LayoutControlItem12"
        Me.lciWidth.Location = New System.Drawing.Point(0, 0)
        Me.lciWidth.Name = "lciWidth"
        Me.lciWidth.Size = New System.Drawing.Size(291, 27)
        Me.lciWidth.TextSize = New System.Drawing.Size(0, 0)
        Me.lciWidth.TextVisible = False
        '
        'lciHeight
        '
        Me.lciHeight.Control = Me.InputHeight
        Me.lciHeight.CustomizationFormText = "LayoutControlItem13"
        Me.lciHeight.Location = New System.Drawing.Point(0, 27)
        Me.lciHeight.Name = "lciHeight"
        Me.lciHeight.Size = New System.Drawing.Size(291, 27)
        Me.lciHeight.TextSize = New System.Drawing.Size(0, 0)
        Me.lciHeight.TextVisible = False
        '
        'lciLength
        '
        Me.lciLength.Control = Me.InputLength
        Me.lciLength.CustomizationFormText = "LayoutControlItem14"
        Me.lciLength.Location = New System.Drawing.Point(0, 54)
        Me.lciLength.Name = "lciLength"
        Me.lciLength.Size = New System.Drawing.Size(291, 36)
        Me.lciLength.TextSize = New System.Drawing.Size(0, 0)
        Me.lciLength.TextVisible = False
        '
        'Dimension4SplitterPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.InputDimension)
        Me.Name = "Dimension4SplitterPanel"
        Me.Size = New System.Drawing.Size(348, 124)
        CType(Me.InputDimension, System.ComponentModel.ISupportInitialize).EndInit()
        Me.InputDimension.ResumeLayout(False)
        CType(Me.lcDimensions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.lcDimensions.ResumeLayout(False)
        CType(Me.chkFixLength.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkFixWidth.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkFixHeight.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgrpDimension, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciFixWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciFixHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciFixLength, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciLength, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents InputDimension As DevExpress.XtraEditors.GroupControl
    Friend WithEvents lcDimensions As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents lcgrpDimension As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents InputLength As CYSADEX.Core.Forms.InputControl
    Friend WithEvents InputHeight As CYSADEX.Core.Forms.InputControl
    Friend WithEvents InputWidth As CYSADEX.Core.Forms.InputControl
    Friend WithEvents lciWidth As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciHeight As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciLength As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciFixWidth As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciFixHeight As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciFixLength As DevExpress.XtraLayout.LayoutControlItem
    Public WithEvents chkFixLength As DevExpress.XtraEditors.CheckEdit
    Public WithEvents chkFixHeight As DevExpress.XtraEditors.CheckEdit
    Public WithEvents chkFixWidth As DevExpress.XtraEditors.CheckEdit
End Class
