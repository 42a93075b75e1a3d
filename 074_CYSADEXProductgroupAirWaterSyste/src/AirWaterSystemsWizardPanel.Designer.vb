<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AirWaterSystemsWizardPanel
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl1 overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If Not myRessourcesDisposed Then
                Dim notificationService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Core.INotificationService)()
                notificationService?.RemoveSubscriber(Me)
                If disposing AndAlso components IsNot Nothing Then components.Dispose()
            End If
            myRessourcesDisposed = True
        Finally
            DisposeMe()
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
        Me.components = New System.ComponentModel.Container()
        Me.tabControl = New DevExpress.XtraTab.XtraTabControl()
        Me.roomTabPage = New DevExpress.XtraTab.XtraTabPage()
        Me.RoomSplitContainer = New DevExpress.XtraEditors.SplitContainerControl()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.roomNameControl = New CYSADEX.Productgroup.AirWaterSystems.Wizards.RoomNameControl()
        Me.roomMeasurementsControl = New CYSADEX.Productgroup.AirWaterSystems.Wizards.RoomMeasurementsControl()
        Me.mountingTypeControl = New CYSADEX.Productgroup.AirWaterSystems.Wizards.MountingTypeControl()
        Me.gridCeilingSystemControl = New CYSADEX.Productgroup.AirWaterSystems.Wizards.GridCeilingSystemControl()
        Me.technicalRasterControl = New CYSADEX.Productgroup.AirWaterSystems.Wizards.TechnicalRasterControl()
        Me.comfortDataTabPage = New DevExpress.XtraTab.XtraTabPage()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.airPropertyControl = New CYSADEX.Productgroup.AirWaterSystems.Wizards.AirWaterSystemsAirPropertyControl()
        Me.comfortCriteriaControl = New CYSADEX.Productgroup.AirWaterSystems.Wizards.ComfortCriteriaControl()
        Me.airOutletTypeControl = New CYSADEX.Productgroup.AirWaterSystems.Wizards.AirOutletTypeControl()
        Me.performanceDataControl = New CYSADEX.Productgroup.AirWaterSystems.Wizards.PerformanceDataControl()
        Me.arrangementTabPage = New DevExpress.XtraTab.XtraTabPage()
        Me.ArrangementSplitContainer = New DevExpress.XtraEditors.SplitContainerControl()
        Me.arrangementControl = New CYSADEX.Productgroup.AirWaterSystems.Wizards.ArrangementControl2()
        Me.groupControl = New DevExpress.XtraEditors.GroupControl()
        Me.technicalDrawingControl = New CYSADEX.Productgroup.AirWaterSystems.Wizards.TechnicalDrawingControl()
        Me.resultTabPage = New DevExpress.XtraTab.XtraTabPage()
        Me.SplitContainerControl1 = New DevExpress.XtraEditors.SplitContainerControl()
        Me.resultGridControl = New DevExpress.XtraGrid.GridControl()
        Me.gridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.FilterGroupControl = New DevExpress.XtraEditors.GroupControl()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.countLabel = New DevExpress.XtraEditors.LabelControl()
        Me.filterLabel = New DevExpress.XtraEditors.LabelControl()
        Me.filterGalleryComboEdit = New CYSADEX.Core.Forms.GalleryComboEdit()
        Me.countComboBoxEdit = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.SplitContainerControl2 = New DevExpress.XtraEditors.SplitContainerControl()
        Me.resultTechnicalDrawingControl = New CYSADEX.Productgroup.AirWaterSystems.Wizards.TechnicalDrawingControl()
        Me.ProductPictureControl = New CYSADEX.Productgroup.AirWaterSystems.Wizards.ProductPictureControl()
        Me.filterImageList = New System.Windows.Forms.ImageList(Me.components)
        CType(Me.tabControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabControl.SuspendLayout()
        Me.roomTabPage.SuspendLayout()
        CType(Me.RoomSplitContainer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.RoomSplitContainer.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.comfortDataTabPage.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.arrangementTabPage.SuspendLayout()
        CType(Me.ArrangementSplitContainer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ArrangementSplitContainer.SuspendLayout()
        CType(Me.groupControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupControl.SuspendLayout()
        Me.resultTabPage.SuspendLayout()
        CType(Me.SplitContainerControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainerControl1.SuspendLayout()
        CType(Me.resultGridControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FilterGroupControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FilterGroupControl.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        CType(Me.countComboBoxEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainerControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainerControl2.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabControl
        '
        Me.tabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabControl.Location = New System.Drawing.Point(6, 0)
        Me.tabControl.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.tabControl.Name = "tabControl"
        Me.tabControl.SelectedTabPage = Me.roomTabPage
        Me.tabControl.Size = New System.Drawing.Size(1308, 858)
        Me.tabControl.TabIndex = 12
        Me.tabControl.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.roomTabPage, Me.comfortDataTabPage, Me.arrangementTabPage, Me.resultTabPage})
        '
        'roomTabPage
        '
        Me.roomTabPage.Controls.Add(Me.RoomSplitContainer)
        Me.roomTabPage.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.roomTabPage.Name = "roomTabPage"
        Me.roomTabPage.Padding = New System.Windows.Forms.Padding(6)
        Me.roomTabPage.Size = New System.Drawing.Size(1301, 824)
        Me.roomTabPage.Text = "Raum"
        '
        'RoomSplitContainer
        '
        Me.RoomSplitContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RoomSplitContainer.FixedPanel = DevExpress.XtraEditors.SplitFixedPanel.Panel2
        Me.RoomSplitContainer.Location = New System.Drawing.Point(6, 6)
        Me.RoomSplitContainer.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.RoomSplitContainer.Name = "RoomSplitContainer"
        '
        'RoomSplitContainer.Panel1
        '
        Me.RoomSplitContainer.Panel1.Controls.Add(Me.TableLayoutPanel2)
        Me.RoomSplitContainer.Panel1.Text = "Panel1"
        '
        'RoomSplitContainer.Panel2
        '
        Me.RoomSplitContainer.Panel2.Controls.Add(Me.technicalRasterControl)
        Me.RoomSplitContainer.Panel2.Text = "Panel2"
        Me.RoomSplitContainer.Size = New System.Drawing.Size(1289, 812)
        Me.RoomSplitContainer.SplitterPosition = 262
        Me.RoomSplitContainer.TabIndex = 1
        Me.RoomSplitContainer.Text = "SplitContainerControl1"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.Controls.Add(Me.roomNameControl, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.roomMeasurementsControl, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.mountingTypeControl, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.gridCeilingSystemControl, 0, 2)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 3
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 202.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(1021, 812)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'roomNameControl
        '
        Me.TableLayoutPanel2.SetColumnSpan(Me.roomNameControl, 2)
        Me.roomNameControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.roomNameControl.Location = New System.Drawing.Point(3, 5)
        Me.roomNameControl.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.roomNameControl.Name = "roomNameControl"
        Me.roomNameControl.RoomDescription = ""
        Me.roomNameControl.RoomName = ""
        Me.roomNameControl.Size = New System.Drawing.Size(1015, 81)
        Me.roomNameControl.TabIndex = 4
        '
        'roomMeasurementsControl
        '
        Me.roomMeasurementsControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.roomMeasurementsControl.Location = New System.Drawing.Point(3, 96)
        Me.roomMeasurementsControl.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.roomMeasurementsControl.Name = "roomMeasurementsControl"
        Me.roomMeasurementsControl.RoomHeight = 0R
        Me.roomMeasurementsControl.RoomLength = 0R
        Me.roomMeasurementsControl.RoomWidth = 0R
        Me.roomMeasurementsControl.Size = New System.Drawing.Size(803, 153)
        Me.roomMeasurementsControl.SkipRangeValidation = False
        Me.roomMeasurementsControl.TabIndex = 5
        '
        'mountingTypeControl
        '
        Me.mountingTypeControl.Dock = System.Windows.Forms.DockStyle.Right
        Me.mountingTypeControl.Location = New System.Drawing.Point(812, 96)
        Me.mountingTypeControl.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.mountingTypeControl.MountingType = CYSADEX.Productgroup.AirWaterSystems.Wizards.MountingType.Undefined
        Me.mountingTypeControl.Name = "mountingTypeControl"
        Me.mountingTypeControl.Size = New System.Drawing.Size(206, 153)
        Me.mountingTypeControl.TabIndex = 14
        '
        'gridCeilingSystemControl
        '
        Me.TableLayoutPanel2.SetColumnSpan(Me.gridCeilingSystemControl, 2)
        Me.gridCeilingSystemControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridCeilingSystemControl.GridType = CYSADEX.Productgroup.AirWaterSystems.Data.GridType.KdSANoGrid
        Me.gridCeilingSystemControl.Location = New System.Drawing.Point(3, 259)
        Me.gridCeilingSystemControl.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.gridCeilingSystemControl.Name = "gridCeilingSystemControl"
        Me.gridCeilingSystemControl.OffsetX = 0R
        Me.gridCeilingSystemControl.OffsetY = 0R
        Me.gridCeilingSystemControl.Size = New System.Drawing.Size(1015, 548)
        Me.gridCeilingSystemControl.TabIndex = 8
        Me.gridCeilingSystemControl.WithGridCeilingSystem = False
        Me.gridCeilingSystemControl.WithGridType = True
        Me.gridCeilingSystemControl.WithManualOffset = False
        Me.gridCeilingSystemControl.X = 0R
        Me.gridCeilingSystemControl.Y = 0R
        '
        'technicalRasterControl
        '
        Me.technicalRasterControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.technicalRasterControl.Location = New System.Drawing.Point(0, 0)
        Me.technicalRasterControl.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.technicalRasterControl.Name = "technicalRasterControl"
        Me.technicalRasterControl.Size = New System.Drawing.Size(262, 812)
        Me.technicalRasterControl.TabIndex = 6
        '
        'comfortDataTabPage
        '
        Me.comfortDataTabPage.Controls.Add(Me.TableLayoutPanel1)
        Me.comfortDataTabPage.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.comfortDataTabPage.Name = "comfortDataTabPage"
        Me.comfortDataTabPage.Padding = New System.Windows.Forms.Padding(9, 10, 9, 10)
        Me.comfortDataTabPage.Size = New System.Drawing.Size(1301, 824)
        Me.comfortDataTabPage.Text = "Auslegungsdaten"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.airPropertyControl, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.comfortCriteriaControl, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.airOutletTypeControl, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.performanceDataControl, 0, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(9, 10)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1283, 804)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'airPropertyControl
        '
        Me.airPropertyControl.AirChangeRate = 0R
        Me.airPropertyControl.AirVolumeFlow = 0R
        Me.airPropertyControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.airPropertyControl.IsAirChangeRate = False
        Me.airPropertyControl.IsAirVolumeFlow = False
        Me.airPropertyControl.Location = New System.Drawing.Point(3, 5)
        Me.airPropertyControl.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.airPropertyControl.Name = "airPropertyControl"
        Me.airPropertyControl.Size = New System.Drawing.Size(635, 114)
        Me.airPropertyControl.TabIndex = 4
        '
        'comfortCriteriaControl
        '
        Me.comfortCriteriaControl.AirVelocity = 0R
        Me.comfortCriteriaControl.AirVelocityMaxValue = 0.5R
        Me.comfortCriteriaControl.ComfortNormCategory = Nothing
        Me.comfortCriteriaControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.comfortCriteriaControl.IsComfortCriteriaBasedOn = True
        Me.comfortCriteriaControl.Location = New System.Drawing.Point(644, 5)
        Me.comfortCriteriaControl.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.comfortCriteriaControl.Name = "comfortCriteriaControl"
        Me.comfortCriteriaControl.RoomAttenuation = 0R
        Me.comfortCriteriaControl.RoomCategory = Nothing
        Me.TableLayoutPanel1.SetRowSpan(Me.comfortCriteriaControl, 2)
        Me.comfortCriteriaControl.Size = New System.Drawing.Size(636, 366)
        Me.comfortCriteriaControl.SoundPressureLevel = 0R
        Me.comfortCriteriaControl.TabIndex = 6
        '
        'airOutletTypeControl
        '
        Me.airOutletTypeControl.AirOutletType = CYSADEX.Productgroup.AirWaterSystems.Wizards.AirOutletType.Undefined
        Me.airOutletTypeControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.airOutletTypeControl.Location = New System.Drawing.Point(3, 129)
        Me.airOutletTypeControl.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.airOutletTypeControl.Name = "airOutletTypeControl"
        Me.airOutletTypeControl.Size = New System.Drawing.Size(635, 242)
        Me.airOutletTypeControl.TabIndex = 13
        '
        'performanceDataControl
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.performanceDataControl, 2)
        Me.performanceDataControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.performanceDataControl.Heating = False
        Me.performanceDataControl.Humidity = 0R
        Me.performanceDataControl.Location = New System.Drawing.Point(3, 381)
        Me.performanceDataControl.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.performanceDataControl.Name = "performanceDataControl"
        Me.performanceDataControl.PrimaryAirTemperatureCooling = 0R
        Me.performanceDataControl.PrimaryAirTemperatureHeating = 0R
        Me.performanceDataControl.RoomAirTemperatureCooling = 0R
        Me.performanceDataControl.RoomAirTemperatureHeating = 0R
        Me.performanceDataControl.Size = New System.Drawing.Size(1277, 418)
        Me.performanceDataControl.TabIndex = 13
        Me.performanceDataControl.TotalThermalCapacityCooling = 0R
        Me.performanceDataControl.TotalThermalCapacityHeating = 0R
        Me.performanceDataControl.WaterFlowTemperatureCooling = 0R
        Me.performanceDataControl.WaterFlowTemperatureHeating = 0R
        '
        'arrangementTabPage
        '
        Me.arrangementTabPage.Controls.Add(Me.ArrangementSplitContainer)
        Me.arrangementTabPage.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.arrangementTabPage.Name = "arrangementTabPage"
        Me.arrangementTabPage.Size = New System.Drawing.Size(1301, 824)
        Me.arrangementTabPage.Text = "Anordnung"
        '
        'ArrangementSplitContainer
        '
        Me.ArrangementSplitContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ArrangementSplitContainer.FixedPanel = DevExpress.XtraEditors.SplitFixedPanel.Panel2
        Me.ArrangementSplitContainer.Location = New System.Drawing.Point(0, 0)
        Me.ArrangementSplitContainer.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ArrangementSplitContainer.Name = "ArrangementSplitContainer"
        '
        'ArrangementSplitContainer.Panel1
        '
        Me.ArrangementSplitContainer.Panel1.Controls.Add(Me.arrangementControl)
        Me.ArrangementSplitContainer.Panel1.Text = "Panel1"
        '
        'ArrangementSplitContainer.Panel2
        '
        Me.ArrangementSplitContainer.Panel2.Controls.Add(Me.groupControl)
        Me.ArrangementSplitContainer.Panel2.Text = "Panel2"
        Me.ArrangementSplitContainer.Size = New System.Drawing.Size(1301, 824)
        Me.ArrangementSplitContainer.SplitterPosition = 315
        Me.ArrangementSplitContainer.TabIndex = 1
        Me.ArrangementSplitContainer.Text = "SplitContainerControl1"
        '
        'arrangementControl
        '
        Me.arrangementControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.arrangementControl.IsAutoArrangement = False
        Me.arrangementControl.Location = New System.Drawing.Point(0, 0)
        Me.arrangementControl.Margin = New System.Windows.Forms.Padding(0)
        Me.arrangementControl.Name = "arrangementControl"
        Me.arrangementControl.Orientation = CYSADEX.Productgroup.AirWaterSystems.Wizards.Orientation.Undefined
        Me.arrangementControl.Size = New System.Drawing.Size(980, 824)
        Me.arrangementControl.Spreading = CYSADEX.Productgroup.AirWaterSystems.Wizards.Spreading.Undefined
        Me.arrangementControl.TabIndex = 6
        Me.arrangementControl.WithGrid = False
        Me.arrangementControl.WithOrientation = True
        Me.arrangementControl.WithSpreading = True
        '
        'groupControl
        '
        Me.groupControl.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.groupControl.Controls.Add(Me.technicalDrawingControl)
        Me.groupControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.groupControl.Location = New System.Drawing.Point(0, 0)
        Me.groupControl.Margin = New System.Windows.Forms.Padding(0)
        Me.groupControl.Name = "groupControl"
        Me.groupControl.ShowCaption = False
        Me.groupControl.Size = New System.Drawing.Size(315, 824)
        Me.groupControl.TabIndex = 5
        Me.groupControl.Text = "Darstellung des Deckenspiegels"
        '
        'technicalDrawingControl
        '
        Me.technicalDrawingControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.technicalDrawingControl.Location = New System.Drawing.Point(0, 0)
        Me.technicalDrawingControl.Margin = New System.Windows.Forms.Padding(0)
        Me.technicalDrawingControl.Name = "technicalDrawingControl"
        Me.technicalDrawingControl.Size = New System.Drawing.Size(315, 824)
        Me.technicalDrawingControl.TabIndex = 0
        '
        'resultTabPage
        '
        Me.resultTabPage.Controls.Add(Me.SplitContainerControl1)
        Me.resultTabPage.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.resultTabPage.Name = "resultTabPage"
        Me.resultTabPage.Size = New System.Drawing.Size(1301, 824)
        Me.resultTabPage.Text = "Ergebnis"
        '
        'SplitContainerControl1
        '
        Me.SplitContainerControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainerControl1.FixedPanel = DevExpress.XtraEditors.SplitFixedPanel.Panel2
        Me.SplitContainerControl1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainerControl1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.SplitContainerControl1.Name = "SplitContainerControl1"
        '
        'SplitContainerControl1.Panel1
        '
        Me.SplitContainerControl1.Panel1.Controls.Add(Me.resultGridControl)
        Me.SplitContainerControl1.Panel1.Controls.Add(Me.LabelControl1)
        Me.SplitContainerControl1.Panel1.Controls.Add(Me.FilterGroupControl)
        Me.SplitContainerControl1.Panel1.Text = "Panel1"
        '
        'SplitContainerControl1.Panel2
        '
        Me.SplitContainerControl1.Panel2.Controls.Add(Me.SplitContainerControl2)
        Me.SplitContainerControl1.Panel2.Text = "Panel2"
        Me.SplitContainerControl1.Size = New System.Drawing.Size(1301, 824)
        Me.SplitContainerControl1.SplitterPosition = 275
        Me.SplitContainerControl1.TabIndex = 5
        Me.SplitContainerControl1.Text = "SplitContainerControl1"
        '
        'resultGridControl
        '
        Me.resultGridControl.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'resultGridControl.EmbeddedNavigator
        '
        Me.resultGridControl.EmbeddedNavigator.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.resultGridControl.Location = New System.Drawing.Point(0, 87)
        Me.resultGridControl.MainView = Me.gridView
        Me.resultGridControl.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.resultGridControl.Name = "resultGridControl"
        Me.resultGridControl.Size = New System.Drawing.Size(1020, 737)
        Me.resultGridControl.TabIndex = 2
        Me.resultGridControl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gridView})
        '
        'gridView
        '
        Me.gridView.GridControl = Me.resultGridControl
        Me.gridView.Name = "gridView"
        Me.gridView.OptionsCustomization.AllowColumnMoving = False
        Me.gridView.OptionsCustomization.AllowQuickHideColumns = False
        Me.gridView.OptionsView.RowAutoHeight = True
        '
        'LabelControl1
        '
        Me.LabelControl1.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelControl1.Location = New System.Drawing.Point(0, 82)
        Me.LabelControl1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(1020, 5)
        Me.LabelControl1.TabIndex = 12
        '
        'FilterGroupControl
        '
        Me.FilterGroupControl.AutoSize = True
        Me.FilterGroupControl.Controls.Add(Me.TableLayoutPanel3)
        Me.FilterGroupControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.FilterGroupControl.Location = New System.Drawing.Point(0, 0)
        Me.FilterGroupControl.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.FilterGroupControl.Name = "FilterGroupControl"
        Me.FilterGroupControl.Padding = New System.Windows.Forms.Padding(9, 10, 9, 10)
        Me.FilterGroupControl.Size = New System.Drawing.Size(1020, 82)
        Me.FilterGroupControl.TabIndex = 0
        Me.FilterGroupControl.Text = "GroupControl1"
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.AutoSize = True
        Me.TableLayoutPanel3.ColumnCount = 5
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.Controls.Add(Me.countLabel, 3, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.filterLabel, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.filterGalleryComboEdit, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.countComboBoxEdit, 4, 0)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(11, 35)
        Me.TableLayoutPanel3.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 1
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(998, 35)
        Me.TableLayoutPanel3.TabIndex = 0
        '
        'countLabel
        '
        Me.countLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.countLabel.Dock = System.Windows.Forms.DockStyle.Left
        Me.countLabel.Location = New System.Drawing.Point(828, 4)
        Me.countLabel.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.countLabel.Name = "countLabel"
        Me.countLabel.Size = New System.Drawing.Size(77, 27)
        Me.countLabel.TabIndex = 10
        Me.countLabel.Text = "LabelControl2"
        '
        'filterLabel
        '
        Me.filterLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.filterLabel.Dock = System.Windows.Forms.DockStyle.Left
        Me.filterLabel.Location = New System.Drawing.Point(3, 4)
        Me.filterLabel.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.filterLabel.Name = "filterLabel"
        Me.filterLabel.Size = New System.Drawing.Size(111, 27)
        Me.filterLabel.TabIndex = 9
        Me.filterLabel.Text = "LabelControl1"
        '
        'filterGalleryComboEdit
        '
        Me.filterGalleryComboEdit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.filterGalleryComboEdit.EditValue = CType(Nothing, String())
        Me.filterGalleryComboEdit.FixedImageSize = New System.Drawing.Size(0, 0)
        Me.filterGalleryComboEdit.ImageList = Nothing
        Me.filterGalleryComboEdit.Location = New System.Drawing.Point(120, 4)
        Me.filterGalleryComboEdit.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.filterGalleryComboEdit.Name = "filterGalleryComboEdit"
        Me.filterGalleryComboEdit.NullString = ""
        Me.filterGalleryComboEdit.PopupCaption = ""
        Me.filterGalleryComboEdit.PopupSize = New System.Drawing.Size(600, 400)
        Me.filterGalleryComboEdit.Size = New System.Drawing.Size(679, 22)
        Me.filterGalleryComboEdit.SortOrder = System.Windows.Forms.SortOrder.Ascending
        Me.filterGalleryComboEdit.TabIndex = 6
        '
        'countComboBoxEdit
        '
        Me.countComboBoxEdit.Dock = System.Windows.Forms.DockStyle.Left
        Me.countComboBoxEdit.EditValue = "2"
        Me.countComboBoxEdit.Location = New System.Drawing.Point(911, 4)
        Me.countComboBoxEdit.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.countComboBoxEdit.Name = "countComboBoxEdit"
        Me.countComboBoxEdit.Properties.Appearance.Options.UseTextOptions = True
        Me.countComboBoxEdit.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.countComboBoxEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.countComboBoxEdit.Properties.Items.AddRange(New Object() {"2", "5", "10", "alle"})
        Me.countComboBoxEdit.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.countComboBoxEdit.Size = New System.Drawing.Size(84, 22)
        Me.countComboBoxEdit.TabIndex = 7
        '
        'SplitContainerControl2
        '
        Me.SplitContainerControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainerControl2.FixedPanel = DevExpress.XtraEditors.SplitFixedPanel.Panel2
        Me.SplitContainerControl2.Horizontal = False
        Me.SplitContainerControl2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainerControl2.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.SplitContainerControl2.Name = "SplitContainerControl2"
        '
        'SplitContainerControl2.Panel1
        '
        Me.SplitContainerControl2.Panel1.Controls.Add(Me.resultTechnicalDrawingControl)
        Me.SplitContainerControl2.Panel1.Text = "Panel1"
        '
        'SplitContainerControl2.Panel2
        '
        Me.SplitContainerControl2.Panel2.Controls.Add(Me.ProductPictureControl)
        Me.SplitContainerControl2.Panel2.Text = "Panel2"
        Me.SplitContainerControl2.Size = New System.Drawing.Size(275, 824)
        Me.SplitContainerControl2.SplitterPosition = 289
        Me.SplitContainerControl2.TabIndex = 0
        Me.SplitContainerControl2.Text = "SplitContainerControl2"
        '
        'resultTechnicalDrawingControl
        '
        Me.resultTechnicalDrawingControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.resultTechnicalDrawingControl.Location = New System.Drawing.Point(0, 0)
        Me.resultTechnicalDrawingControl.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.resultTechnicalDrawingControl.Name = "resultTechnicalDrawingControl"
        Me.resultTechnicalDrawingControl.Size = New System.Drawing.Size(275, 529)
        Me.resultTechnicalDrawingControl.TabIndex = 4
        '
        'ProductPictureControl
        '
        Me.ProductPictureControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ProductPictureControl.Location = New System.Drawing.Point(0, 0)
        Me.ProductPictureControl.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.ProductPictureControl.Name = "ProductPictureControl"
        Me.ProductPictureControl.Size = New System.Drawing.Size(275, 289)
        Me.ProductPictureControl.TabIndex = 5
        '
        'filterImageList
        '
        Me.filterImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.filterImageList.ImageSize = New System.Drawing.Size(16, 16)
        Me.filterImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'AirWaterSystemsWizardPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tabControl)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "AirWaterSystemsWizardPanel"
        Me.Padding = New System.Windows.Forms.Padding(6, 0, 0, 0)
        Me.Size = New System.Drawing.Size(1314, 858)
        CType(Me.tabControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabControl.ResumeLayout(False)
        Me.roomTabPage.ResumeLayout(False)
        CType(Me.RoomSplitContainer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.RoomSplitContainer.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.comfortDataTabPage.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.arrangementTabPage.ResumeLayout(False)
        CType(Me.ArrangementSplitContainer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ArrangementSplitContainer.ResumeLayout(False)
        CType(Me.groupControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupControl.ResumeLayout(False)
        Me.resultTabPage.ResumeLayout(False)
        CType(Me.SplitContainerControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerControl1.ResumeLayout(False)
        CType(Me.resultGridControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FilterGroupControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FilterGroupControl.ResumeLayout(False)
        Me.FilterGroupControl.PerformLayout()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        CType(Me.countComboBoxEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SplitContainerControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerControl2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tabControl As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents resultTabPage As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents comfortDataTabPage As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents roomTabPage As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents arrangementTabPage As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents roomNameControl As RoomNameControl
    Friend WithEvents roomMeasurementsControl As RoomMeasurementsControl
    Friend WithEvents technicalRasterControl As TechnicalRasterControl
    Friend WithEvents gridCeilingSystemControl As GridCeilingSystemControl
    Friend WithEvents comfortCriteriaControl As ComfortCriteriaControl
    Friend WithEvents airPropertyControl As AirWaterSystemsAirPropertyControl
    Friend WithEvents arrangementControl As ArrangementControl2
    Friend WithEvents gridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents groupControl As DevExpress.XtraEditors.GroupControl
    Friend WithEvents technicalDrawingControl As TechnicalDrawingControl
    Friend WithEvents resultGridControl As DevExpress.XtraGrid.GridControl
    Friend WithEvents LayoutControl3 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup3 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents resultTechnicalDrawingControl As TechnicalDrawingControl
    Friend WithEvents ProductPictureControl As ProductPictureControl
    Friend WithEvents filterGalleryComboEdit As Core.Forms.GalleryComboEdit
    Friend WithEvents filterImageList As System.Windows.Forms.ImageList
    Friend WithEvents mountingTypeControl As MountingTypeControl
    Friend WithEvents airOutletTypeControl As AirOutletTypeControl
    Friend WithEvents performanceDataControl As PerformanceDataControl
    Friend WithEvents countComboBoxEdit As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents RoomSplitContainer As DevExpress.XtraEditors.SplitContainerControl
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ArrangementSplitContainer As DevExpress.XtraEditors.SplitContainerControl
    Friend WithEvents SplitContainerControl1 As DevExpress.XtraEditors.SplitContainerControl
    Friend WithEvents SplitContainerControl2 As DevExpress.XtraEditors.SplitContainerControl
    Friend WithEvents FilterGroupControl As DevExpress.XtraEditors.GroupControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents filterLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents countLabel As DevExpress.XtraEditors.LabelControl
End Class
