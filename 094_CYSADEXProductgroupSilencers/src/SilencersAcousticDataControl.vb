' Extends a base octave-band acoustic control with a second data set, De, shown next to the Lw
' values. Outside the designer, the constructor adds a De tab with its own stacked-bar chart and a
' De column to the shared chart table, and BindDatatables2Controls binds that chart to the same
' table. Assigning FrequencyDEValues refills both the chart table and the grid table, where each
' band value is clamped or replaced by text before display. Either chart can be exported as a PNG
' image through a resized clone.
Imports CommonServiceLocator
Imports DevExpress.Utils
Imports DevExpress.XtraCharts
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms.Controls
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports System.Drawing.Imaging

Public Class SilencersAcousticDataControl

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If Not EnvironmentHelper.InDevelopmentEnvironment Then
            ' Chart setup and the De schema column rely on runtime services and the base tables,
            ' so the designer skips them.
            InitCharts()
            BuildOctaveChartDatatableSchema()
        End If
    End Sub

    ''' <summary>
    ''' Baut die Graphen für den Oktav Diagrammen auf
    ''' </summary>
    Private Sub InitCharts()
        tpData.Text = ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate("Results")
        tpGraphics.Text = "Lw"

        tpGraphicsDE = New DevExpress.XtraTab.XtraTabPage() With {.Name = "tpGraphicsDE", .Text = "De"}
        Me.tbcAcousticData.TabPages.Add(Me.tpGraphicsDE)

        ' Arguments 1 to 8 carry the octave-band centre frequency labels 63 to 8K;
        ' FillOctaveChartDatatable writes the same 1-based numbers into the Frequency column, so
        ' the bars line up with these labels.
        Dim lstAxisCustomLabels(7) As CustomAxisLabel
        For i As Integer = 0 To 7
            lstAxisCustomLabels(i) = New CustomAxisLabel() With {.AxisValueSerializable = (i + 1).ToString()}
        Next

        lstAxisCustomLabels(0).Name = "63"
        lstAxisCustomLabels(1).Name = "125"
        lstAxisCustomLabels(2).Name = "250"
        lstAxisCustomLabels(3).Name = "500"
        lstAxisCustomLabels(4).Name = "1K"
        lstAxisCustomLabels(5).Name = "2K"
        lstAxisCustomLabels(6).Name = "4K"
        lstAxisCustomLabels(7).Name = "8K"

        Dim series2 = New Series()
        series2.BeginInit()
        With series2
            .Label.ResolveOverlappingMode = ResolveOverlappingMode.HideOverlapped
            .Name = "DE"
            .TopNOptions.Count = 8
            .View = New StackedBarSeriesView()
            .LegendText = "De"
            .ShowInLegend = False
            .LabelsVisibility = DefaultBoolean.False
        End With

        Dim chartDe As New XYDiagram
        chartDe.AxisX.CustomLabels.AddRange(lstAxisCustomLabels)

        series2.EndInit()

        Dim charttitle2 = New ChartTitle With {.Visible = False}


        ' The De chart is built in code, and BindDatatables2Controls finds its series by the name
        ' DE.
        ChartControl2 = New ChartControl
        With ChartControl2
            .BeginInit()
            .Diagram = chartDe
            .Parent = tpGraphicsDE
            .Dock = System.Windows.Forms.DockStyle.Fill
            .Location = New System.Drawing.Point(0, 0)
            .Name = "ChartControl2"
            .PaletteName = "Office"
            .SideBySideBarDistanceFixed = 2
            .SideBySideBarDistanceVariable = 0.1R
            .SideBySideEqualBarWidth = True
            .Size = New System.Drawing.Size(593, 260)
            .TabIndex = 1
            .Titles.AddRange(New DevExpress.XtraCharts.ChartTitle() {charttitle2})
            .Series.Add(series2)
            .EndInit()
        End With
    End Sub

#Region "Fill Datatables"

    Private _FrequencyDEValues As Double()
    Public Property FrequencyDEValues As Double()
        Get
            Return _FrequencyDEValues
        End Get
        Set(value As Double())
            ' Assigning Nothing is ignored and leaves the previous values and tables in place; any
            ' other array refills both tables.
            If value IsNot Nothing Then
                _FrequencyDEValues = value
                FillOctaveChartDatatable()
                FillOctaveGridDatatable()
                _FrequencyDEValues = value
            End If
        End Set
    End Property

    ''' <summary>
    '''     Die Datenspalte De wird hinzugefügt
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BuildOctaveChartDatatableSchema()

        ' The base chart table gains a De column, so both charts can bind to one table.
        Dim col2 As New DataColumn("De", GetType(Double))
        Me.m_dtOctaveChart.Columns.Add(col2)
        col2.Dispose()

    End Sub


    Protected Overrides Sub BindDatatables2Controls(myDTChart As DataTable, myDTGrid As DataTable)
        If Not EnvironmentHelper.InDevelopmentEnvironment Then
            MyBase.BindDatatables2Controls(myDTChart, myDTGrid)

            ' The first grid column holds the row captions, so its editor is removed.
            Me.OctaveBandDataView.Columns(0).ColumnEdit = Nothing

            'Chart 2 Data source
            Me.ChartControl2.DataSource = myDTChart.DefaultView

            ' Chart 2 reads the same table, with Frequency as the argument and De as the value.
            Dim series = Me.ChartControl2.Series("DE")

            series.ArgumentDataMember = "Frequency"
            series.ValueDataMembers.AddRange(New String() {"De"})

        End If
    End Sub

    Protected Overrides Sub FillOctaveChartDatatable()
        If Not EnvironmentHelper.InDevelopmentEnvironment Then
            MyBase.FillOctaveChartDatatable()
            Dim dr As DataRow
            For intFrequencyIndex As Integer = 0 To Me.FrequencyLWValues.Length - 1
                ' Lw bands below 15 or NaN become DBNull, so no bar is drawn; NaN needs its own
                ' test because it fails every comparison.
                If Me.FrequencyLWValues(intFrequencyIndex) < 15 OrElse Double.IsNaN(Me.FrequencyLWValues(intFrequencyIndex)) Then
                    Me.m_dtOctaveChart.Rows(intFrequencyIndex)("Lw") = System.DBNull.Value
                End If
            Next intFrequencyIndex
            ' Skalierung anhand der max Zahl
            SetMinMaxValuesForLwAxisY(15, Me.FrequencyLWValues.Max)


            ' De values go onto the rows the base fill produced, so row index equals band index;
            ' negative values are drawn as 0.
            If Me.FrequencyDEValues IsNot Nothing Then
                For intFrequency As Integer = 0 To Me.FrequencyDEValues.Length - 1
                    dr = m_dtOctaveChart.Rows(intFrequency)

                    dr.Item("Frequency") = intFrequency + 1

                    If Me.FrequencyDEValues(intFrequency) < 0 Then
                        dr.Item("De") = 0.0R
                    Else
                        dr.Item("De") = Me.FrequencyDEValues(intFrequency)
                    End If

                Next intFrequency
            End If
        End If
    End Sub

    Protected Overrides Sub FillOctaveGridDatatable()
        If Not EnvironmentHelper.InDevelopmentEnvironment Then
            ' Aktuelle SystemOfUnits holen
            Dim strSystemOfUnits As String = ServiceLocator.Current.GetInstance(Of ISettingsService)().GetUnsavedSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut
            ' Values are formatted for the system of units currently selected in the unsaved
            ' settings, so the grid follows unit changes that are not yet saved.
            Dim objWAVE As New Tools.Interchange.clsUnits(strSystemOfUnits)

            Dim dr As DataRow
            ' The grid is rebuilt on each fill: column 0 takes the row caption and columns 1
            ' onward take one band each.
            Me.m_dtOctaveGrid.Clear()
            'Lw Row
            dr = m_dtOctaveGrid.NewRow
            dr.Item(0) = "Lw [dB]"
            Dim intColumn As Integer = 1
            For intFrequency As Integer = 0 To Me.FrequencyLWValues.Length - 1
                ' NaN fails the below-15 test and reaches the n.n branch, so 12.3 shows as <15 and
                ' NaN as n.n.
                If Me.FrequencyLWValues(intFrequency) < 15 Then
                    dr.Item(intColumn) = "<15"
                ElseIf Double.IsNaN(Me.FrequencyLWValues(intFrequency)) Then
                    dr.Item(intColumn) = "n.n"
                Else
                    dr.Item(intColumn) = objWAVE.DisplayValue(Me.FrequencyLWValues(intFrequency), Tools.Interchange.clsUnits.eUnit.e__Wave)
                End If
                intColumn += 1
            Next


            Me.m_dtOctaveGrid.Rows.Add(dr)

            'De row
            If Me.FrequencyDEValues IsNot Nothing Then
                ' The De row is added only when De values exist; negative values show as the text
                ' 0, not as a formatted number.
                dr = m_dtOctaveGrid.NewRow
                dr.Item(0) = "De [dB]"
                intColumn = 1
                For intFrequency As Integer = 0 To Me.FrequencyDEValues.Length - 1
                    If Me.FrequencyDEValues(intFrequency) < 0 Then
                        dr.Item(intColumn) = "0"
                    ElseIf Double.IsNaN(Me.FrequencyDEValues(intFrequency)) Then
                        dr.Item(intColumn) = "n.n"
                    Else
                        dr.Item(intColumn) = objWAVE.DisplayValue(Me.FrequencyDEValues(intFrequency), Tools.Interchange.clsUnits.eUnit.e__Wave)
                    End If

                    intColumn += 1
                Next

                Me.m_dtOctaveGrid.Rows.Add(dr)
            End If
            dr = Nothing
        End If
    End Sub

#End Region

#Region "To string functions"

    Private Function GetChartImage(ByVal chart As ChartControl, ByVal format As ImageFormat) As Image
        Dim result As Image = Nothing
        Try
            ' Exporting a 320 by 240 clone leaves the on-screen chart's size untouched.
            Using cloneChart = DirectCast(chart.Clone(), ChartControl)
                cloneChart.Name = "Clone"
                cloneChart.Size = New Size(320, 240)
                cloneChart.Refresh()

                Using mstream = New System.IO.MemoryStream()
                    cloneChart.ExportToImage(mstream, format)
                    mstream.Seek(0, IO.SeekOrigin.Begin)
                    ' The bytes are copied into a second stream that stays open, because an image
                    ' loaded with Image.FromStream needs its stream for its whole lifetime, while
                    ' mstream is disposed by the Using block.
                    result = System.Drawing.Image.FromStream(New System.IO.MemoryStream(mstream.ToArray()))
                End Using
            End Using

        Catch ex As Exception

        End Try
        ' Any failure during cloning or export leaves result as Nothing.
        Return result
    End Function

    Public Function GetInsertionLossImage() As Image
        Return GetChartImage(ChartControl2, ImageFormat.Png)
    End Function

    Public Overloads Function GetLwImage() As Image
        Return GetChartImage(ChartControl1, ImageFormat.Png)
    End Function

#End Region

    ''' <summary>MinMaxValues fuer Lw-Skalierung setzen</summary>
    ''' <param name="min">Minimaler wert fuer Y-Skala</param><param name="max">Maximaler wert fuer Y-Skala</param>
    Private Sub SetMinMaxValuesForLwAxisY(ByVal min As Double, ByVal max As Double)
        If Not EnvironmentHelper.InDevelopmentEnvironment Then
            ' The upper bound is the larger of min + 10 and max plus 10 percent: with min 15 and
            ' max 80 it is 88, and with max 20 it is 25.
            DirectCast(ChartControl1.Diagram, XYDiagram).AxisY.WholeRange.SetMinMaxValues(min, System.Math.Max(min + 10, max + 0.1 * max))
        End If
    End Sub

    ''' <summary>Grid-Control height anpassen</summary>
    Private Sub AdjustGridControlSize()
        If Not EnvironmentHelper.InDevelopmentEnvironment Then
            ' Each row gets 19 pixels plus 20 in total, so the two rows Lw and De give 58.
            Me.OctaveBandData.Height = Me.OctaveBandDataView.RowCount * 19 + 20
        End If
    End Sub

    Private Sub OctaveBandDataView_RowCountChanged(ByVal sender As Object, ByVal e As EventArgs) Handles OctaveBandDataView.RowCountChanged
        If Not EnvironmentHelper.InDevelopmentEnvironment Then
            AdjustGridControlSize()
        End If
    End Sub
End Class
