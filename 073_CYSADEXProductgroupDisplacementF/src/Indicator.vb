' Shows five rating bars, each a DevExpress chart bound to one column group of a shared single-row
' DataTable, and picks each bar's colour and hover hint from its rating. The constructor builds
' the table and binds Series 1 and Series 2 of every chart before any business object exists.
' Assigning BusinessObject then writes the ratings into the row and refreshes the charts. Each
' redraw recolours the value bar and rebuilds the translated hint lists, and the hover handler
' reads those lists, so hints rely on the charts having been drawn at least once. Charts are told
' apart only by the digit at the end of their control name.
Imports DevExpress.XtraCharts
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports Tools.Interchange
Imports CYSADEX.Productgroup.DisplacementFlowDiffuser.Data
Imports DevExpress.XtraEditors
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports DevExpress.Utils

Public Class Indicator
    Inherits XtraUserControl

    ''' <summary>
    ''' Holds exactly one row; for each chart i (0 to 4) it has the argument columns Ai and Bi and
    ''' the value columns WAi and WBi.
    ''' </summary>
    Private m_dtStateProfile As DataTable
    Private m_BusinessObject As DisplacementFlowDiffuserBO
    ''' <summary>
    ''' Parallel to m_Values: position k gives the colour for the value at position k, so both
    ''' arrays must keep the same length and order.
    ''' </summary>
    Private m_Colors As Color() = {Color.Red, Color.Orange, Color.Yellow, Color.YellowGreen, Color.Green, Color.Gainsboro}
    ''' <summary>
    ''' Maps a rating index from the business object to a bar height; index 5 maps to 0.0, which is
    ''' drawn in Gainsboro and hinted as "not rated".
    ''' </summary>
    Private m_Values As Double() = {0.2, 0.4, 0.6, 0.8, 1.0, 0.0}
    ''' <summary>
    ''' Filled inside the draw handler. The bar texts follow the m_Values order, and the label texts
    ''' follow the chart index.
    ''' </summary>
    Private m_TooltipText4Bar As List(Of String)
    Private m_TooltipText4Label As List(Of String)
    Private m_Product As Boolean = False

    ''' <summary>
    ''' Setting the object immediately copies its ratings into the table, so IndicatorValues must
    ''' already hold five valid indexes into m_Values.
    ''' </summary>
    Public WriteOnly Property BusinessObject As DisplacementFlowDiffuserBO
        Set(value As DisplacementFlowDiffuserBO)
            m_BusinessObject = value
            SetValues()
            BarIndicator0.RefreshData()
            BarIndicator1.RefreshData()
            BarIndicator2.RefreshData()
            BarIndicator3.RefreshData()
            BarIndicator4.RefreshData()
        End Set
    End Property

    ''' <summary>
    ''' True hides the third chart (BarIndicator2), and False shows it.
    ''' </summary>
    Public WriteOnly Property Product As Boolean
        Set(value As Boolean)
            m_Product = value
            BarIndicator2.Visible = Not m_Product
        End Set
    End Property

    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Me.BackColor = Nothing

        ' Must run after InitializeComponent because it binds the charts that the designer
        ' creates.
        CreateDatatable()
        ' m_Product is still False here, so the third chart starts hidden until Product is
        ' assigned.
        BarIndicator2.Visible = m_Product
    End Sub

    ''' <summary>
    ''' For example, IndicatorValues(2) = 2 gives WA2 = m_Values(2) = 0.6 and WB2 = 0.4, so the two
    ''' series of that chart add up to 1.
    ''' </summary>
    Private Sub SetValues()
        For i As Integer = 0 To 4
            ' WA takes the value straight from m_Values, so the later Array.IndexOf lookups find
            ' an exact match.
            Me.m_dtStateProfile.Rows(0)("WA" & i.ToString) = m_Values(Me.m_BusinessObject.IndicatorValues(i))
            Me.m_dtStateProfile.Rows(0)("WB" & i.ToString) = 1 - CDbl(Me.m_dtStateProfile.Rows(0)("WA" & i.ToString))
        Next


        BarIndicator0.DataSource = m_dtStateProfile.DefaultView
        BarIndicator1.DataSource = m_dtStateProfile.DefaultView
        BarIndicator2.DataSource = m_dtStateProfile.DefaultView
        BarIndicator3.DataSource = m_dtStateProfile.DefaultView
        BarIndicator4.DataSource = m_dtStateProfile.DefaultView
    End Sub

    ''' <summary>
    ''' Builds the schema and the single row, then binds each chart's two series to its own column
    ''' group.
    ''' </summary>
    Private Sub CreateDatatable()
        'I. Statetable
        '1. create datatable schema
        Dim oColumn As DataColumn

        Me.m_dtStateProfile = New DataTable
        'Spalteninfo für Kopfspalte
        For i As Integer = 0 To 4
            oColumn = New DataColumn("A" & i.ToString, GetType(String))

            Me.m_dtStateProfile.Columns.Add(oColumn)
            oColumn.Dispose()

            oColumn = New DataColumn("WA" & i.ToString, GetType(Double))

            Me.m_dtStateProfile.Columns.Add(oColumn)
            oColumn.Dispose()

            oColumn = New DataColumn("B" & i.ToString, GetType(String))

            Me.m_dtStateProfile.Columns.Add(oColumn)
            oColumn.Dispose()

            oColumn = New DataColumn("WB" & i.ToString, GetType(Double))

            Me.m_dtStateProfile.Columns.Add(oColumn)
            oColumn.Dispose()
        Next

        '2. create a newrow to unbound datatable m_dtStateProfile.
        Dim oDataRow As DataRow

        oDataRow = Me.m_dtStateProfile.NewRow

        ' Every bar starts full (1) with an empty remainder (0), which the draw handler shows in
        ' Green until real ratings arrive.
        Dim Values As Double() = {1, 1, 1, 1, 1}
        For i As Integer = 0 To 4
            oDataRow("A" & i.ToString) = "A"
            oDataRow("WA" & i.ToString) = Values(i)
            oDataRow("B" & i.ToString) = "A"
            oDataRow("WB" & i.ToString) = 1 - CDbl(oDataRow("WA" & i.ToString))
        Next

        Me.m_dtStateProfile.Rows.Add(oDataRow)
        oDataRow = Nothing

        BarIndicator0.DataSource = m_dtStateProfile.DefaultView

        ' Series 1 shows the rating (WAi) and Series 2 shows the remainder (WBi), so each chart's
        ' two parts together span 0 to 1.
        Dim series As Series = BarIndicator0.Series("Series 1")
        series.ArgumentDataMember = "A0"
        series.ValueDataMembers.AddRange(New String() {"WA0"})

        series = BarIndicator0.Series("Series 2")
        series.ArgumentDataMember = "B0"
        series.ValueDataMembers.AddRange(New String() {"WB0"})


        BarIndicator1.DataSource = m_dtStateProfile.DefaultView

        series = BarIndicator1.Series("Series 1")
        series.ArgumentDataMember = "A1"
        series.ValueDataMembers.AddRange(New String() {"WA1"})

        series = BarIndicator1.Series("Series 2")
        series.ArgumentDataMember = "B1"
        series.ValueDataMembers.AddRange(New String() {"WB1"})

        BarIndicator2.DataSource = m_dtStateProfile.DefaultView

        series = BarIndicator2.Series("Series 1")
        series.ArgumentDataMember = "A2"
        series.ValueDataMembers.AddRange(New String() {"WA2"})

        series = BarIndicator2.Series("Series 2")
        series.ArgumentDataMember = "B2"
        series.ValueDataMembers.AddRange(New String() {"WB2"})

        BarIndicator3.DataSource = m_dtStateProfile.DefaultView

        series = BarIndicator3.Series("Series 1")
        series.ArgumentDataMember = "A3"
        series.ValueDataMembers.AddRange(New String() {"WA3"})

        series = BarIndicator3.Series("Series 2")
        series.ArgumentDataMember = "B3"
        series.ValueDataMembers.AddRange(New String() {"WB3"})

        BarIndicator4.DataSource = m_dtStateProfile.DefaultView

        series = BarIndicator4.Series("Series 1")
        series.ArgumentDataMember = "A4"
        series.ValueDataMembers.AddRange(New String() {"WA4"})

        series = BarIndicator4.Series("Series 2")
        series.ArgumentDataMember = "B4"
        series.ValueDataMembers.AddRange(New String() {"WB4"})
    End Sub

    ''' <summary>
    ''' Runs once for each series on every redraw of any of the five charts. Only Series 1 is
    ''' recoloured, and the hint lists are rebuilt each time so that they pick up the current
    ''' translation and unit system.
    ''' </summary>
    Private Sub Indicator_CustomDrawSeries(sender As Object, e As CustomDrawSeriesEventArgs) Handles BarIndicator0.CustomDrawSeries, BarIndicator2.CustomDrawSeries, BarIndicator3.CustomDrawSeries, BarIndicator1.CustomDrawSeries, BarIndicator4.CustomDrawSeries
        Dim translationService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        Dim settingService = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Settings.ISettingsService)
        Dim systemOfUnits As String = settingService.GetSettings(Of SettingsUnitsData).SystemOfUnitsShortCut
        Dim units As clsUnits = New clsUnits(systemOfUnits)

        ' For example, "BarIndicator3" becomes "3", so index 3 selects columns WA3 and B3 and the
        ' fourth label text.
        Dim index As Integer = CInt((CType(sender, ChartControl)).Name.Replace("BarIndicator", ""))

        Select Case e.Series.Name
            Case "Series 1"
                ' The bar color follows the rating of the current value.
                Dim currentValue As Double = CDbl(Me.m_dtStateProfile.Rows(0)("WA" & index.ToString))
                ' The rating value is looked up by exact equality in m_Values. For example, 0.6 is
                ' at position 2, which gives Yellow.
                e.SeriesDrawOptions.Color = m_Colors(Array.IndexOf(m_Values, currentValue))

                Exit Select
            Case Else
                Exit Select
        End Select

        If Not m_TooltipText4Bar Is Nothing Then
            'MUST be set to nothing
            'otherwise the translation maybe is not performed
            m_TooltipText4Bar = Nothing
        End If
        If Not m_TooltipText4Label Is Nothing Then
            'MUST be set to nothing
            'otherwise the translation maybe is not performed
            m_TooltipText4Label = Nothing
        End If

        ' The order must match m_Values and m_Colors, because the hover handler indexes this list
        ' with the same position.
        m_TooltipText4Bar = New List(Of String)
        m_TooltipText4Bar.Add(translationService.Translate("only for industrial use"))
        m_TooltipText4Bar.Add(translationService.Translate("lower until moderate level of comfort"))
        m_TooltipText4Bar.Add(translationService.Translate("moderate level of comfort"))
        m_TooltipText4Bar.Add(translationService.Translate("moderate until good level of comfort"))
        m_TooltipText4Bar.Add(translationService.Translate("high level of comfort"))
        m_TooltipText4Bar.Add(translationService.Translate("not rated"))

        Dim DeltatC As Double = 0.1
        ' The upper measuring height comes from the business object, so drawing needs
        ' BusinessObject to have been assigned.
        Dim Height As Double = Me.m_BusinessObject.PositionData.ResidentialHeight.Value

        m_TooltipText4Label = New List(Of String)
        m_TooltipText4Label.Add(translationService.Translate("Height of unit"))
        m_TooltipText4Label.Add(translationService.Translate("Air temperature in the air diffuser"))
        ' Both heights, the fixed 0.1 and the residential height, are converted and labelled in
        ' the user's selected length unit before they are put into the translated text.
        m_TooltipText4Label.Add(String.Format(translationService.Translate("Difference of air temperature {0} {1} and {2} {3} above the floor"), units.DisplayValue(DeltatC, clsUnits.eUnit.Length), units.Unit(clsUnits.eUnit.Length), units.DisplayValue(Height, clsUnits.eUnit.Length), units.Unit(clsUnits.eUnit.Length)))
        m_TooltipText4Label.Add(translationService.Translate("Discharge velocity"))
        m_TooltipText4Label.Add(translationService.Translate("Sound power level"))
    End Sub

    ''' <summary>
    ''' Chooses the hint from what is under the mouse: a bar point gives the rating text, a non-X
    ''' axis gives the chart's label text, and anything else hides the hint.
    ''' </summary>
    Private Sub BarIndicator0_ObjectHotTracked(sender As Object, e As HotTrackEventArgs) Handles BarIndicator0.ObjectHotTracked, BarIndicator2.ObjectHotTracked, BarIndicator3.ObjectHotTracked, BarIndicator1.ObjectHotTracked, BarIndicator4.ObjectHotTracked
        ' Check whether the mouse hovers over a series point.
        Dim point As SeriesPoint = TryCast(e.AdditionalObject, SeriesPoint)
        ' Check whether the mouse hovers over a diagram element.
        Dim axis As AxisBase = Nothing
        Dim toolTipText As String = "tooltip"

        If e.HitInfo.InAxis Then
            axis = e.HitInfo.Axis
            ' Only the X axis is excluded, so hovering over any other axis still shows the label
            ' hint.
            If axis.Name = "PrimaryAxisX" Then
                ' We do not want to display a tooltip when the user hovers over the X axis.
                axis = Nothing
            End If
        End If

        Dim index As Integer = CInt((TryCast(sender, ChartControl)).Name.Replace("BarIndicator", ""))

        ' Reads the stored rating again so that the hint matches the colour chosen in the draw
        ' handler.
        Dim currentValue As Double = CDbl(Me.m_dtStateProfile.Rows(0)("WA" & index.ToString))

        Select Case True
            Case point IsNot Nothing
                ' For example, a WA value of 0.6 gives position 2, "moderate level of comfort".
                ' The list entry is passed through Translate before it is shown.
                toolTipText = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService).Translate(m_TooltipText4Bar(Array.IndexOf(m_Values, currentValue)))
                Me.ToolTipController1.ShowHint(toolTipText)
                Exit Select

            Case axis IsNot Nothing
                ' The chart index selects the label text directly. For example, BarIndicator4
                ' shows the "Sound power level" text.
                toolTipText = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService).Translate(m_TooltipText4Label(index))

                Me.ToolTipController1.ShowHint(toolTipText)
                Exit Select
            Case Else
                Me.ToolTipController1.HideHint()

                Exit Select
        End Select
    End Sub

    Private Sub ToolTipController1_GetActiveObjectInfo(sender As Object, e As ToolTipControllerGetActiveObjectInfoEventArgs) Handles ToolTipController1.GetActiveObjectInfo

    End Sub
End Class
