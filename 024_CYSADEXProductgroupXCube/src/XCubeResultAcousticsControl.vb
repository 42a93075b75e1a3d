' Shows octave-band acoustic results as a grid and two charts, and renders the charts as images.
' Each of the five array properties stores its array, then refills the chart table, refills the
' grid table and rebinds both. Setting any one property therefore redraws everything from whatever
' arrays are set at that moment. The chart table holds AUL values in Lw and ZUL values in ZUL,
' keyed by band numbers 1 to 9; these line up with the custom X-axis labels built at construction.
' The grid gets one text row per non-null array. In the development environment most methods
' return early, so the designer sees an empty control.
Imports DevExpress.Utils
Imports DevExpress.XtraCharts
Imports DevExpress.XtraGrid
Imports DevExpress.XtraEditors.Repository
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Extensions
Imports Tools
Imports Tools.Interchange
Imports DevExpress.XtraGrid.Views.Base
Imports CYSADEX.Productgroup.XCube.Data

''' <summary>
''' Messwertaufbereitungscontrol für Messwerte des cut-off 4 und 8
''' </summary>
''' <remarks></remarks>
Public Class XCubeResultAcousticsControl
    Inherits CYSADEX.Core.Forms.Controls.AcousticDataControl

#Region "Initialization"

    ''' <summary>
    ''' public constructor
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' InitializeComponentEnhancement must run after InitializeComponent because it reads the
        ' designer's controls (tpData, OctaveBandData, ChartControl1) and creates ChartControl2,
        ' which BindDatatables2Controls needs later.
        MyBase.New
        'calls InitializeComponent since this is a UserControl
        InitializeComponent()

        'call custom method to enhance designer-code
        InitializeComponentEnhancement()

        'build chart datatable schema
        BuildOctaveChartDatatableSchema()
    End Sub

#End Region 'Initialization

