<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class AirDiffuserWizardPanel
	Inherits DevExpress.XtraEditors.XtraUserControl

	'UserControl overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
        RemoveEventHandler()
        ReleaseDatabinding()
        MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.technicalDrawingControl = New TechnicalDrawingControl()
		Me.arrangementControl = New ArrangementControl2()
		Me.tabControl = New DevExpress.XtraTab.XtraTabControl()
		Me.roomTabPage = New DevExpress.XtraTab.XtraTabPage()
		Me.RoomSplitContainer = New DevExpress.XtraEditors.SplitContainerControl()
		Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
		Me.gridCeilingSystemControl = New GridCeilingSystemControl()
		Me.airDiffuserTypeControl = New AirDiffuserTypeControl()
		Me.roomMeasurementsControl = New RoomMeasurementsControl()
		Me.roomNameControl = New RoomNameControl()
		Me.technicalRasterControl = New TechnicalRasterControl()
		Me.comfortDataTabPage = New DevExpress.XtraTab.XtraTabPage()
		Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
		Me.airPropertyControl = New AirPropertyControl()
		Me.comfortCriteriaControl = New ComfortCriteriaControl()
		Me.airTemperaturesControl = New AirTemperaturesControl()
		Me.arrangementTabPage = New DevExpress.XtraTab.XtraTabPage()
		Me.ArrangementSplitContainer = New DevExpress.XtraEditors.SplitContainerControl()
		Me.resultTabPage = New DevExpress.XtraTab.XtraTabPage()
		Me.SplitContainerControl1 = New DevExpress.XtraEditors.SplitContainerControl()
		Me.resultGridControl = New DevExpress.XtraGrid.GridControl()
		Me.gridView = New DevExpress.XtraGrid.Views.Grid.GridView()
		Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
		Me.FilterGroupControl = New DevExpress.XtraEditors.GroupControl()
		Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
		Me.countComboBoxEdit = New DevExpress.XtraEditors.ComboBoxEdit()
		Me.filterGalleryComboEdit = New CYSADEX.Core.Forms.GalleryComboEdit()
		Me.filterLabel = New DevExpress.XtraEditors.LabelControl()
		Me.countLabel = New DevExpress.XtraEditors.LabelControl()
		Me.SplitContainerControl2 = New DevExpress.XtraEditors.SplitContainerControl()
		Me.resultTechnicalDrawingControl = New TechnicalDrawingControl()
		Me.ProductPictureControl = New ProductPictureControl()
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
		Me.resultTabPage.SuspendLayout()
		CType(Me.SplitContainerControl1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SplitContainerControl1.SuspendLayout()
		CType(Me.resultGridControl, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.gridView, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.FilterGroupControl, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.FilterGroupControl.SuspendLayout()
		Me.TableLayoutPanel4.SuspendLayout()
		CType(Me.countComboBoxEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.SplitContainerControl2, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SplitContainerControl2.SuspendLayout()
		Me.SuspendLayout()
		'
		'technicalDrawingControl
		'
		Me.technicalDrawingControl.Dock = System.Windows.Forms.DockStyle.Fill
		Me.technicalDrawingControl.Location = New System.Drawing.Point(0, 0)
		Me.technicalDrawingControl.Margin = New System.Windows.Forms.Padding(0)
		Me.technicalDrawingControl.Name = "technicalDrawingControl"
		Me.technicalDrawingControl.Size = New System.Drawing.Size(228, 738)
		Me.technicalDrawingControl.TabIndex = 0
		'
		'arrangementControl
		'
		Me.arrangementControl.AutoScroll = True
		Me.arrangementControl.AutoScrollMinSize = New System.Drawing.Size(360, 0)
		Me.arrangementControl.Dock = System.Windows.Forms.DockStyle.Fill
		Me.arrangementControl.Location = New System.Drawing.Point(0, 0)
		Me.arrangementControl.Margin = New System.Windows.Forms.Padding(0)
		Me.arrangementControl.Name = "arrangementControl"
		Me.arrangementControl.Size = New System.Drawing.Size(728, 738)
		Me.arrangementControl.TabIndex = 6
		'
		'tabControl
		'
		Me.tabControl.Dock = System.Windows.Forms.DockStyle.Fill
		Me.tabControl.Location = New System.Drawing.Point(5, 0)
		Me.tabControl.Name = "tabControl"
		Me.tabControl.Padding = New System.Windows.Forms.Padding(5, 5, 5, 5)
		Me.tabControl.SelectedTabPage = Me.roomTabPage
		Me.tabControl.Size = New System.Drawing.Size(977, 776)
		Me.tabControl.TabIndex = 12
		Me.tabControl.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.roomTabPage, Me.comfortDataTabPage, Me.arrangementTabPage, Me.resultTabPage})
		'
		'roomTabPage
		'
		Me.roomTabPage.Controls.Add(Me.RoomSplitContainer)
		Me.roomTabPage.Name = "roomTabPage"
		Me.roomTabPage.Size = New System.Drawing.Size(971, 748)
		Me.roomTabPage.Text = "Raum"
		'
		'RoomSplitContainer
		'
		Me.RoomSplitContainer.Dock = System.Windows.Forms.DockStyle.Fill
		Me.RoomSplitContainer.FixedPanel = DevExpress.XtraEditors.SplitFixedPanel.Panel2
		Me.RoomSplitContainer.Location = New System.Drawing.Point(0, 0)
		Me.RoomSplitContainer.Name = "RoomSplitContainer"
		Me.RoomSplitContainer.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
		'
		'RoomSplitContainer.Panel1
		'
		Me.RoomSplitContainer.Panel1.Controls.Add(Me.TableLayoutPanel2)
		'
		'RoomSplitContainer.Panel2
		'
		Me.RoomSplitContainer.Panel2.Controls.Add(Me.technicalRasterControl)
		Me.RoomSplitContainer.Size = New System.Drawing.Size(971, 748)
		Me.RoomSplitContainer.SplitterPosition = 210
		Me.RoomSplitContainer.TabIndex = 1
		'
		'TableLayoutPanel2
		'
		Me.TableLayoutPanel2.ColumnCount = 2
		Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
		Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 170.0!))
		Me.TableLayoutPanel2.Controls.Add(Me.gridCeilingSystemControl, 0, 2)
		Me.TableLayoutPanel2.Controls.Add(Me.airDiffuserTypeControl, 1, 1)
		Me.TableLayoutPanel2.Controls.Add(Me.roomMeasurementsControl, 0, 1)
		Me.TableLayoutPanel2.Controls.Add(Me.roomNameControl, 0, 0)
		Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
		Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
		Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(0)
		Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
		Me.TableLayoutPanel2.RowCount = 3
		Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
		Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
		Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 240.0!))
		Me.TableLayoutPanel2.Size = New System.Drawing.Size(750, 742)
		Me.TableLayoutPanel2.TabIndex = 0
		'
		'gridCeilingSystemControl
		'
		Me.TableLayoutPanel2.SetColumnSpan(Me.gridCeilingSystemControl, 2)
		Me.gridCeilingSystemControl.Dock = System.Windows.Forms.DockStyle.Fill
		Me.gridCeilingSystemControl.Location = New System.Drawing.Point(3, 210)
		Me.gridCeilingSystemControl.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.gridCeilingSystemControl.Name = "gridCeilingSystemControl"
		Me.gridCeilingSystemControl.Size = New System.Drawing.Size(744, 528)
		Me.gridCeilingSystemControl.TabIndex = 8
		'
		'airDiffuserTypeControl
		'
		Me.airDiffuserTypeControl.Dock = System.Windows.Forms.DockStyle.Top
		Me.airDiffuserTypeControl.Location = New System.Drawing.Point(583, 78)
		Me.airDiffuserTypeControl.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.airDiffuserTypeControl.Name = "airDiffuserTypeControl"
		Me.airDiffuserTypeControl.Size = New System.Drawing.Size(164, 124)
		Me.airDiffuserTypeControl.TabIndex = 7
		'
		'roomMeasurementsControl
		'
		Me.roomMeasurementsControl.Dock = System.Windows.Forms.DockStyle.Top
		Me.roomMeasurementsControl.Location = New System.Drawing.Point(3, 78)
		Me.roomMeasurementsControl.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.roomMeasurementsControl.Name = "roomMeasurementsControl"
		Me.roomMeasurementsControl.Size = New System.Drawing.Size(574, 124)
		Me.roomMeasurementsControl.TabIndex = 5
		'
		'roomNameControl
		'
		Me.TableLayoutPanel2.SetColumnSpan(Me.roomNameControl, 2)
		Me.roomNameControl.Dock = System.Windows.Forms.DockStyle.Top
		Me.roomNameControl.Location = New System.Drawing.Point(3, 4)
		Me.roomNameControl.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.roomNameControl.Name = "roomNameControl"
		Me.roomNameControl.Size = New System.Drawing.Size(744, 66)
		Me.roomNameControl.TabIndex = 4
		'
		'technicalRasterControl
		'
		Me.technicalRasterControl.Dock = System.Windows.Forms.DockStyle.Fill
		Me.technicalRasterControl.Location = New System.Drawing.Point(0, 0)
		Me.technicalRasterControl.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.technicalRasterControl.Name = "technicalRasterControl"
		Me.technicalRasterControl.Padding = New System.Windows.Forms.Padding(2)
		Me.technicalRasterControl.Size = New System.Drawing.Size(210, 742)
		Me.technicalRasterControl.TabIndex = 6
		'
		'comfortDataTabPage
		'
		Me.comfortDataTabPage.Controls.Add(Me.TableLayoutPanel1)
		Me.comfortDataTabPage.Name = "comfortDataTabPage"
		Me.comfortDataTabPage.Size = New System.Drawing.Size(971, 748)
		Me.comfortDataTabPage.Text = "Auslegungsdaten"
		'
		'TableLayoutPanel1
		'
		Me.TableLayoutPanel1.ColumnCount = 1
		Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
		Me.TableLayoutPanel1.Controls.Add(Me.airPropertyControl, 0, 0)
		Me.TableLayoutPanel1.Controls.Add(Me.comfortCriteriaControl, 0, 2)
		Me.TableLayoutPanel1.Controls.Add(Me.airTemperaturesControl, 0, 1)
		Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
		Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
		Me.TableLayoutPanel1.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
		Me.TableLayoutPanel1.RowCount = 3
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
		Me.TableLayoutPanel1.Size = New System.Drawing.Size(971, 748)
		Me.TableLayoutPanel1.TabIndex = 0
		'
		'airPropertyControl
		'
		Me.airPropertyControl.Dock = System.Windows.Forms.DockStyle.Top
		Me.airPropertyControl.Location = New System.Drawing.Point(6, 7)
		Me.airPropertyControl.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.airPropertyControl.Name = "airPropertyControl"
		Me.airPropertyControl.Size = New System.Drawing.Size(959, 122)
		Me.airPropertyControl.TabIndex = 4
		'
		'comfortCriteriaControl
		'
		Me.comfortCriteriaControl.Dock = System.Windows.Forms.DockStyle.Fill
		Me.comfortCriteriaControl.Location = New System.Drawing.Point(6, 237)
		Me.comfortCriteriaControl.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.comfortCriteriaControl.Name = "comfortCriteriaControl"
		Me.comfortCriteriaControl.Size = New System.Drawing.Size(959, 504)
		Me.comfortCriteriaControl.TabIndex = 6
		'
		'airTemperaturesControl
		'
		Me.airTemperaturesControl.Dock = System.Windows.Forms.DockStyle.Top
		Me.airTemperaturesControl.Location = New System.Drawing.Point(6, 137)
		Me.airTemperaturesControl.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.airTemperaturesControl.Name = "airTemperaturesControl"
		Me.airTemperaturesControl.Size = New System.Drawing.Size(959, 92)
		Me.airTemperaturesControl.TabIndex = 5
		'
		'arrangementTabPage
		'
		Me.arrangementTabPage.Controls.Add(Me.ArrangementSplitContainer)
		Me.arrangementTabPage.Name = "arrangementTabPage"
		Me.arrangementTabPage.Size = New System.Drawing.Size(971, 748)
		Me.arrangementTabPage.Text = "Anordnung"
		'
		'ArrangementSplitContainer
		'
		Me.ArrangementSplitContainer.Dock = System.Windows.Forms.DockStyle.Fill
		Me.ArrangementSplitContainer.FixedPanel = DevExpress.XtraEditors.SplitFixedPanel.Panel2
		Me.ArrangementSplitContainer.Location = New System.Drawing.Point(0, 0)
		Me.ArrangementSplitContainer.Name = "ArrangementSplitContainer"
		Me.ArrangementSplitContainer.Padding = New System.Windows.Forms.Padding(5, 5, 5, 5)
		'
		'ArrangementSplitContainer.Panel1
		'
		Me.ArrangementSplitContainer.Panel1.Controls.Add(Me.arrangementControl)
		'
		'ArrangementSplitContainer.Panel2
		'
		Me.ArrangementSplitContainer.Panel2.Controls.Add(Me.technicalDrawingControl)
		Me.ArrangementSplitContainer.Size = New System.Drawing.Size(971, 748)
		Me.ArrangementSplitContainer.SplitterPosition = 228
		Me.ArrangementSplitContainer.TabIndex = 0
		'
		'resultTabPage
		'
		Me.resultTabPage.Controls.Add(Me.SplitContainerControl1)
		Me.resultTabPage.Name = "resultTabPage"
		Me.resultTabPage.Size = New System.Drawing.Size(971, 748)
		Me.resultTabPage.Text = "Ergebnis"
		'
		'SplitContainerControl1
		'
		Me.SplitContainerControl1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.SplitContainerControl1.FixedPanel = DevExpress.XtraEditors.SplitFixedPanel.Panel2
		Me.SplitContainerControl1.Location = New System.Drawing.Point(0, 0)
		Me.SplitContainerControl1.Name = "SplitContainerControl1"
		Me.SplitContainerControl1.Padding = New System.Windows.Forms.Padding(5, 5, 5, 5)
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
		Me.SplitContainerControl1.Size = New System.Drawing.Size(971, 748)
		Me.SplitContainerControl1.SplitterPosition = 220
		Me.SplitContainerControl1.TabIndex = 13
		Me.SplitContainerControl1.Text = "SplitContainerControl1"
		'
		'resultGridControl
		'
		Me.resultGridControl.Dock = System.Windows.Forms.DockStyle.Fill
		Me.resultGridControl.Location = New System.Drawing.Point(0, 70)
		Me.resultGridControl.MainView = Me.gridView
		Me.resultGridControl.Name = "resultGridControl"
		Me.resultGridControl.Size = New System.Drawing.Size(736, 668)
		Me.resultGridControl.TabIndex = 2
		Me.resultGridControl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gridView})
		'
		'gridView
		'
		Me.gridView.FixedLineWidth = 1
		Me.gridView.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.None
		Me.gridView.GridControl = Me.resultGridControl
		Me.gridView.Name = "gridView"
		Me.gridView.OptionsCustomization.AllowColumnMoving = False
		Me.gridView.OptionsCustomization.AllowFilter = False
		Me.gridView.OptionsCustomization.AllowQuickHideColumns = False
		Me.gridView.OptionsSelection.EnableAppearanceFocusedCell = False
		Me.gridView.OptionsView.RowAutoHeight = True
		'
		'LabelControl1
		'
		Me.LabelControl1.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
		Me.LabelControl1.Dock = System.Windows.Forms.DockStyle.Top
		Me.LabelControl1.Location = New System.Drawing.Point(0, 66)
		Me.LabelControl1.Name = "LabelControl1"
		Me.LabelControl1.Size = New System.Drawing.Size(736, 4)
		Me.LabelControl1.TabIndex = 11
		'
		'FilterGroupControl
		'
		Me.FilterGroupControl.AutoSize = True
		Me.FilterGroupControl.Controls.Add(Me.TableLayoutPanel4)
		Me.FilterGroupControl.Dock = System.Windows.Forms.DockStyle.Top
		Me.FilterGroupControl.Location = New System.Drawing.Point(0, 0)
		Me.FilterGroupControl.Name = "FilterGroupControl"
		Me.FilterGroupControl.Padding = New System.Windows.Forms.Padding(8, 8, 8, 8)
		Me.FilterGroupControl.Size = New System.Drawing.Size(736, 66)
		Me.FilterGroupControl.TabIndex = 10
		Me.FilterGroupControl.Text = "GroupControl1"
		'
		'TableLayoutPanel4
		'
		Me.TableLayoutPanel4.AutoSize = True
		Me.TableLayoutPanel4.ColumnCount = 5
		Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
		Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
		Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
		Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
		Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
		Me.TableLayoutPanel4.Controls.Add(Me.countComboBoxEdit, 4, 0)
		Me.TableLayoutPanel4.Controls.Add(Me.filterGalleryComboEdit, 1, 0)
		Me.TableLayoutPanel4.Controls.Add(Me.filterLabel, 0, 0)
		Me.TableLayoutPanel4.Controls.Add(Me.countLabel, 3, 0)
		Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Top
		Me.TableLayoutPanel4.Location = New System.Drawing.Point(10, 28)
		Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
		Me.TableLayoutPanel4.RowCount = 1
		Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
		Me.TableLayoutPanel4.Size = New System.Drawing.Size(716, 28)
		Me.TableLayoutPanel4.TabIndex = 0
		'
		'countComboBoxEdit
		'
		Me.countComboBoxEdit.Dock = System.Windows.Forms.DockStyle.Left
		Me.countComboBoxEdit.EditValue = "2"
		Me.countComboBoxEdit.Location = New System.Drawing.Point(641, 3)
		Me.countComboBoxEdit.Name = "countComboBoxEdit"
		Me.countComboBoxEdit.Properties.Appearance.Options.UseTextOptions = True
		Me.countComboBoxEdit.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
		Me.countComboBoxEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
		Me.countComboBoxEdit.Properties.Items.AddRange(New Object() {"2", "5", "10", "alle"})
		Me.countComboBoxEdit.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
		Me.countComboBoxEdit.Size = New System.Drawing.Size(72, 20)
		Me.countComboBoxEdit.TabIndex = 7
		'
		'filterGalleryComboEdit
		'
		Me.filterGalleryComboEdit.Dock = System.Windows.Forms.DockStyle.Top
		Me.filterGalleryComboEdit.EditValue = CType(Nothing, String())
		Me.filterGalleryComboEdit.FixedImageSize = New System.Drawing.Size(0, 0)
		Me.filterGalleryComboEdit.ImageList = Nothing
		Me.filterGalleryComboEdit.Location = New System.Drawing.Point(104, 3)
		Me.filterGalleryComboEdit.Name = "filterGalleryComboEdit"
		Me.filterGalleryComboEdit.NullString = ""
		Me.filterGalleryComboEdit.PopupCaption = ""
		Me.filterGalleryComboEdit.PopupSize = New System.Drawing.Size(600, 400)
		Me.filterGalleryComboEdit.Size = New System.Drawing.Size(439, 20)
		Me.filterGalleryComboEdit.SortOrder = System.Windows.Forms.SortOrder.Ascending
		Me.filterGalleryComboEdit.TabIndex = 6
		'
		'filterLabel
		'
		Me.filterLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
		Me.filterLabel.Dock = System.Windows.Forms.DockStyle.Left
		Me.filterLabel.Location = New System.Drawing.Point(3, 3)
		Me.filterLabel.Name = "filterLabel"
		Me.filterLabel.Size = New System.Drawing.Size(95, 22)
		Me.filterLabel.TabIndex = 8
		Me.filterLabel.Text = "LabelControl1"
		'
		'countLabel
		'
		Me.countLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
		Me.countLabel.Dock = System.Windows.Forms.DockStyle.Left
		Me.countLabel.Location = New System.Drawing.Point(569, 3)
		Me.countLabel.Name = "countLabel"
		Me.countLabel.Size = New System.Drawing.Size(66, 22)
		Me.countLabel.TabIndex = 9
		Me.countLabel.Text = "LabelControl2"
		'
		'SplitContainerControl2
		'
		Me.SplitContainerControl2.Dock = System.Windows.Forms.DockStyle.Fill
		Me.SplitContainerControl2.FixedPanel = DevExpress.XtraEditors.SplitFixedPanel.Panel2
		Me.SplitContainerControl2.Horizontal = False
		Me.SplitContainerControl2.Location = New System.Drawing.Point(0, 0)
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
		Me.SplitContainerControl2.Size = New System.Drawing.Size(220, 738)
		Me.SplitContainerControl2.SplitterPosition = 267
		Me.SplitContainerControl2.TabIndex = 0
		Me.SplitContainerControl2.Text = "SplitContainerControl2"
		'
		'resultTechnicalDrawingControl
		'
		Me.resultTechnicalDrawingControl.Dock = System.Windows.Forms.DockStyle.Fill
		Me.resultTechnicalDrawingControl.Location = New System.Drawing.Point(0, 0)
		Me.resultTechnicalDrawingControl.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.resultTechnicalDrawingControl.Name = "resultTechnicalDrawingControl"
		Me.resultTechnicalDrawingControl.Size = New System.Drawing.Size(220, 466)
		Me.resultTechnicalDrawingControl.TabIndex = 4
		'
		'ProductPictureControl
		'
		Me.ProductPictureControl.Dock = System.Windows.Forms.DockStyle.Fill
		Me.ProductPictureControl.Location = New System.Drawing.Point(0, 0)
		Me.ProductPictureControl.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.ProductPictureControl.Name = "ProductPictureControl"
		Me.ProductPictureControl.Size = New System.Drawing.Size(220, 267)
		Me.ProductPictureControl.TabIndex = 5
		'
		'filterImageList
		'
		Me.filterImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
		Me.filterImageList.ImageSize = New System.Drawing.Size(16, 16)
		Me.filterImageList.TransparentColor = System.Drawing.Color.Transparent
		'
		'AirDiffuserWizardPanel
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.Controls.Add(Me.tabControl)
		Me.Name = "AirDiffuserWizardPanel"
		Me.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
		Me.Size = New System.Drawing.Size(982, 776)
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
		Me.resultTabPage.ResumeLayout(False)
		CType(Me.SplitContainerControl1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.SplitContainerControl1.ResumeLayout(False)
		CType(Me.resultGridControl, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.gridView, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.FilterGroupControl, System.ComponentModel.ISupportInitialize).EndInit()
		Me.FilterGroupControl.ResumeLayout(False)
		Me.FilterGroupControl.PerformLayout()
		Me.TableLayoutPanel4.ResumeLayout(False)
		Me.TableLayoutPanel4.PerformLayout()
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
	Friend WithEvents roomNameControl As RoomNameControl = New RoomNameControl()
	Friend WithEvents roomMeasurementsControl As RoomMeasurementsControl
	Friend WithEvents technicalRasterControl As TechnicalRasterControl
	Friend WithEvents airDiffuserTypeControl As AirDiffuserTypeControl
	Friend WithEvents gridCeilingSystemControl As GridCeilingSystemControl
	Friend WithEvents comfortCriteriaControl As ComfortCriteriaControl
	Friend WithEvents airTemperaturesControl As AirTemperaturesControl
	Friend WithEvents airPropertyControl As AirPropertyControl
	Friend WithEvents arrangementControl As ArrangementControl2
	Friend WithEvents gridView As DevExpress.XtraGrid.Views.Grid.GridView
	Friend WithEvents technicalDrawingControl As TechnicalDrawingControl
	Friend WithEvents resultGridControl As DevExpress.XtraGrid.GridControl
	Friend WithEvents LayoutControl3 As DevExpress.XtraLayout.LayoutControl
	Friend WithEvents LayoutControlGroup3 As DevExpress.XtraLayout.LayoutControlGroup
	Friend WithEvents resultTechnicalDrawingControl As TechnicalDrawingControl
	Friend WithEvents ProductPictureControl As ProductPictureControl
	Friend WithEvents filterGalleryComboEdit As CYSADEX.Core.Forms.GalleryComboEdit
	Friend WithEvents filterImageList As System.Windows.Forms.ImageList
	Friend WithEvents countComboBoxEdit As DevExpress.XtraEditors.ComboBoxEdit
	Friend WithEvents ArrangementSplitContainer As DevExpress.XtraEditors.SplitContainerControl
	Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents RoomSplitContainer As DevExpress.XtraEditors.SplitContainerControl
	Friend WithEvents SplitContainerControl1 As DevExpress.XtraEditors.SplitContainerControl
	Friend WithEvents filterLabel As DevExpress.XtraEditors.LabelControl
	Friend WithEvents countLabel As DevExpress.XtraEditors.LabelControl
	Friend WithEvents SplitContainerControl2 As DevExpress.XtraEditors.SplitContainerControl
	Friend WithEvents FilterGroupControl As DevExpress.XtraEditors.GroupControl
	Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
End Class
