<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class XCubeProductPage
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(disposing As Boolean)
        Log.Trace("{0}.{1}: Enter.", LogTypeName, System.Reflection.MethodBase.GetCurrentMethod().Name)

        If disposing AndAlso Me.components IsNot Nothing Then
            Me.components.Dispose()
        End If

        RemoveEventHandler()

        If Me.XCubeData IsNot Nothing Then
            Me.XCubeData.Dispose()
        End If
        MyBase.Dispose(disposing)
        Log.Trace("{0}.{1}: Exit.", LogTypeName, System.Reflection.MethodBase.GetCurrentMethod().Name)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(XCubeProductPage))
        Me.mediaViewerGroupControl = New DevExpress.XtraEditors.GroupControl()
        Me.mediaViewer = New CYSADEX.Core.Forms.Controls.MediaViewer.MediaViewer()
        Me.resultTabControl = New DevExpress.XtraTab.XtraTabControl()
        Me.resultPage = New DevExpress.XtraTab.XtraTabPage()
        Me.xcubeResultAirPropertiesControl1 = New CYSADEX.Productgroup.XCube.XCubeResultAirPropertiesControl()
        Me.result2Page = New DevExpress.XtraTab.XtraTabPage()
        Me.XCubeResultEfficiencyControl1 = New CYSADEX.Productgroup.XCube.XCubeResultEffiziencyControl()
        Me.acousticResultPage = New DevExpress.XtraTab.XtraTabPage()
        Me.xcubeAcousticControl = New CYSADEX.Productgroup.XCube.XCubeResultAcousticsControl()
        Me.tabPage = New System.Windows.Forms.TabPage()
        Me.xcubeResultGridControl = New CYSADEX.Productgroup.XCube.XCubeResultGridControl()
        Me.xcubeInputControl = New CYSADEX.Productgroup.XCube.XCubeInputControl()
        Me.calculateButton = New DevExpress.XtraEditors.SimpleButton()
        Me.gridGroupControl = New DevExpress.XtraEditors.GroupControl()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.tlpPageLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.inputGroupControl = New DevExpress.XtraEditors.GroupControl()
        Me.tlpInputLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.grbHumidifierDropDown = New System.Windows.Forms.GroupBox()
        Me.xcubeHumidifierDropDown = New CYSADEX.Productgroup.XCube.HumidifierDropDown()
        Me.grbHeaterCoolerDropDown = New System.Windows.Forms.GroupBox()
        Me.xcubeHeaterCoolerDropDown = New CYSADEX.Productgroup.XCube.HeaterCoolerDropDown()
        Me.grbAirPropertiesWinterSummerDropDown = New System.Windows.Forms.GroupBox()
        Me.xcubeAirPropertiesWinterSummerDropDown = New CYSADEX.Productgroup.XCube.AirPropertiesDropDown()
        Me.grbHeatRecoveryOperationgSideDropDown = New System.Windows.Forms.GroupBox()
        Me.xcubeHeatRecoveryOperationgSideDropDown = New CYSADEX.Productgroup.XCube.HeatRecoveryOperatingSideDropDown()
        CType(Me.mediaViewerGroupControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mediaViewerGroupControl.SuspendLayout()
        CType(Me.resultTabControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.resultTabControl.SuspendLayout()
        Me.resultPage.SuspendLayout()
        Me.result2Page.SuspendLayout()
        Me.acousticResultPage.SuspendLayout()
        CType(Me.gridGroupControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gridGroupControl.SuspendLayout()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        Me.tlpPageLayout.SuspendLayout()
        CType(Me.inputGroupControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.inputGroupControl.SuspendLayout()
        Me.tlpInputLayout.SuspendLayout()
        Me.grbHumidifierDropDown.SuspendLayout()
        Me.grbHeaterCoolerDropDown.SuspendLayout()
        Me.grbAirPropertiesWinterSummerDropDown.SuspendLayout()
        Me.grbHeatRecoveryOperationgSideDropDown.SuspendLayout()
        Me.SuspendLayout()
        '
        'mediaViewerGroupControl
        '
        Me.mediaViewerGroupControl.Controls.Add(Me.mediaViewer)
        Me.mediaViewerGroupControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mediaViewerGroupControl.Location = New System.Drawing.Point(606, 3)
        Me.mediaViewerGroupControl.Name = "mediaViewerGroupControl"
        Me.mediaViewerGroupControl.Size = New System.Drawing.Size(324, 300)
        Me.mediaViewerGroupControl.TabIndex = 0
        Me.mediaViewerGroupControl.Text = "Anwendung / Foto / Video"
        '
        'mediaViewer
        '
        Me.mediaViewer.BackColor = System.Drawing.Color.Transparent
        Me.mediaViewer.DisposeMediaViewerDataSourceWithMediaViewer = True
        Me.mediaViewer.Dock = System.Windows.Forms.DockStyle.Top
        Me.mediaViewer.Location = New System.Drawing.Point(2, 21)
        Me.mediaViewer.Name = "mediaViewer"
        Me.mediaViewer.ShowAll = False
        Me.mediaViewer.Size = New System.Drawing.Size(320, 260)
        Me.mediaViewer.TabIndex = 7
        '
        'resultTabControl
        '
        Me.resultTabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.resultTabControl.Location = New System.Drawing.Point(606, 309)
        Me.resultTabControl.Margin = New System.Windows.Forms.Padding(3, 3, 0, 0)
        Me.resultTabControl.Name = "resultTabControl"
        Me.resultTabControl.SelectedTabPage = Me.resultPage
        Me.resultTabControl.Size = New System.Drawing.Size(327, 334)
        Me.resultTabControl.TabIndex = 8
        Me.resultTabControl.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.resultPage, Me.result2Page, Me.acousticResultPage})
        '
        'resultPage
        '
        Me.resultPage.Controls.Add(Me.xcubeResultAirPropertiesControl1)
        Me.resultPage.Name = "resultPage"
        Me.resultPage.Size = New System.Drawing.Size(321, 306)
        Me.resultPage.Text = "Ergebnisse"
        '
        'xcubeResultAirPropertiesControl1
        '
        Me.xcubeResultAirPropertiesControl1.AutoScroll = True
        Me.xcubeResultAirPropertiesControl1.AutoSize = True
        Me.xcubeResultAirPropertiesControl1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.xcubeResultAirPropertiesControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.xcubeResultAirPropertiesControl1.Location = New System.Drawing.Point(0, 0)
        Me.xcubeResultAirPropertiesControl1.Name = "xcubeResultAirPropertiesControl1"
        Me.xcubeResultAirPropertiesControl1.Size = New System.Drawing.Size(321, 306)
        Me.xcubeResultAirPropertiesControl1.TabIndex = 0
        Me.xcubeResultAirPropertiesControl1.XCubeData = Nothing
        '
        'result2Page
        '
        Me.result2Page.Controls.Add(Me.XCubeResultEfficiencyControl1)
        Me.result2Page.Name = "result2Page"
        Me.result2Page.Size = New System.Drawing.Size(321, 306)
        Me.result2Page.Text = "Effizienz"
        '
        'XCubeResultEfficiencyControl1
        '
        Me.XCubeResultEfficiencyControl1.AutoScroll = True
        Me.XCubeResultEfficiencyControl1.AutoSize = True
        Me.XCubeResultEfficiencyControl1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.XCubeResultEfficiencyControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.XCubeResultEfficiencyControl1.Location = New System.Drawing.Point(0, 0)
        Me.XCubeResultEfficiencyControl1.Name = "XCubeResultEfficiencyControl1"
        Me.XCubeResultEfficiencyControl1.Size = New System.Drawing.Size(321, 306)
        Me.XCubeResultEfficiencyControl1.TabIndex = 0
        Me.XCubeResultEfficiencyControl1.XCubeData = Nothing
        '
        'acousticResultPage
        '
        Me.acousticResultPage.Controls.Add(Me.xcubeAcousticControl)
        Me.acousticResultPage.Name = "acousticResultPage"
        Me.acousticResultPage.Size = New System.Drawing.Size(321, 306)
        Me.acousticResultPage.Text = "Akustische Ergebnisse"
        '
        'xcubeAcousticControl
        '
        Me.xcubeAcousticControl.FrequencyLWValues = New Double(7) {}
        Me.xcubeAcousticControl.Location = New System.Drawing.Point(3, 3)
        Me.xcubeAcousticControl.Name = "xcubeAcousticControl"
        Me.xcubeAcousticControl.OutputFields = Nothing
        Me.xcubeAcousticControl.OutputValues = Nothing
        Me.xcubeAcousticControl.Size = New System.Drawing.Size(318, 234)
        Me.xcubeAcousticControl.TabIndex = 0
        Me.xcubeAcousticControl.XCubeData = Nothing
        '
        'tabPage
        '
        Me.tabPage.Location = New System.Drawing.Point(0, 0)
        Me.tabPage.Name = "tabPage"
        Me.tabPage.Size = New System.Drawing.Size(200, 100)
        Me.tabPage.TabIndex = 0
        '
        'xcubeResultGridControl
        '
        Me.xcubeResultGridControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.xcubeResultGridControl.Location = New System.Drawing.Point(2, 34)
        Me.xcubeResultGridControl.Name = "xcubeResultGridControl"
        Me.xcubeResultGridControl.Padding = New System.Windows.Forms.Padding(2)
        Me.xcubeResultGridControl.Size = New System.Drawing.Size(593, 295)
        Me.xcubeResultGridControl.TabIndex = 7
        Me.xcubeResultGridControl.XCubeData = Nothing
        '
        'xcubeInputControl
        '
        Me.xcubeInputControl.AutoSize = True
        Me.xcubeInputControl.Location = New System.Drawing.Point(2, 2)
        Me.xcubeInputControl.Margin = New System.Windows.Forms.Padding(2)
        Me.xcubeInputControl.Name = "xcubeInputControl"
        Me.xcubeInputControl.Size = New System.Drawing.Size(417, 73)
        Me.xcubeInputControl.TabIndex = 1
        Me.xcubeInputControl.XCubeData = Nothing
        '
        'calculateButton
        '
        Me.calculateButton.Image = CType(resources.GetObject("calculateButton.Image"), System.Drawing.Image)
        Me.calculateButton.Location = New System.Drawing.Point(5, 5)
        Me.calculateButton.Name = "calculateButton"
        Me.calculateButton.Size = New System.Drawing.Size(122, 23)
        Me.calculateButton.TabIndex = 6
        Me.calculateButton.Text = "Berechnen"
        '
        'gridGroupControl
        '
        Me.gridGroupControl.Controls.Add(Me.xcubeResultGridControl)
        Me.gridGroupControl.Controls.Add(Me.PanelControl1)
        Me.gridGroupControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridGroupControl.Location = New System.Drawing.Point(3, 309)
        Me.gridGroupControl.Name = "gridGroupControl"
        Me.gridGroupControl.ShowCaption = False
        Me.gridGroupControl.Size = New System.Drawing.Size(597, 331)
        Me.gridGroupControl.TabIndex = 8
        Me.gridGroupControl.Text = "Ergebnis"
        '
        'PanelControl1
        '
        Me.PanelControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl1.Controls.Add(Me.calculateButton)
        Me.PanelControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelControl1.Location = New System.Drawing.Point(2, 2)
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(593, 32)
        Me.PanelControl1.TabIndex = 6
        '
        'tlpPageLayout
        '
        Me.tlpPageLayout.ColumnCount = 2
        Me.tlpPageLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpPageLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 330.0!))
        Me.tlpPageLayout.Controls.Add(Me.mediaViewerGroupControl, 1, 0)
        Me.tlpPageLayout.Controls.Add(Me.resultTabControl, 1, 1)
        Me.tlpPageLayout.Controls.Add(Me.inputGroupControl, 0, 0)
        Me.tlpPageLayout.Controls.Add(Me.gridGroupControl, 0, 1)
        Me.tlpPageLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpPageLayout.Location = New System.Drawing.Point(0, 0)
        Me.tlpPageLayout.Name = "tlpPageLayout"
        Me.tlpPageLayout.RowCount = 2
        Me.tlpPageLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 306.0!))
        Me.tlpPageLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpPageLayout.Size = New System.Drawing.Size(933, 643)
        Me.tlpPageLayout.TabIndex = 9
        '
        'inputGroupControl
        '
        Me.inputGroupControl.Controls.Add(Me.tlpInputLayout)
        Me.inputGroupControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.inputGroupControl.Location = New System.Drawing.Point(3, 3)
        Me.inputGroupControl.Name = "inputGroupControl"
        Me.inputGroupControl.Size = New System.Drawing.Size(597, 300)
        Me.inputGroupControl.TabIndex = 9
        Me.inputGroupControl.Text = "Eingabe"
        '
        'tlpInputLayout
        '
        Me.tlpInputLayout.AutoSize = True
        Me.tlpInputLayout.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tlpInputLayout.ColumnCount = 1
        Me.tlpInputLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpInputLayout.Controls.Add(Me.xcubeInputControl, 0, 0)
        Me.tlpInputLayout.Controls.Add(Me.grbHumidifierDropDown, 0, 4)
        Me.tlpInputLayout.Controls.Add(Me.grbHeaterCoolerDropDown, 0, 3)
        Me.tlpInputLayout.Controls.Add(Me.grbAirPropertiesWinterSummerDropDown, 0, 2)
        Me.tlpInputLayout.Controls.Add(Me.grbHeatRecoveryOperationgSideDropDown, 0, 1)
        Me.tlpInputLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpInputLayout.Location = New System.Drawing.Point(2, 21)
        Me.tlpInputLayout.Name = "tlpInputLayout"
        Me.tlpInputLayout.RowCount = 5
        Me.tlpInputLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpInputLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tlpInputLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tlpInputLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tlpInputLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tlpInputLayout.Size = New System.Drawing.Size(593, 277)
        Me.tlpInputLayout.TabIndex = 17
        '
        'grbHumidifierDropDown
        '
        Me.grbHumidifierDropDown.Controls.Add(Me.xcubeHumidifierDropDown)
        Me.grbHumidifierDropDown.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grbHumidifierDropDown.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grbHumidifierDropDown.ForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(91, Byte), Integer))
        Me.grbHumidifierDropDown.Location = New System.Drawing.Point(0, 227)
        Me.grbHumidifierDropDown.Margin = New System.Windows.Forms.Padding(0)
        Me.grbHumidifierDropDown.Name = "grbHumidifierDropDown"
        Me.grbHumidifierDropDown.Padding = New System.Windows.Forms.Padding(7, 1, 1, 1)
        Me.grbHumidifierDropDown.Size = New System.Drawing.Size(593, 50)
        Me.grbHumidifierDropDown.TabIndex = 5
        Me.grbHumidifierDropDown.TabStop = False
        Me.grbHumidifierDropDown.Text = "Dampfbefeuchter"
        Me.grbHumidifierDropDown.Visible = False
        '
        'xcubeHumidifierDropDown
        '
        Me.xcubeHumidifierDropDown.AutoSize = True
        Me.xcubeHumidifierDropDown.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.xcubeHumidifierDropDown.Dock = System.Windows.Forms.DockStyle.Fill
        Me.xcubeHumidifierDropDown.DropDownText = "Dampfbefeuchter"
        Me.xcubeHumidifierDropDown.Location = New System.Drawing.Point(7, 14)
        Me.xcubeHumidifierDropDown.Margin = New System.Windows.Forms.Padding(0)
        Me.xcubeHumidifierDropDown.Name = "xcubeHumidifierDropDown"
        Me.xcubeHumidifierDropDown.Size = New System.Drawing.Size(585, 35)
        Me.xcubeHumidifierDropDown.TabIndex = 5
        Me.xcubeHumidifierDropDown.XCubeData = Nothing
        '
        'grbHeaterCoolerDropDown
        '
        Me.grbHeaterCoolerDropDown.Controls.Add(Me.xcubeHeaterCoolerDropDown)
        Me.grbHeaterCoolerDropDown.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grbHeaterCoolerDropDown.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grbHeaterCoolerDropDown.ForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(91, Byte), Integer))
        Me.grbHeaterCoolerDropDown.Location = New System.Drawing.Point(0, 177)
        Me.grbHeaterCoolerDropDown.Margin = New System.Windows.Forms.Padding(0)
        Me.grbHeaterCoolerDropDown.Name = "grbHeaterCoolerDropDown"
        Me.grbHeaterCoolerDropDown.Padding = New System.Windows.Forms.Padding(7, 1, 1, 1)
        Me.grbHeaterCoolerDropDown.Size = New System.Drawing.Size(593, 50)
        Me.grbHeaterCoolerDropDown.TabIndex = 4
        Me.grbHeaterCoolerDropDown.TabStop = False
        Me.grbHeaterCoolerDropDown.Text = "Kühler / Erhitzer"
        '
        'xcubeHeaterCoolerDropDown
        '
        Me.xcubeHeaterCoolerDropDown.AutoSize = True
        Me.xcubeHeaterCoolerDropDown.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.xcubeHeaterCoolerDropDown.Dock = System.Windows.Forms.DockStyle.Fill
        Me.xcubeHeaterCoolerDropDown.DropDownText = "Kühler/Erhitzer"
        Me.xcubeHeaterCoolerDropDown.Location = New System.Drawing.Point(7, 14)
        Me.xcubeHeaterCoolerDropDown.Margin = New System.Windows.Forms.Padding(0)
        Me.xcubeHeaterCoolerDropDown.Name = "xcubeHeaterCoolerDropDown"
        Me.xcubeHeaterCoolerDropDown.Size = New System.Drawing.Size(585, 35)
        Me.xcubeHeaterCoolerDropDown.TabIndex = 4
        Me.xcubeHeaterCoolerDropDown.XCubeData = Nothing
        '
        'grbAirPropertiesWinterSummerDropDown
        '
        Me.grbAirPropertiesWinterSummerDropDown.Controls.Add(Me.xcubeAirPropertiesWinterSummerDropDown)
        Me.grbAirPropertiesWinterSummerDropDown.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grbAirPropertiesWinterSummerDropDown.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grbAirPropertiesWinterSummerDropDown.ForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(91, Byte), Integer))
        Me.grbAirPropertiesWinterSummerDropDown.Location = New System.Drawing.Point(0, 127)
        Me.grbAirPropertiesWinterSummerDropDown.Margin = New System.Windows.Forms.Padding(0)
        Me.grbAirPropertiesWinterSummerDropDown.Name = "grbAirPropertiesWinterSummerDropDown"
        Me.grbAirPropertiesWinterSummerDropDown.Padding = New System.Windows.Forms.Padding(7, 1, 1, 1)
        Me.grbAirPropertiesWinterSummerDropDown.Size = New System.Drawing.Size(593, 50)
        Me.grbAirPropertiesWinterSummerDropDown.TabIndex = 3
        Me.grbAirPropertiesWinterSummerDropDown.TabStop = False
        Me.grbAirPropertiesWinterSummerDropDown.Text = "Eingangstemperaturen"
        '
        'xcubeAirPropertiesWinterSummerDropDown
        '
        Me.xcubeAirPropertiesWinterSummerDropDown.Appearance.Font = New System.Drawing.Font("Tahoma", 7.25!)
        Me.xcubeAirPropertiesWinterSummerDropDown.Appearance.Options.UseFont = True
        Me.xcubeAirPropertiesWinterSummerDropDown.AutoScroll = True
        Me.xcubeAirPropertiesWinterSummerDropDown.AutoSize = True
        Me.xcubeAirPropertiesWinterSummerDropDown.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.xcubeAirPropertiesWinterSummerDropDown.Dock = System.Windows.Forms.DockStyle.Fill
        Me.xcubeAirPropertiesWinterSummerDropDown.DropDownText = "Eingangstemperaturen"
        Me.xcubeAirPropertiesWinterSummerDropDown.Location = New System.Drawing.Point(7, 14)
        Me.xcubeAirPropertiesWinterSummerDropDown.Margin = New System.Windows.Forms.Padding(0)
        Me.xcubeAirPropertiesWinterSummerDropDown.Name = "xcubeAirPropertiesWinterSummerDropDown"
        Me.xcubeAirPropertiesWinterSummerDropDown.Size = New System.Drawing.Size(585, 35)
        Me.xcubeAirPropertiesWinterSummerDropDown.TabIndex = 3
        Me.xcubeAirPropertiesWinterSummerDropDown.XCubeData = Nothing
        '
        'grbHeatRecoveryOperationgSideDropDown
        '
        Me.grbHeatRecoveryOperationgSideDropDown.Controls.Add(Me.xcubeHeatRecoveryOperationgSideDropDown)
        Me.grbHeatRecoveryOperationgSideDropDown.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grbHeatRecoveryOperationgSideDropDown.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grbHeatRecoveryOperationgSideDropDown.ForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(91, Byte), Integer))
        Me.grbHeatRecoveryOperationgSideDropDown.Location = New System.Drawing.Point(0, 77)
        Me.grbHeatRecoveryOperationgSideDropDown.Margin = New System.Windows.Forms.Padding(0)
        Me.grbHeatRecoveryOperationgSideDropDown.Name = "grbHeatRecoveryOperationgSideDropDown"
        Me.grbHeatRecoveryOperationgSideDropDown.Padding = New System.Windows.Forms.Padding(7, 1, 1, 1)
        Me.grbHeatRecoveryOperationgSideDropDown.Size = New System.Drawing.Size(593, 50)
        Me.grbHeatRecoveryOperationgSideDropDown.TabIndex = 2
        Me.grbHeatRecoveryOperationgSideDropDown.TabStop = False
        Me.grbHeatRecoveryOperationgSideDropDown.Text = "Gerätekonfiguration"
        '
        'xcubeHeatRecoveryOperationgSideDropDown
        '
        Me.xcubeHeatRecoveryOperationgSideDropDown.AutoSize = True
        Me.xcubeHeatRecoveryOperationgSideDropDown.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.xcubeHeatRecoveryOperationgSideDropDown.Dock = System.Windows.Forms.DockStyle.Fill
        Me.xcubeHeatRecoveryOperationgSideDropDown.DropDownText = "Geräte Konfiguration"
        Me.xcubeHeatRecoveryOperationgSideDropDown.Location = New System.Drawing.Point(7, 14)
        Me.xcubeHeatRecoveryOperationgSideDropDown.Margin = New System.Windows.Forms.Padding(0)
        Me.xcubeHeatRecoveryOperationgSideDropDown.Name = "xcubeHeatRecoveryOperationgSideDropDown"
        Me.xcubeHeatRecoveryOperationgSideDropDown.Size = New System.Drawing.Size(585, 35)
        Me.xcubeHeatRecoveryOperationgSideDropDown.TabIndex = 2
        Me.xcubeHeatRecoveryOperationgSideDropDown.XCubeData = Nothing
        '
        'XCubeProductPage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tlpPageLayout)
        Me.Name = "XCubeProductPage"
        Me.Size = New System.Drawing.Size(933, 643)
        CType(Me.mediaViewerGroupControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mediaViewerGroupControl.ResumeLayout(False)
        CType(Me.resultTabControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.resultTabControl.ResumeLayout(False)
        Me.resultPage.ResumeLayout(False)
        Me.resultPage.PerformLayout()
        Me.result2Page.ResumeLayout(False)
        Me.result2Page.PerformLayout()
        Me.acousticResultPage.ResumeLayout(False)
        CType(Me.gridGroupControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gridGroupControl.ResumeLayout(False)
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        Me.tlpPageLayout.ResumeLayout(False)
        CType(Me.inputGroupControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.inputGroupControl.ResumeLayout(False)
        Me.inputGroupControl.PerformLayout()
        Me.tlpInputLayout.ResumeLayout(False)
        Me.tlpInputLayout.PerformLayout()
        Me.grbHumidifierDropDown.ResumeLayout(False)
        Me.grbHumidifierDropDown.PerformLayout()
        Me.grbHeaterCoolerDropDown.ResumeLayout(False)
        Me.grbHeaterCoolerDropDown.PerformLayout()
        Me.grbAirPropertiesWinterSummerDropDown.ResumeLayout(False)
        Me.grbAirPropertiesWinterSummerDropDown.PerformLayout()
        Me.grbHeatRecoveryOperationgSideDropDown.ResumeLayout(False)
        Me.grbHeatRecoveryOperationgSideDropDown.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents mediaViewerGroupControl As DevExpress.XtraEditors.GroupControl
    Friend WithEvents resultTabControl As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents tabPage As System.Windows.Forms.TabPage
    Friend WithEvents xcubeInputControl As XCubeInputControl
    Friend WithEvents xcubeResultGridControl As XCubeResultGridControl
    Friend WithEvents acousticResultPage As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents resultPage As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents xcubeAcousticControl As XCubeResultAcousticsControl
    Friend WithEvents xcubeResultAirPropertiesControl1 As XCubeResultAirPropertiesControl
    Friend WithEvents mediaViewer As CYSADEX.Core.Forms.Controls.MediaViewer.MediaViewer
    Friend WithEvents calculateButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents gridGroupControl As DevExpress.XtraEditors.GroupControl
    Friend WithEvents tlpPageLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents inputGroupControl As DevExpress.XtraEditors.GroupControl
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents xcubeHeaterCoolerDropDown As HeaterCoolerDropDown
    Friend WithEvents xcubeAirPropertiesWinterSummerDropDown As AirPropertiesDropDown
    Friend WithEvents xcubeHeatRecoveryOperationgSideDropDown As HeatRecoveryOperatingSideDropDown
    Friend WithEvents xcubeHumidifierDropDown As HumidifierDropDown
    Friend WithEvents tlpInputLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents result2Page As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents XCubeResultEfficiencyControl1 As CYSADEX.Productgroup.XCube.XCubeResultEffiziencyControl
    Friend WithEvents grbHumidifierDropDown As System.Windows.Forms.GroupBox
    Friend WithEvents grbHeaterCoolerDropDown As System.Windows.Forms.GroupBox
    Friend WithEvents grbAirPropertiesWinterSummerDropDown As System.Windows.Forms.GroupBox
    Friend WithEvents grbHeatRecoveryOperationgSideDropDown As System.Windows.Forms.GroupBox

End Class