#Region "Methods"

    ''' <summary>
    ''' Initialize the control
    ''' </summary>
    ''' <remarks></remarks>
    Public Overloads Sub Initialize()
        ' Hides the tab header and both graphic pages so only the data grid is visible; the charts
        ' still exist and still feed GetInsertionLossImage and GetLwImage.
        tpData.TabControl.ShowTabHeader = DefaultBoolean.False
        OctaveBandDataView.OptionsView.ColumnAutoWidth = False

        tpGraphics.PageVisible = False
        tpGraphicsDE.PageVisible = False
    End Sub
    ''' <summary>
    ''' builds the chart's datatable schema. must align with datatable from DragRetarderResults(row=OCTAVE_CUTOFF)
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BuildOctaveChartDatatableSchema()

        'column: laerm
        Dim col As DataColumn = New DataColumn("ZUL", GetType(Double))
        ' ZUL is the value column that FillOctaveChartDatatable writes and that
        ' BindDatatables2Controls binds to the ZUL series of ChartControl2; Frequency and Lw are
        ' not added here, yet FillOctaveChartDatatable writes them too.
        m_dtOctaveChart.Columns.Add(col)
        col.Dispose()

    End Sub

    ''' <summary>
    ''' Binds passed datatables to controls' properties
    ''' </summary>
    ''' <param name="myDTChart"></param>
    ''' <param name="myDTGrid"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub BindDatatables2Controls(ByVal myDTChart As DataTable, ByVal myDTGrid As DataTable)
        ' Skipped in the development environment, where ChartControl2 is never created.
        If EnvironmentHelper.InDevelopmentEnvironment Then
            Return
        End If

        MyBase.BindDatatables2Controls(myDTChart, myDTGrid)

        'Remove ColumnEdit Property and UnitEditor in OctaveBandDataView for chart binding
        OctaveBandDataView.Columns(0).ColumnEdit = Nothing

        'Bind Chart Datasources
        ChartControl2.DataSource = myDTChart.DefaultView

        'baue Serien-BindingsauAL
        With ChartControl2.Series("ZUL")
            ' Frequency holds band numbers 1 to 9, so each point sits on one of the custom X
            ' labels. The series is found by the name ZUL given in InitializeComponentEnhancement,
            ' so renaming either side breaks the lookup.
            .ArgumentDataMember = "Frequency"
            .ValueDataMembers.AddRange(New String() {"ZUL"})
        End With

    End Sub

    ''' <summary>
    ''' Fill Chart-datatable
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub FillOctaveChartDatatable()

        If EnvironmentHelper.InDevelopmentEnvironment Then
            Return
        End If

        Dim dr As DataRow

        ' Clearing first means the table is rebuilt from the current arrays on every call.
        m_dtOctaveChart.Clear()

        'first fill all frequencies, as dt is sorted by calculation output
        If FrequencyAULValues Is Nothing = False Then
            ' One row per AUL value, with band number i + 1. Negative values are stored as 0,
            ' while NaN fails the < 0 test and is stored unchanged.
            For i As Integer = 0 To FrequencyAULValues.GetUpperBound(0)
                dr = m_dtOctaveChart.NewRow()
                dr("Frequency") = i + 1
                If FrequencyAULValues(i) < 0 Then
                    dr("Lw") = 0
                Else
                    dr("Lw") = FrequencyAULValues(i)
                End If
                Me.m_dtOctaveChart.Rows.Add(dr)
                dr = Nothing
            Next

            ' Example: an AUL maximum of 80 gives ChartControl1 a Y range of 15 to 88; a maximum
            ' of 12 gives 15 to 25, because the upper bound is never below min + 10. Max throws on
            ' an empty array.
            SetMinMaxValuesForLwAxisY(15, FrequencyAULValues.Max)
        End If

        'fill all data values and awaiting correct sorting
        If FrequencyZULValues Is Nothing = False Then

            'make sure NaN values are not shown in chart
            For i As Integer = 0 To FrequencyZULValues.Length - 1
                ' Only rows that already exist from the AUL pass are touched here; positions past
                ' the row count are left to the loop below.
                If Double.IsNaN(FrequencyZULValues(i)) AndAlso i < m_dtOctaveChart.Rows.Count Then
                    m_dtOctaveChart.Rows(i).Item("ZUL") = DBNull.Value
                End If
            Next

            'use the extent of the Cutoff 1 values for the range of the ASE values
            With CType(ChartControl2.Diagram, XYDiagram).AxisY.WholeRange
                ' Same formula as SetMinMaxValuesForLwAxisY, but on ChartControl2: a ZUL maximum
                ' of 40 gives 15 to 44, and a maximum of 5 gives 15 to 25. Max throws on an empty
                ' array, so ZUL must hold at least one value.
                .SetMinMaxValues(15, Math.Max(15 + 10, FrequencyZULValues.Max + 0.1 * FrequencyZULValues.Max))
            End With

            If FrequencyZULValues Is Nothing = False Then

                For i As Integer = 0 To FrequencyZULValues.Length - 1
                    ' Rows missing because FrequencyAULValues is unset or shorter are added here.
                    If i < m_dtOctaveChart.Rows.Count Then
                        ' Reusing row i keeps the Lw value already written for that band, so the
                        ' table ends with as many rows as the longer of the two arrays; appended
                        ' rows carry no Lw value.
                        dr = m_dtOctaveChart.Rows(i)
                    Else
                        dr = m_dtOctaveChart.NewRow()
                        m_dtOctaveChart.Rows.Add(dr)
                    End If

                    'set frequency
                    dr("Frequency") = i + 1

                    ' NaN becomes DBNull so the chart leaves that band empty, and a value such as
                    ' -3.2 is stored as 0, matching the Lw handling.
                    If Double.IsNaN(FrequencyZULValues(i)) Then
                        dr("ZUL") = DBNull.Value
                    ElseIf FrequencyZULValues(i) < 0 Then
                        dr("ZUL") = 0
                    Else
                        dr.Item("ZUL") = FrequencyZULValues(i)
                    End If
                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' Fill Grid-datatable
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub FillOctaveGridDatatable()

        If EnvironmentHelper.InDevelopmentEnvironment Then
            Return
        End If

        Dim CurrentRow As DataRow
        ' Starts at 1 because column 0 of each grid row holds the row label; each later block
        ' resets it.
        Dim CurrentColumn As Integer = 1

        ' Units come from the current unsaved settings, so the grid reflects a unit system the
        ' user has changed but not yet saved.
        Dim ShowData As clsUnits = GetMetricShortCut()

        'init grid datatable
        m_dtOctaveGrid.Clear()

        ' Each non-null array adds one row, in the fixed order ODA, SUP, ETA, EHA, CAS; a Nothing
        ' array simply leaves its row out.
        If FrequencyAULValues Is Nothing = False Then

            CurrentRow = m_dtOctaveGrid.NewRow()
            CurrentRow(0) = "ODA [dB]"

            ' Value i lands in column S(i+1), so an array may hold at most nine values: eight
            ' octave bands plus the LwA column S9. NaN is shown as the text n.n instead of a
            ' converted number.
            For i As Integer = 0 To FrequencyAULValues.Length - 1
                If Double.IsNaN(FrequencyAULValues(i)) Then
                    CurrentRow(CurrentColumn) = "n.n"
                Else
                    CurrentRow(CurrentColumn) = ShowData.DisplayValue(FrequencyAULValues(i), clsUnits.eUnit.eDb)
                End If
                CurrentColumn += 1
            Next

            m_dtOctaveGrid.Rows.Add(CurrentRow)

        End If

        ' The SUP row comes from the ZUL array, ETA from ABL, EHA from FOL and CAS from RAD, so
        ' the row labels differ from the property names.
        If FrequencyZULValues Is Nothing = False Then

            CurrentRow = m_dtOctaveGrid.NewRow()
            CurrentRow(0) = "SUP [dB]"

            CurrentColumn = 1

            For i As Integer = 0 To FrequencyZULValues.Length - 1
                If Double.IsNaN(FrequencyZULValues(i)) Then
                    CurrentRow(CurrentColumn) = "n.n"
                Else
                    CurrentRow(CurrentColumn) = ShowData.DisplayValue(FrequencyZULValues(i), clsUnits.eUnit.eDb)
                End If
                CurrentColumn += 1
            Next
            m_dtOctaveGrid.Rows.Add(CurrentRow)
        End If

        If FrequencyABLValues Is Nothing = False Then

            CurrentRow = m_dtOctaveGrid.NewRow()
            CurrentRow(0) = "ETA [dB]"

            CurrentColumn = 1

            For i As Integer = 0 To FrequencyABLValues.Length - 1
                If Double.IsNaN(FrequencyABLValues(i)) Then
                    CurrentRow(CurrentColumn) = "n.n"
                Else
                    CurrentRow(CurrentColumn) = ShowData.DisplayValue(FrequencyABLValues(i), clsUnits.eUnit.eDb)
                End If
                CurrentColumn += 1
            Next

            m_dtOctaveGrid.Rows.Add(CurrentRow)
        End If

        If FrequencyFOLValues Is Nothing = False Then

            CurrentRow = m_dtOctaveGrid.NewRow()
            CurrentRow(0) = "EHA [dB]"

            CurrentColumn = 1

            For i As Integer = 0 To FrequencyFOLValues.Length - 1
                If Double.IsNaN(FrequencyFOLValues(i)) Then
                    CurrentRow(CurrentColumn) = "n.n"
                Else
                    CurrentRow(CurrentColumn) = ShowData.DisplayValue(FrequencyFOLValues(i), clsUnits.eUnit.eDb)
                End If
                CurrentColumn += 1
            Next

            m_dtOctaveGrid.Rows.Add(CurrentRow)
        End If

        If FrequencyRADValues Is Nothing = False Then

            CurrentRow = m_dtOctaveGrid.NewRow()
            CurrentRow(0) = "CAS [dB]"

            CurrentColumn = 1

            For i As Integer = 0 To FrequencyRADValues.Length - 1
                If Double.IsNaN(FrequencyRADValues(i)) Then
                    CurrentRow(CurrentColumn) = "n.n"
                Else
                    CurrentRow(CurrentColumn) = ShowData.DisplayValue(FrequencyRADValues(i), clsUnits.eUnit.eDb)
                End If
                CurrentColumn += 1
            Next
            m_dtOctaveGrid.Rows.Add(CurrentRow)

        End If

        CurrentRow = Nothing
        ShowData = Nothing

    End Sub


#Region "print images"

    ''' <summary>
    ''' may act as a function, too, just return the created chart-image
    ''' </summary>
    ''' <param name="Chart">fully built chartocntrol with all contents</param>
    ''' <param name="Format"></param>
    ''' <remarks></remarks>
    Private Function GetChartImage(ByVal Chart As DevExpress.XtraCharts.ChartControl, ByVal Format As System.Drawing.Imaging.ImageFormat) As System.Drawing.Image
        ' Returns Nothing in the development environment and also when cloning or exporting fails,
        ' so callers must handle a Nothing image.
        If EnvironmentHelper.InDevelopmentEnvironment Then
            Return Nothing
        End If

        Dim MyImage As Image = Nothing

        Try
            ' create clone of chart
            Using MyLocalClone As ChartControl = DirectCast(Chart.Clone(), ChartControl)
                MyLocalClone.Name = "Clone"
                MyLocalClone.Size = New Size(320, 240)
                MyLocalClone.Refresh()
                ' create memory stream
                ' the stream stays open for the lifetime of the returned image
                Dim ImageStream As New System.IO.MemoryStream

                    ' save to stream
                    MyLocalClone.ExportToImage(ImageStream, Format)

                    ' return to begin of stream
                    ImageStream.Seek(0, System.IO.SeekOrigin.Begin)

                    'instantiate return value
                    MyImage = System.Drawing.Image.FromStream(ImageStream)
            End Using

        Catch ex As Exception

            'return nothing upon exception

        End Try

        Return MyImage

    End Function

    ''' <summary>
    ''' GetInsertionLossImage
    ''' </summary>
    ''' <returns>Der fertig zusammengebaute Chart</returns>
    ''' <remarks></remarks>
    Public Function GetInsertionLossImage() As System.Drawing.Image
        ' Renders ChartControl2, the ZUL chart.
        Return GetChartImage(ChartControl2, CompatibilityConstants.ChartImageFormat)
    End Function

    ''' <summary>
    ''' GetLwImage
    ''' </summary>
    ''' <returns>Der fertig zusammengebaute Chart</returns>
    ''' <remarks></remarks>
    Public Function GetLwImage() As System.Drawing.Image
        ' Renders ChartControl1, whose Y range is set from the AUL values.
        Return GetChartImage(ChartControl1, CompatibilityConstants.ChartImageFormat)
    End Function

    ''' <summary>
    ''' The upper bound is 10 percent above max but never below min + 10; FillOctaveChartDatatable
    ''' calls this with min 15.
    ''' </summary>
    Private Sub SetMinMaxValuesForLwAxisY(ByVal min As Double, ByVal max As Double)

        If EnvironmentHelper.InDevelopmentEnvironment Then
            Return
        End If

        ' This sets the range on ChartControl1, the AUL chart, from the AUL values.
        With CType(ChartControl1.Diagram, XYDiagram).AxisY.WholeRange
            .SetMinMaxValues(min, Math.Max(min + 10, max + 0.1 * max))
        End With
    End Sub
#End Region

    'DataView für OctaveBandData
    Protected Overrides Sub HandleOctaveBandDataView_RowCountChanged()

        If EnvironmentHelper.InDevelopmentEnvironment Then
            Return
        End If

        ' Each grid row adds 19 pixels on top of a base of 20; for example, five rows give a
        ' height of 115.
        OctaveBandData.Height = OctaveBandDataView.RowCount * 19 + 20
    End Sub

    ''' <summary>
    ''' builds the grid's datatable schema. must align with datatable from DragRetarderResults(row=OCTAVE_CUTOFF)
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub BuildOctaveGridDatatableSchema()

        ''define the table datatable schema
        Dim col As DataColumn
        ' Ten columns, S0 to S9: S0 holds the row label, S1 to S8 the octave bands from 63 Hz to 8
        ' kHz, and S9 the LwA value; FillOctaveGridDatatable writes array value i into column i +
        ' 1.
        Dim NameArray() As String = {" f [Hz]", "63", "125", "250", "500", "1k", "2k", "4k", "8k", "LwA [db(A)]"}

        For i As Integer = 0 To NameArray.GetUpperBound(0)
            col = New DataColumn("S" & i.ToString(), GetType(String))
            col.Caption = NameArray(i)
            m_dtOctaveGrid.Columns.Add(col)
            col.Dispose()
        Next

    End Sub

    ''' <summary>
    ''' Returns a new clsUnits-Instance initialized with the current settings
    ''' </summary>
    ''' <returns>The instance or nothing if the system is in development mode.</returns>
    Private Shared Function GetMetricShortCut() As clsUnits
        ' No settings service is queried in the development environment; the fill methods have
        ' already returned by then.
        If EnvironmentHelper.InDevelopmentEnvironment Then
            Return Nothing
        End If

        ' The unit system's shortcut from these settings decides which units DisplayValue converts
        ' the dB values into.
        Dim unitSettings As SettingsUnitsData = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISettingsService).GetUnsavedSettings(Of SettingsUnitsData)(Nothing)
        Dim shortCut As String = unitSettings.SystemOfUnitsShortCut

        Return New clsUnits(shortCut)
    End Function

    ''' <summary>
    ''' some users prefer a neutral designer-code, without to much style-settings.
    ''' Enhance designer-tuned settings with custom code
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitializeComponentEnhancement()
        If EnvironmentHelper.InDevelopmentEnvironment Then
            Return
        End If

        Dim ts As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Me.tpData.Text = ts.Translate("Ergebnisse")

        'fill height of octaveband-gridcontrol
        With Me.OctaveBandData
            .Height = CInt(.Height) + 20
        End With

        '-----------------------------------------------------------------------------
        '- init charts 
        '-----------------------------------------------------------------------------

        'create axis labels for x  
        Dim myLabel(8) As CustomAxisLabel

        For i As Integer = 0 To 8
            myLabel(i) = New CustomAxisLabel
            myLabel(i).AxisValueSerializable = (i + 1).ToString
        Next

        myLabel(0).Name = "63"
        myLabel(1).Name = "125"
        myLabel(2).Name = "250"
        myLabel(3).Name = "500"
        myLabel(4).Name = "1K"
        myLabel(5).Name = "2K"
        myLabel(6).Name = "4K"
        myLabel(7).Name = "8K"
        myLabel(8).Name = "LwA"

        'create new diagrams for the charts

        '''''''''''''''''''''''''''
        ' Wellenkanal 

        Dim myDiagramWellenkanal As New XYDiagram
        With myDiagramWellenkanal
            'x-axis
            .AxisX.CustomLabels.AddRange(myLabel)
            .AxisX.NumericScaleOptions.AutoGrid = False
            .AxisX.Label.EnableAntialiasing = DefaultBoolean.True
            .AxisX.Label.Font = New System.Drawing.Font("Tahoma", 7)
            .AxisX.Label.NumericOptions.Format = DevExpress.XtraCharts.NumericFormat.Number
            .AxisX.Label.NumericOptions.Precision = 0

            'this allows to change x-axis to 9, otherwise GUI does not allow to go lower than 30
            .AxisX.WholeRange.Auto = False
            .AxisX.WholeRange.MaxValueSerializable = "9"
            .AxisX.WholeRange.MinValueSerializable = "0"

            .AxisX.VisualRange.AutoSideMargins = True
            .AxisX.WholeRange.AutoSideMargins = True

            .AxisX.Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 7)
            .AxisX.Title.Text = "f [Hz]"
            .AxisX.Title.Visible = True
            .AxisX.VisibleInPanesSerializable = "-1"

            'y-axis
            .AxisY.Label.EnableAntialiasing = DefaultBoolean.True
            .AxisY.Label.Font = New System.Drawing.Font("Tahoma", 7)
            .AxisY.VisualRange.AutoSideMargins = True
            .AxisY.WholeRange.AutoSideMargins = True
            .AxisY.Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
            .AxisY.Title.Text = "ZUL [dB]"
            .AxisY.Title.Visible = True
            .AxisY.VisibleInPanesSerializable = "-1"


            'Zoom scale and thumb size
            .DefaultPane.ScrollBarOptions.BarThickness = 3

            'diagram-level zooming option
            .EnableAxisXScrolling = True
            .EnableAxisYScrolling = True
            .EnableAxisXZooming = True
            .EnableAxisYZooming = True

        End With

        'calculate y range
        With CType(ChartControl1.Diagram, XYDiagram).AxisY
            .WholeRange.Auto = False
            .WholeRange.AlwaysShowZeroLevel = False
            .Title.Text = "AUL [dB]"
        End With

        '''''''''''------------------------------------------ Wellenkanal Series overrides
        Dim myPie1 As New Series
        CType(myPie1, System.ComponentModel.ISupportInitialize).BeginInit()

        With myPie1
            .Label.ResolveOverlappingMode = ResolveOverlappingMode.HideOverlapped
            .Name = "ZUL"
            .TopNOptions.Count = 8
            .View = New StackedBarSeriesView
            .LegendText = "SUP"
            .ShowInLegend = False
            .LabelsVisibility = DevExpress.Utils.DefaultBoolean.False
        End With
        CType(myPie1, System.ComponentModel.ISupportInitialize).EndInit()

        '''''''''''------------------------------------------ Wellenkanal Title overrides
        Dim chartTitle2 As New DevExpress.XtraCharts.ChartTitle()
        chartTitle2.Visible = False

        ' 
        ' ChartControl2
        ' 
        Me.ChartControl2 = New DevExpress.XtraCharts.ChartControl()
        With Me.ChartControl2
            .BeginInit()
            'default view and palette
            .Diagram = myDiagramWellenkanal

            .Parent = Me.tpGraphicsDE
            .Dock = System.Windows.Forms.DockStyle.Fill
            .Location = New System.Drawing.Point(0, 0)
            .Name = "ChartControl2"
            .PaletteName = "Office"
            .SideBySideBarDistanceFixed = 2
            .SideBySideBarDistanceVariable = 0.1
            .SideBySideEqualBarWidth = True
            .Size = New System.Drawing.Size(593, 260)
            .TabIndex = 1
            .Titles.AddRange(New DevExpress.XtraCharts.ChartTitle() {chartTitle2})
            .Series.Add(myPie1)
            .EndInit()
        End With

    End Sub

#End Region 'Methods

    Public Property XCubeData As XCubeData

    <System.ComponentModel.DesignerSerializationVisibility( _
      System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property FrequencyAULValues() As Double()
        Get
            Return m_FrequencyAULValues
        End Get
        Set(ByVal value As Double())
            ' A Nothing value is ignored, so an array can be replaced but never reset to Nothing
            ' through the property.
            If value Is Nothing Then
                Return
            End If

            m_FrequencyAULValues = value

            ' The array must be stored before the refill, because the fill methods read every
            ' array through the properties and rebuild both tables from all five.
            FillOctaveChartDatatable()
            FillOctaveGridDatatable()
            BindDatatables2Controls(m_dtOctaveChart, m_dtOctaveGrid)

            m_FrequencyAULValues = value
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility( _
  System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property FrequencyZULValues() As Double()
        Get
            Return m_FrequencyZULValues
        End Get
        Set(ByVal value As Double())
            If value Is Nothing Then
                Return
            End If

            m_FrequencyZULValues = value

            ' ZUL feeds both the ZUL chart column and the SUP grid row.
            FillOctaveChartDatatable()
            FillOctaveGridDatatable()
            BindDatatables2Controls(m_dtOctaveChart, m_dtOctaveGrid)

            m_FrequencyZULValues = value
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility( _
System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property FrequencyABLValues() As Double()
        Get
            Return m_FrequencyABLValues
        End Get
        Set(ByVal value As Double())
            If value Is Nothing Then
                Return
            End If

            m_FrequencyABLValues = value

            ' ABL appears only in the grid, yet the chart table is still rebuilt and rebound.
            FillOctaveChartDatatable()
            FillOctaveGridDatatable()
            BindDatatables2Controls(m_dtOctaveChart, m_dtOctaveGrid)

            m_FrequencyABLValues = value
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility( _
System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property FrequencyFOLValues() As Double()
        Get
            Return m_FrequencyFOLValues
        End Get
        Set(ByVal value As Double())
            If value Is Nothing Then
                Return
            End If

            m_FrequencyFOLValues = value

            ' FOL, shown as the EHA grid row, likewise triggers the full refresh.
            FillOctaveChartDatatable()
            FillOctaveGridDatatable()
            BindDatatables2Controls(m_dtOctaveChart, m_dtOctaveGrid)

            m_FrequencyFOLValues = value
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility( _
    System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property FrequencyRADValues() As Double()
        Get
            Return m_FrequencyRADValues
        End Get
        Set(ByVal value As Double())
            If value Is Nothing Then
                Return
            End If

            m_FrequencyRADValues = value

            ' RAD appears only in the grid, as the CAS row, but the whole refresh runs anyway.
            FillOctaveChartDatatable()
            FillOctaveGridDatatable()
            BindDatatables2Controls(m_dtOctaveChart, m_dtOctaveGrid)

            m_FrequencyRADValues = value
        End Set
    End Property


#Region "Variable declaration"

    ''' <summary>
    ''' Created in code by InitializeComponentEnhancement rather than by the designer, so it stays
    ''' Nothing in the development environment.
    ''' </summary>
    Private ChartControl2 As DevExpress.XtraCharts.ChartControl

    ''' <summary>
    ''' Backing arrays for the five properties; each stays Nothing until its setter receives a
    ''' non-null array, and the fill methods skip any array that is Nothing.
    ''' </summary>
    Private m_FrequencyAULValues() As Double
    Private m_FrequencyZULValues() As Double
    Private m_FrequencyABLValues() As Double
    Private m_FrequencyFOLValues() As Double
    Private m_FrequencyRADValues() As Double

#End Region 'Variable declaration

End Class
