' Displays the results of a displacement flow diffuser calculation in two tabs: rows of labelled
' values, and a chart of temperature over room height. Assigning BuisnessObject drives everything.
' It stores the object, applies its calculation strategy (rebuilding the result rows when the
' strategy changes), converts the object's temperatures and heights into the current unit system,
' loads them into a two-column table bound to the chart, and fills the value labels. Binding the
' chart also exports a small image of it back into the business object. Every fill and chart step
' reads m_AirTechnicalResults, so that field must be set before any of them runs.
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core
Imports Tools.Interchange
Imports CYSADEX.Core.Forms.Controls
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Extensions
Imports DevExpress.XtraEditors
Imports System.Linq
Imports System.Collections.Generic
Imports CommonServiceLocator

Imports CYSADEX.Productgroup.DisplacementFlowDiffuser.Data
Imports CYSADEX.Core.Services
Imports CYSADEX.Data

Public Class AirTechnicalData


    ''' <summary>
    ''' Chart data source with two Double columns, Temperature at index 0 and RoomHeight at index 1.
    ''' The schema is built once in the constructor. The rows are rebuilt on each refresh.
    ''' </summary>
    Private m_dtTemperatureProfile As DataTable


    ''' <summary>
    ''' Profile values already converted to display units by CalculateValues4UnitsSystem.
    ''' FillTemperatureProfileChartDatatable reads them.
    ''' </summary>
    Private m_TemperatureProfileData As TemperatureProfileData
    ''' <summary>
    ''' Business object that supplies every displayed value. It is read by the fill, chart, axis and
    ''' tooltip code, so it must be assigned before any of those run.
    ''' </summary>
    Private m_AirTechnicalResults As Data.DisplacementFlowDiffuserBO
    Private m_Strategy As CalculationStrategy
    Private m_Image As Image

    ''' <summary>
    ''' Panel that holds the result rows on the results tab. initOutputFields disposes it and
    ''' replaces it on every rebuild.
    ''' </summary>
    Dim resultPanel As PanelControl

    ''' <summary>
    ''' Rebuilds the profile from the business object currently held in m_AirTechnicalResults. It
    ''' then refills the chart table and binds it, which also regenerates the profile image.
    ''' </summary>
    Public WriteOnly Property Chartdata As TemperatureProfileData

        Set(ByVal value As TemperatureProfileData)
            m_TemperatureProfileData = CalculateValues4UnitsSystem()
            FillTemperatureProfileChartDatatable()
            BindDatatables2Controls(m_dtTemperatureProfile)
        End Set
    End Property

    ''' <summary>
    ''' The order matters. The field is stored first because the Strategy setter and the Chartdata
    ''' setter both read it. The Strategy setter only rebuilds and fills when the strategy changes,
    ''' so the last call fills the labels in every case.
    ''' </summary>
    Public WriteOnly Property BuisnessObject As Data.DisplacementFlowDiffuserBO
        Set(ByVal value As Data.DisplacementFlowDiffuserBO)
            m_AirTechnicalResults = value
            Strategy = m_AirTechnicalResults.Strategy
            Chartdata = m_AirTechnicalResults.TemperatureProfile
            FillAirTechnicalResults(m_AirTechnicalResults)
        End Set
    End Property

    ''' <summary>
    ''' Changing the strategy rebuilds the result rows for the new layout and fills them again. The
    ''' second tab page is hidden for WithProducts and shown for every other strategy. Assigning the
    ''' value already held does nothing.
    ''' </summary>
    Public Property Strategy As CalculationStrategy
        Get
            Return m_Strategy
        End Get
        Set(ByVal value As CalculationStrategy)
            If m_Strategy <> value Then
                m_Strategy = value
                initOutputFields()
                FillAirTechnicalResults(m_AirTechnicalResults)
                tbcAirTechnicalData.TabPages(1).PageVisible = (m_Strategy <> CalculationStrategy.WithProducts)
            End If
        End Set
    End Property


    ''' <summary>
    ''' One ResultFields block per layout. initOutputFields creates only the block for the current
    ''' strategy, plus the common block, so FillAirTechnicalResults relies on Strategy still
    ''' matching the last rebuild.
    ''' </summary>
    Dim m_OutAllStrategies As ResultFields
    Dim m_OutProducts As ResultFields
    Dim m_OutStrategy1 As ResultFields
    Dim m_OutStrategy2 As ResultFields
    Dim m_OutStrategy3 As ResultFields


    ''' <summary>
    ''' The schema must exist before any fill adds rows to the table. initOutputFields runs with
    ''' whatever value Strategy holds at construction, which is the enum's default.
    ''' </summary>
    Public Sub New()
        Dim TranslateService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        AddHandler ChartControl2.CustomDrawSeriesPoint, New DevExpress.XtraCharts.CustomDrawSeriesPointEventHandler(AddressOf ChartControl2_CustomDrawSeriesPoint)

        m_dtTemperatureProfile = New DataTable("TemperatureProfile")


        BuildChartTemperatureProfileDatatableSchema()
        tpData.Text = TranslateService.Translate("Results")
        tpGraphics.Text = TranslateService.Translate("Profile")
        initOutputFields()

    End Sub

    ''' <summary>
    ''' Rebuilds the results tab from scratch. The old panel and all controls on tpData are removed,
    ''' then a fresh scrolling panel is added. Into it go one strategy-specific block and one block
    ''' of seven rows shared by all strategies. Every value label starts with placeholder text until
    ''' FillAirTechnicalResults writes real values.
    ''' </summary>
    Public Sub initOutputFields()
        Dim TranslateService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim SettingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()

        If resultPanel IsNot Nothing Then resultPanel.Dispose()
        tpData.Controls.Clear()
        ' Only indices 2 and 3 are read. They set the widths of the third and fourth columns in
        ' every block, so all blocks line up.
        Dim labelWidths As Integer() = New Integer() {0, 0, 62, 60}
        Dim offset As Integer = 23

        resultPanel = New DevExpress.XtraEditors.PanelControl

        With resultPanel
            .Parent = tpData
            .Dock = DockStyle.Fill
            .Name = "extractAirPanel"
            .BringToFront()
            .AutoScroll = True

        End With

        ' Row layouts by strategy, with the value indices that FillAirTechnicalResults writes.
        ' WithProducts has one row: 0 is power. Strategy1 has three rows: 0 is specific power, 1
        ' is volume flow, 2 is a temperature difference. Strategy2 has 0 specific power, 1 volume
        ' flow, 2 temperature. Strategy3 has 0 room volume flow, 1 volume flow, 2 temperature.
        Select Case Strategy
            Case CalculationStrategy.WithProducts
                m_OutProducts = New ResultFields(1, offset)
                With m_OutProducts
                    .Parent = resultPanel
                    .Dock = DockStyle.Top

                    .AutoSize = True
                    .TextAlignment = ContentAlignment.MiddleLeft
                    .ColumnStyles(2).Width = labelWidths(2)
                    .ColumnStyles(3).Width = labelWidths(3)

                    .ValueLabel(0).Text = "0.0"
                    .Title(0) = "Q\."
                    .Unit(0) = clsUnits.eUnit.Power
                End With

            Case CalculationStrategy.Strategy1
                m_OutStrategy1 = New ResultFields(3, offset)
                With m_OutStrategy1
                    .Parent = resultPanel
                    .Dock = DockStyle.Top

                    .AutoSize = True
                    .TextAlignment = ContentAlignment.MiddleLeft
                    .ColumnStyles(2).Width = labelWidths(2)
                    .ColumnStyles(3).Width = labelWidths(3)

                    .ValueLabel(0).Text = "0.0"
                    .Title(0) = "q"
                    .Unit(0) = clsUnits.eUnit.SpecifcPower

                    .ValueLabel(1).Text = "0.0"
                    .Title(1) = "V"
                    .Unit(1) = clsUnits.eUnit.Volumeflow

                    .ValueLabel(2).Text = ""
                    .Title(2) = "Δt\C\"
                    .Unit(2) = clsUnits.eUnit.Temperature_Difference

                End With

            Case CalculationStrategy.Strategy2
                m_OutStrategy2 = New ResultFields(3, offset)
                With m_OutStrategy2
                    .Parent = resultPanel
                    .Dock = DockStyle.Top

                    .AutoSize = True
                    .TextAlignment = ContentAlignment.MiddleLeft
                    .ColumnStyles(2).Width = labelWidths(2)
                    .ColumnStyles(3).Width = labelWidths(3)

                    .ValueLabel(0).Text = "0.0"
                    .Title(0) = "q"
                    .Unit(0) = clsUnits.eUnit.SpecifcPower

                    .ValueLabel(1).Text = "0.0"
                    .Title(1) = "V"
                    .Unit(1) = clsUnits.eUnit.Volumeflow

                    .ValueLabel(2).Text = "0.0"
                    .Title(2) = "t\h2\"
                    .Unit(2) = clsUnits.eUnit.Temperature
                End With
            Case CalculationStrategy.Strategy3
                m_OutStrategy3 = New ResultFields(3, offset)
                With m_OutStrategy3
                    .Parent = resultPanel
                    .Dock = DockStyle.Top

                    .AutoSize = True
                    .TextAlignment = ContentAlignment.MiddleLeft
                    .ColumnStyles(2).Width = labelWidths(2)
                    .ColumnStyles(3).Width = labelWidths(3)

                    .ValueLabel(0).Text = "0.0"
                    .Title(0) = "V\" & TranslateService.Translate("Room") & "\"
                    .Unit(0) = clsUnits.eUnit.VolumeflowRoom

                    .ValueLabel(1).Text = "0.0"
                    .Title(1) = "V"
                    .Unit(1) = clsUnits.eUnit.Volumeflow

                    .ValueLabel(2).Text = "0.0"
                    .Title(2) = "t\h2\"
                    .Unit(2) = clsUnits.eUnit.Temperature

                End With
        End Select

        ' Common rows, in order: supply air temperature, temperature difference, v0, v1, length of
        ' the non-comfort zone, air density, v2. The row indices here must match the ValueLabel
        ' indices used in FillAirTechnicalResults and the RowVisible calls.
        m_OutAllStrategies = New ResultFields(7, offset)
        With m_OutAllStrategies
            .Parent = resultPanel
            .Dock = DockStyle.Top
            .AutoSize = True
            ' Both blocks are docked to the top, and WinForms docks controls by z-order. Bringing
            ' this block to the front fixes its place relative to the strategy block.
            .BringToFront()

            'define the width of the text labels
            .ColumnStyles(2).Width = labelWidths(2)
            .ColumnStyles(3).Width = labelWidths(3)
            .TextAlignment = ContentAlignment.MiddleLeft
            .ValueLabel(0).Text = "0.0"
            .Title(0) = "t\A\"
            .Unit(0) = clsUnits.eUnit.Temperature

            .ValueLabel(1).Text = "0.0"
            .Title(1) = "Δt"
            .Unit(1) = clsUnits.eUnit.Temperature_Difference
            ' Hands the temperature difference row a threshold of 10 and the colour red.
            ' ResultFields applies them.
            .ThresholdValue(1) = 10
            .ThresholdColor(1) = Color.Red

            .ValueLabel(2).Text = "0,0"
            .Title(2) = "v\0\"
            .Unit(2) = clsUnits.eUnit.Velocity

            .ValueLabel(3).Text = "0,0"
            .Title(3) = "v\1\"
            .Unit(3) = clsUnits.eUnit.Velocity

            .ValueLabel(4).Text = "0,0"
            .Title(4) = TranslateService.Translate("Non comfort zone")
            .Sign(4) = "≈"
            .Unit(4) = clsUnits.eUnit.Length

            .ValueLabel(5).Text = "0,0"
            .Title(5) = "ρ"
            .Unit(5) = clsUnits.eUnit.RhoAir

            .ValueLabel(6).Text = "0,0"
            .Title(6) = "v\2\"
            .Unit(6) = clsUnits.eUnit.Velocity

            ' The v2 row is shown only when the global settings are in in-house mode.
            If SettingsService.GetSettings(Of SettingsGlobalData).IsInHouseMode Then
                m_OutAllStrategies.RowVisible(6) = True
            Else
                m_OutAllStrategies.RowVisible(6) = False
            End If
        End With
    End Sub

    ''' <summary>
    ''' Each value is passed through clsUnits.DisplayValue for the unit system chosen in the
    ''' settings, so the labels show converted numbers. The common block is always filled. Only the
    ''' block that matches Strategy is filled after it, because the other blocks were not created by
    ''' the last rebuild.
    ''' </summary>
    Private Sub FillAirTechnicalResults(ByVal myAirTechnicalResults As DisplacementFlowDiffuserBO)
        Dim SettingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim units As New clsUnits(SettingsService.GetSettings(Of SettingsUnitsData).SystemOfUnitsShortCut)

        With m_OutAllStrategies
            .ValueLabel(0).Text = units.DisplayValue(myAirTechnicalResults.tAL.Value, clsUnits.eUnit.Temperature)
            .ValueLabel(1).Text = units.DisplayValue(myAirTechnicalResults.DeltaT.Value, clsUnits.eUnit.Temperature_Difference)
            .ValueLabel(2).Text = units.DisplayValue(myAirTechnicalResults.V0.Value, clsUnits.eUnit.Velocity)
            .ValueLabel(3).Text = units.DisplayValue(myAirTechnicalResults.V1.Value, clsUnits.eUnit.Velocity)
            .ValueLabel(4).Text = units.DisplayValue(myAirTechnicalResults.l02.Value, clsUnits.eUnit.Length)
            .ValueLabel(5).Text = units.DisplayValue(myAirTechnicalResults.Rho, clsUnits.eUnit.RhoAir)
            .ValueLabel(6).Text = units.DisplayValue(myAirTechnicalResults.V2.Value, clsUnits.eUnit.Velocity)


        End With

        Select Case Strategy
            Case CalculationStrategy.WithProducts
                m_OutProducts.ValueLabel(0).Text = units.DisplayValue(myAirTechnicalResults.Power.Value, clsUnits.eUnit.Power)
            Case CalculationStrategy.Strategy1
                With m_OutStrategy1
                    .ValueLabel(0).Text = units.DisplayValue(myAirTechnicalResults.SpecificPower.Value, clsUnits.eUnit.SpecifcPower)
                    .ValueLabel(1).Text = units.DisplayValue(myAirTechnicalResults.Volumeflow.Value, clsUnits.eUnit.Volumeflow)
                    .ValueLabel(2).Text = units.DisplayValue(myAirTechnicalResults.tRtB.Value, clsUnits.eUnit.Temperature_Difference)
                End With
            ' The labels are written out of index order here, but each one still lands in the row
            ' that initOutputFields titled for it.
            Case CalculationStrategy.Strategy2
                With m_OutStrategy2
                    .ValueLabel(0).Text = units.DisplayValue(myAirTechnicalResults.SpecificPower.Value, clsUnits.eUnit.SpecifcPower)
                    .ValueLabel(2).Text = units.DisplayValue(myAirTechnicalResults.tR.Value, clsUnits.eUnit.Temperature)
                    .ValueLabel(1).Text = units.DisplayValue(myAirTechnicalResults.Volumeflow.Value, clsUnits.eUnit.Volumeflow)
                End With

            Case CalculationStrategy.Strategy3
                With m_OutStrategy3
                    .ValueLabel(0).Text = units.DisplayValue(myAirTechnicalResults.VolumeflowRoom.Value, clsUnits.eUnit.VolumeflowRoom)
                    .ValueLabel(1).Text = units.DisplayValue(myAirTechnicalResults.Volumeflow.Value, clsUnits.eUnit.Volumeflow)
                    .ValueLabel(2).Text = units.DisplayValue(myAirTechnicalResults.tR.Value, clsUnits.eUnit.Temperature)
                End With
        End Select

        ' For the series code "QL-WE-O" the v1 row is hidden. For every other series it is shown.
        If m_AirTechnicalResults.PositionData.OrderCode.Serie = "QL-WE-O" Then
            m_OutAllStrategies.RowVisible(3) = False
        Else
            m_OutAllStrategies.RowVisible(3) = True
        End If

    End Sub

    ''' <summary>
    ''' Temporarily selects the second tab so the chart is bound, redrawn and exported while its
    ''' page is selected. Afterwards it returns to the first tab, but only if the switch was made
    ''' here. If the switch raises SelectedPageChanged, the handler rebuilds and binds again, and
    ''' finds the tab already selected.
    ''' </summary>
    Private Sub BindDatatables2Controls(ByVal myDTChart As DataTable)
        ' Thanks to devExpress for the workaround !!!
        'wen den Clone nach dem großen Chartcontrol anfertigt, fehlen sämtliche Click - und Doubleclick - Funktionen
        'dadurch funktioniert uebriegens auch das Regenerieren der Temperaturlinien nicht in der GUI-Ebene
        'daher klappen die Tooltips auch nicht in der richtigen GUI - ebene
        'dadurch wird ein Clone im Effekt unmöglich
        Dim IsInProfileTab As Boolean = False
        If Not tbcAirTechnicalData.SelectedTabPageIndex = 1 Then
            IsInProfileTab = True
            tbcAirTechnicalData.SelectedTabPageIndex = 1
        End If
        ' Binding to the table's DefaultView gives each chart point a DataRowView of its source
        ' row. ObjectHotTracked reads that row from the point.
        ChartControl2.DataSource = myDTChart.DefaultView

        Dim seriesCase As DevExpress.XtraCharts.Series = ChartControl2.Series("TemperatureProfil")
        ' Temperature goes on the horizontal axis and room height on the vertical axis, which
        ' matches the axis titles set in RedrawChart.
        seriesCase.ArgumentDataMember = "Temperature"
        seriesCase.ValueDataMembers.AddRange(New String() {"RoomHeight"})
        RedrawChart()
        ChartControl2.RefreshData()

        ' The exported image is stored in the business object. It is Nothing whenever the export
        ' fails.
        m_AirTechnicalResults.ProfileImage = GetChartImage(ChartControl2, CYSADEX.Core.CompatibilityConstants.ChartImageFormat)
        If IsInProfileTab Then tbcAirTechnicalData.SelectedTabPageIndex = 0
    End Sub

    ''' <summary>
    ''' Clone the Devexpress chartcontroll, setup points visiblities and finally save
    ''' an image copy of temperature profile
    ''' </summary>
    ''' <param name="Chart">The chartcontroll to save as image</param>
    ''' <param name="Format">The image format to save</param>
    ''' <returns>The image</returns>
    ''' <remarks></remarks>
    Private Function GetChartImage(ByVal Chart As DevExpress.XtraCharts.ChartControl, ByVal Format As Imaging.ImageFormat) As Image

        Dim retImage As Image = Nothing
        Try

            ' The clone is sized to 320×240 pixels for the export. The point-label handler is
            ' attached to the clone too, so the exported image uses the same point labels as the
            ' chart on screen.
            Using myChartControlClone As DevExpress.XtraCharts.ChartControl = Chart.Clone()
                AddHandler myChartControlClone.CustomDrawSeriesPoint, New DevExpress.XtraCharts.CustomDrawSeriesPointEventHandler(AddressOf ChartControl2_CustomDrawSeriesPoint)

                myChartControlClone.Name = "Clone"


                myChartControlClone.Size = New System.Drawing.Size(320, 240)
                myChartControlClone.Refresh()
                ' The image is created from a second stream that is never disposed, because GDI+
                ' needs the source stream of Image.FromStream to stay open while the image lives.
                ' The first stream is disposed at the end of this block.
                Using ms As New IO.MemoryStream()
                    myChartControlClone.ExportToImage(ms, Format)
                    ms.Seek(0, System.IO.SeekOrigin.Begin)

                    'save the image
                    retImage = Image.FromStream(New IO.MemoryStream(ms.ToArray()))
                End Using
            End Using
        Catch ex As Exception
            ' No profile image
        End Try

        Return retImage

    End Function


    ''' <summary>
    ''' Fills the chart table from the bottom of the room upward. The rows are: supply air at height
    ''' 0, floor surface at 0.1 m, room air at the residential height, and extract air at the room
    ''' height. All values are in display units. Clear removes the rows but keeps the columns.
    ''' </summary>
    Private Sub FillTemperatureProfileChartDatatable()
        Dim aRow As DataRow
        Dim SettingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim units As New clsUnits(SettingsService.GetSettings(Of SettingsUnitsData).SystemOfUnitsShortCut)

        m_dtTemperatureProfile.Clear()

        'Temp - Zuluft
        aRow = m_dtTemperatureProfile.NewRow()
        aRow.Item("Temperature") = m_TemperatureProfileData.Tzl
        aRow.Item("RoomHeight") = m_TemperatureProfileData.RHTzl
        m_dtTemperatureProfile.Rows.Add(aRow)
        aRow = Nothing

        'Temp Bodenoberfläche
        aRow = m_dtTemperatureProfile.NewRow()
        aRow.Item("Temperature") = m_TemperatureProfileData.Tb
        aRow.Item("RoomHeight") = m_TemperatureProfileData.RHTb
        m_dtTemperatureProfile.Rows.Add(aRow)
        aRow = Nothing

        'Temp - Raum
        aRow = m_dtTemperatureProfile.NewRow()
        aRow.Item("Temperature") = m_TemperatureProfileData.Tr
        aRow.Item("RoomHeight") = m_TemperatureProfileData.RHTr
        m_dtTemperatureProfile.Rows.Add(aRow)

        'Abluft - Temp
        If m_TemperatureProfileData.RHTal > units.DisplayValue(4, clsUnits.eUnit.Length) Then
            'this is to save the chart points in case of higher celling heights than 4m
            aRow = Nothing
            aRow = m_dtTemperatureProfile.NewRow()
            aRow.Item("Temperature") = m_TemperatureProfileData.Tal
            aRow.Item("RoomHeight") = units.DisplayValue(4, clsUnits.eUnit.Length)
            m_dtTemperatureProfile.Rows.Add(aRow)
        End If
        aRow = Nothing

        aRow = m_dtTemperatureProfile.NewRow()
        aRow.Item("Temperature") = m_TemperatureProfileData.Tal
        aRow.Item("RoomHeight") = m_TemperatureProfileData.RHTal
        m_dtTemperatureProfile.Rows.Add(aRow)
        aRow = Nothing

    End Sub

    ''' <summary>
    ''' The column order fixes the indices used elsewhere: Temperature is index 0 and RoomHeight is
    ''' index 1. ObjectHotTracked reads the rows by these indices.
    ''' </summary>
    Private Sub BuildChartTemperatureProfileDatatableSchema()

        ' Columns For Drawing
        Dim colTemperature As New DataColumn("Temperature", GetType(Double))
        m_dtTemperatureProfile.Columns.Add(colTemperature)
        colTemperature.Dispose()

        Dim colRoomHeight As New DataColumn("RoomHeight", GetType(Double))
        m_dtTemperatureProfile.Columns.Add(colRoomHeight)
        colRoomHeight.Dispose()

    End Sub


    ''' <summary>
    ''' Labels each point by its position in the series. The four-point profile gets tZ, th1, th2
    ''' and tA. When the 4 m point is present there are five points, and that fourth point gets an
    ''' empty label. The loop finds the drawn point's index by comparing it with every point in the
    ''' series.
    ''' </summary>
    Private Sub ChartControl2_CustomDrawSeriesPoint(ByVal sender As Object, ByVal e As DevExpress.XtraCharts.CustomDrawSeriesPointEventArgs)
        Dim toolTipText() As String
        If e.Series.Points.Count > 4 Then
            toolTipText = New String() {"tZ", "th1", "th2", "", "tA"}
        Else
            toolTipText = New String() {"tZ", "th1", "th2", "tA"}
        End If

        Dim p As DevExpress.XtraCharts.SeriesPoint = e.SeriesPoint
        Dim i As Integer = 0
        For Each p1 As DevExpress.XtraCharts.SeriesPoint In e.Series.Points
            If p1.Equals(p) Then
                e.LabelText = toolTipText(i)
            End If
            i += 1
        Next
    End Sub

    ''' <summary>
    ''' Temperaturprofil neu zeichnen
    ''' </summary>
    Private Sub RedrawChart()
        Dim SettingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim units As New clsUnits(SettingsService.GetSettings(Of SettingsUnitsData).SystemOfUnitsShortCut)

        ' Axis titles and ranges are set only while the profile page is visible. Unit locations
        ' other than the two cases below keep their current axis ranges.
        If tpGraphics.PageVisible Then
            With CType(ChartControl2.Diagram, DevExpress.XtraCharts.XYDiagram)
                .AxisY.Title.Text = "h [" & units.Unit(clsUnits.eUnit.Length) & "]"
                .AxisX.Title.Text = "t [" & units.Unit(clsUnits.eUnit.Temperature) & "]"

                ' The temperature axis spans 16 to 34 °C, or the same span converted to Fahrenheit
                ' with C2F for US units.
                Select Case units.Location
                    Case "DE_lps", "DE_m3ph"
                        .AxisX.WholeRange.SetMinMaxValues(16, 34)
                        .AxisX.VisualRange.SetMinMaxValues(16, 34)
                        .AxisX.NumericScaleOptions.GridSpacing = 2
                        .AxisX.MinorCount = 3


                        .AxisY.WholeRange.MinValue = 0
                        ' Rooms lower than 4.1 get a fixed height axis from 0 to 5. Taller rooms
                        ' use CInt(height) + 1. For example, a height of 6.7 rounds to 7, giving a
                        ' maximum of 8. CInt rounds halves to even, so 6.5 gives 6 and a maximum
                        ' of 7.
                        If m_AirTechnicalResults.RoomHeight.Value < 4.1 Then
                            ' SI Version
                            .AxisY.WholeRange.MaxValue = 5
                            .AxisY.VisualRange.SetMinMaxValues(0, 5)
                            .AxisY.NumericScaleOptions.GridSpacing = 0.5
                            .AxisY.MinorCount = 1
                        Else
                            .AxisY.WholeRange.MaxValue = CInt(m_AirTechnicalResults.RoomHeight.Value) + 1
                            .AxisY.VisualRange.SetMinMaxValues(0, CInt(m_AirTechnicalResults.RoomHeight.Value) + 1)
                            .AxisY.NumericScaleOptions.GridSpacing = 1
                            .AxisY.MinorCount = 1
                        End If

                    Case "US"
                        .AxisX.WholeRange.SetMinMaxValues(units.C2F(16), units.C2F(34))
                        .AxisX.VisualRange.SetMinMaxValues(units.C2F(16), units.C2F(34))
                        .AxisX.NumericScaleOptions.GridSpacing = 2
                        .AxisX.MinorCount = 3


                        .AxisY.WholeRange.MinValue = 0
                        ' The height is converted to display units first. Below 13.3 the axis is
                        ' fixed at 0 to 17 with steps of 3. Otherwise the maximum is CInt(height)
                        ' + 3, so 15.6 gives 16 + 3 = 19.
                        If units.DisplayValue(m_AirTechnicalResults.RoomHeight.Value, clsUnits.eUnit.Length) < 13.3 Then

                            .AxisY.WholeRange.MaxValue = 17
                            .AxisY.VisualRange.SetMinMaxValues(0, 17)
                            .AxisY.NumericScaleOptions.GridSpacing = 3
                            .AxisY.MinorCount = 3
                        Else

                            .AxisY.WholeRange.MaxValue = CInt(units.DisplayValue(m_AirTechnicalResults.RoomHeight.Value, clsUnits.eUnit.Length)) + 3
                            .AxisY.VisualRange.SetMinMaxValues(0, CInt(units.DisplayValue(m_AirTechnicalResults.RoomHeight.Value, clsUnits.eUnit.Length)) + 3)
                            .AxisY.NumericScaleOptions.GridSpacing = 3
                            .AxisY.MinorCount = 3
                        End If

                End Select
            End With
        End If

    End Sub

    ''' <summary>
    ''' Each time the profile tab is selected, the profile is recomputed from the current business
    ''' object in the current unit system, so a change of unit settings shows up without assigning
    ''' the object again.
    ''' </summary>
    Private Sub tbcAirTechnicalData_SelectedPageChanging(ByVal sender As Object, ByVal e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles tbcAirTechnicalData.SelectedPageChanged
        If e.Page.Name = "tpGraphics" Then
            m_TemperatureProfileData = CalculateValues4UnitsSystem()
            FillTemperatureProfileChartDatatable()
            BindDatatables2Controls(m_dtTemperatureProfile)
            ChartControl2.RefreshData()
        End If
    End Sub

    ''' <summary>
    ''' Builds the profile in display units from the business object. The fixed heights are 0 for
    ''' supply air and 0.1 m for the floor. The residential height and room height come from the
    ''' object. The temperatures are tZL, tB, tR and tAL. m_AirTechnicalResults must be set before
    ''' this runs.
    ''' </summary>
    Private Function CalculateValues4UnitsSystem() As TemperatureProfileData


        Dim SettingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()


        Dim units As New clsUnits(SettingsService.GetSettings(Of SettingsUnitsData).SystemOfUnitsShortCut)


        Return New TemperatureProfileData With {
            .RHTzl = 0,
            .RHTb = units.DisplayValue(0.1, clsUnits.eUnit.Length),
            .RHTr = units.DisplayValue(m_AirTechnicalResults.ResidentialHeight.Value, clsUnits.eUnit.Length),
            .RHTal = units.DisplayValue(m_AirTechnicalResults.RoomHeight.Value, clsUnits.eUnit.Length),
            .Tzl = units.DisplayValue(m_AirTechnicalResults.tZL.Value, clsUnits.eUnit.Temperature),
            .Tb = units.DisplayValue(m_AirTechnicalResults.tB.Value, clsUnits.eUnit.Temperature),
            .Tr = units.DisplayValue(m_AirTechnicalResults.tR.Value, clsUnits.eUnit.Temperature),
            .Tal = units.DisplayValue(m_AirTechnicalResults.tAL.Value, clsUnits.eUnit.Temperature)
            }


    End Function

    Private Sub ChartControl2_CustomDrawAxisLabel(ByVal sender As Object, ByVal e As DevExpress.XtraCharts.CustomDrawAxisLabelEventArgs) Handles ChartControl2.CustomDrawAxisLabel

    End Sub

    Private Sub ChartControl2_ObjectHotTracked(ByVal sender As System.Object, ByVal e As DevExpress.XtraCharts.HotTrackEventArgs) Handles ChartControl2.ObjectHotTracked

        Dim SettingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()

        'https://www.devexpress.com/Support/Center/Question/Details/Q288175/how-to-access-series-points'-tooltips-through-codeQ
        'note that we need to refer to a different tooltip controller than for the form
        Dim myPoint As DevExpress.XtraCharts.SeriesPoint = TryCast(e.AdditionalObject, DevExpress.XtraCharts.SeriesPoint)
        Dim units As New clsUnits(SettingsService.GetSettings(Of SettingsUnitsData).SystemOfUnitsShortCut)
        ' The tooltip names the point by comparing its height with the known heights. Exact Double
        ' equality works here because the table values were produced by the same DisplayValue
        ' calls. The residential height is checked first, then 0.1 m, then 0. Every other height,
        ' including the 4 m point, is labelled as extract air at room height.
        If myPoint IsNot Nothing Then

            'Only one point is returned, since a single series is present, so correct implementation of ShowHint, it is not necessary to check the AdditionalObject for null
            Dim row As System.Data.DataRowView = CType(myPoint.Tag, DataRowView)
            Dim TitleTemperature As String
            Dim TitleHeight As String
            If CDbl(row.Item(1)) = units.DisplayValue(m_AirTechnicalResults.ResidentialHeight.Value, clsUnits.eUnit.Length) Then
                ' The size markup shrinks the index text so it reads like a subscript in the hint.
                TitleTemperature = "t<size=-2>h2</size> = "
                TitleHeight = "h<size=-2>2</size> = "
            ElseIf CDbl(row.Item(1)) = units.DisplayValue(0.1, clsUnits.eUnit.Length) Then
                TitleTemperature = "t<size=-2>h1</size> = "
                TitleHeight = "h<size=-2>1</size> = "
            ElseIf CDbl(row.Item(1)) = 0 Then
                TitleTemperature = "t<size=-2>Z</size> = "
                TitleHeight = "h<size=-2>Z</size> = "
            Else
                TitleTemperature = "t<size=-2>A</size> = "
                TitleHeight = "h<size=-2>R</size> = "
            End If
            ' The format rounds to one decimal place and keeps a trailing space before the unit.
            ' For example, 21.46 becomes "21.5 " followed by the temperature unit.
            TitleTemperature &= CDbl(row.Item(0)).ToString("#0.0 ") & units.Unit(clsUnits.eUnit.Temperature)
            TitleHeight &= CDbl(row.Item(1)).ToString("#0.0 ") & units.Unit(clsUnits.eUnit.Length)
            ToolTipController1.ShowHint(TitleTemperature & vbCrLf & TitleHeight)
        Else
            ToolTipController1.HideHint()
        End If
    End Sub
    Private Sub ChartControl2_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChartControl2.DoubleClick

    End Sub
    Private Sub ChartControl2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChartControl2.Click

    End Sub
End Class
