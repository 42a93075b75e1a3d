' Shows the calculated results of a special-dimension filter. A details grid lists volume flow,
' initial pressure drop and efficiency at eight volume-flow rates from 50% to 120%, with
' pressure-drop and permeability diagrams alongside. UpdateData runs
' SpecialDimensionFilterCalculator on the bound SpecialDimensionFilterData and rebuilds grid and
' diagrams. It then raises DuctInstallationResultDataChanged so the page can take the chart images
' through GetPressureDropImage and GetDegreeImage. Without bound data at initialization the
' control is disabled.
Imports CYSADEX.Core
Imports Tools.Interchange
Imports CommonServiceLocator
Imports CYSADEX.Productgroup.FilterExt.Data
Imports Tools
Imports CYSADEX.Core.Settings


Public Class SpecialDimensionFilterResultControl


    ''' <summary>
    ''' Rebuilt from scratch on every SetResultTable call and handed to the grid as its data source.
    ''' </summary>
    Dim resultTable As DataTable

    Public Property SpecialDimensionFilterData() As SpecialDimensionFilterData

    Public Event DuctInstallationResultDataChanged As EventHandler

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub Initialize()
        InitializeControls()
        AddEventHandler()
        If SpecialDimensionFilterData IsNot Nothing Then
            UpdateData(True)
        End If
    End Sub

    Private Sub InitializeControls()
        If SpecialDimensionFilterData Is Nothing Then
            ' Left disabled while no data is bound; nothing is calculated in that case.
            Enabled = False
        Else
            UpdateData(True)
        End If
    End Sub

    Private Sub AddEventHandler()
    End Sub

    Private Sub RemoveEventHandler()
    End Sub

    Public Sub UpdateLanguage()
        Dim translateService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        detailsTabPage.Text = translateService.Translate("Details")
        pressureDropTabPage.Text = translateService.Translate("Diagram Differential pressure")
        degreeTabPage.Text = translateService.Translate("Diagram Degree of permeability")


    End Sub

    ''' <summary>
    ''' Update Control after SetUnitsSystem is executed
    ''' </summary>
    Public Sub UpdateSystemOfUnits()

    End Sub

    Public Sub UpdatePriceSettings()

    End Sub


    Public Sub UpdateMarketArea()
    End Sub

    Public Sub UpdateData(ByVal writeToControl As Boolean)
        ' False does nothing; only True recalculates and refreshes the display.
        If writeToControl = False Then
            Return
        Else
            RemoveEventHandler()

            Dim result = Calculate()

            SetResultTable(result)
            SetDiagrams(result)

            ' Raised after table and diagrams are updated, so images taken by a handler show the
            ' new results.
            RaiseEvent DuctInstallationResultDataChanged(Me, EventArgs.Empty)
            AddEventHandler()
        End If
    End Sub

    Public Function GetPressureDropImage() As Image
        ' Renders the current chart as PNG, so it reflects the last SetDiagrams call.
        Return pressuredropDiagramm.GetChartImage(Imaging.ImageFormat.Png)
    End Function

    Public Function GetDegreeImage() As Image
        Return degreeDiagramm.GetChartImage(Imaging.ImageFormat.Png)
    End Function

    Private Function Calculate() As Data.SpecialDimensionFilterResultData

        Dim calculator As New SpecialDimensionFilterCalculator
        Dim result = calculator.Calculate(SpecialDimensionFilterData)

        Return result


    End Function

    Private Sub SetResultTable(ByVal result As SpecialDimensionFilterResultData)

        Dim translateService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim epfsettingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()

        ' Conversion factors and unit labels follow the unit system chosen in the settings.
        Dim units As New clsUnits(epfsettingsService.GetSettings(Of Core.Settings.Data.SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)
        Dim areaunit As clsUnits = units


        Dim column As DataColumn
        resultTable = New DataTable("T")

        If resultTable.Columns.Count = 0 Then
            column = New DataColumn()
            column.DataType = Type.GetType("System.String")
            column.ColumnName = "Titel"
            resultTable.Columns.Add(column)
            ' One string column per rate, P050 to P120, in the order that matches indices 0 to 7
            ' of each result array.
            For Each titel In {"P050", "P060", "P070", "P080", "P090", "P100", "P110", "P120"}
                column = New DataColumn()
                column.DataType = Type.GetType("System.String")
                column.ColumnName = titel
                resultTable.Columns.Add(column)
            Next
        End If

        Dim row = resultTable.NewRow
        Dim counter As Integer = 0

        row.Item("Titel") = translateService.Translate("Volume flow") & " [%1]".Replace("%1", areaunit.Unit(clsUnits.eUnit.AirFlow))
        For Each titel In {"P050", "P060", "P070", "P080", "P090", "P100", "P110", "P120"}
            ' Converted to the display unit and rounded to a whole number by CInt, e.g. 208.6 with
            ' factor 1 shows as 209.
            row.Item(titel) = CInt(result.Volumeflow(counter) * units.Factor(clsUnits.eUnit.AirFlow))
            counter += 1
        Next
        resultTable.Rows.Add(row)

        counter = 0
        row = resultTable.NewRow
        row.Item("Titel") = translateService.Translate("Initial pressure drop") & " [%1]".Replace("%1", areaunit.Unit(clsUnits.eUnit.Pressure))
        For Each titel In {"P050", "P060", "P070", "P080", "P090", "P100", "P110", "P120"}
            row.Item(titel) = units.DisplayValue(result.InitialPressureDrop(counter), clsUnits.eUnit.Pressure, clsUnits.eLimit.NotDefined)
            counter += 1
        Next
        resultTable.Rows.Add(row)

        counter = 0
        row = resultTable.NewRow

        row.Item("Titel") = translateService.Translate("Arrestance1") & " [%1]".Replace("%1", areaunit.Unit(clsUnits.eUnit.Dimensionless))
        For Each titel In {"P050", "P060", "P070", "P080", "P090", "P100", "P110", "P120"}
            ' Fixed four decimals, so 0.85 shows as 0.8500.
            row.Item(titel) = result.Efficency(counter).ToString("0.0000")
            counter += 1
        Next

        resultTable.Rows.Add(row)

        detailsResultGrid.GridControl1.DataSource = resultTable
        ' Nine captions, one per table column: the title column followed by the eight rates, so
        ' column P050 is captioned 50%.
        Dim titles = {translateService.Translate("Rate of volumeflow in %"), "50%", "60%", "70%", "80%", "90%", "100%", "110%", "120%"}
        For counter = 0 To (detailsResultGrid.GridView1.Columns.Count - 1)
            detailsResultGrid.GridView1.Columns(counter).Caption = titles(counter)
            If counter = 0 Then
                detailsResultGrid.GridView1.Columns(counter).Width = 250
            End If
        Next

    End Sub

    Private Sub SetDiagrams(ByVal result As SpecialDimensionFilterResultData)

        Dim inputData = SpecialDimensionFilterData

        ' The pressure-drop chart takes the 50% point, InitialPressureDrop(0), rounded to an
        ' integer by CInt. It also gets the coefficients KoeffA to KoeffC and the area from
        ' GetDurchstroemflaeche.
        pressuredropDiagramm.SetDataDiagramm(inputData.AirVolumeflow.MaxValue, inputData.AirVolumeflow.Value, CInt(result.InitialPressureDrop(0)), result.KoeffA, result.KoeffB, result.KoeffC, SpecialDimensionFilterCalculator.GetDurchstroemflaeche(SpecialDimensionFilterData))
        ' The permeability chart needs only the maximum and current air volume flow and the area
        ' from GetEffektiveFilterflaeche.
        degreeDiagramm.SetDataDiagramm(inputData.AirVolumeflow.MaxValue, inputData.AirVolumeflow.Value, SpecialDimensionFilterCalculator.GetEffektiveFilterflaeche(SpecialDimensionFilterData))

        inputData = Nothing
    End Sub

End Class
