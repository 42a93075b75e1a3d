' Draws a nozzle tube cross-section as a chart: a circle for the tube outline and one point on
' that circle per nozzle row. Assigning NozzleTubeProperty is the only path shown that redraws, by
' passing its values to InitGraphics. The plain TubeDiameter, RowsLeft, RowsRight, OneSided and
' BlowDirection properties only store values. InitGraphics rebuilds two DataTables, binds the
' outline to the chart series "Tube" and the nozzle points to "JetRows", and places each nozzle
' using base angles looked up by diameter and factors looked up by row number.
Imports CYSADEX.Productgroup

Public Class NozzleTubeDiagram

#Region " Variables and Consts "

    ''' <summary>
    ''' Outline points, one row per degree; replaced with a new table on each InitGraphics call.
    ''' </summary>
    Private m_dtKreis As DataTable
    ''' <summary>
    ''' Nozzle points, right rows first and then left rows; replaced on each InitGraphics call.
    ''' </summary>
    Private m_dtJets As DataTable

    Private _NozzleTubeProperty As Data.NozzleTubeProperties
    Private _TubeDiameter As Integer
    Private _RowsLeft As Integer
    Private _RowsRight As Integer
    Private _OneSided As Integer
    Private _BlowDirection As direction

#End Region

#Region " Properties "

    Public Property TubeDiameter() As Integer
        Get
            Return _TubeDiameter
        End Get
        Set(ByVal Value As Integer)
            _TubeDiameter = Value
        End Set
    End Property

    Public Property RowsLeft() As Integer
        Get
            Return _RowsLeft
        End Get
        Set(ByVal Value As Integer)
            _RowsLeft = Value
        End Set
    End Property

    Public Property RowsRight() As Integer
        Get
            Return _RowsRight
        End Get
        Set(ByVal Value As Integer)
            _RowsRight = Value
        End Set
    End Property

    Public Property OneSided() As Integer
        Get
            Return _OneSided
        End Get
        Set(ByVal Value As Integer)
            _OneSided = Value
        End Set
    End Property

    Public Property BlowDirection() As direction
        Get
            Return _BlowDirection
        End Get
        Set(ByVal Value As direction)
            _BlowDirection = Value
        End Set
    End Property

    Public Property NozzleTubeProperty() As Data.NozzleTubeProperties
        Get
            Return _NozzleTubeProperty
        End Get
        Set(value As Data.NozzleTubeProperties)
            ' Assigning Nothing stores it but leaves the chart as it was.
            _NozzleTubeProperty = value
            If Not _NozzleTubeProperty Is Nothing Then
                ' Diameter is multiplied by 1000 and rounded by CInt so it can serve as the
                ' integer diameter key of the angle lookup, e.g. 0.08 gives 80.
                InitGraphics( _
                CInt(_NozzleTubeProperty.Diameter * 1000), _
                _NozzleTubeProperty.RowsLeft, _
                _NozzleTubeProperty.RowsRight, _
                _NozzleTubeProperty.OneSided, _
                _NozzleTubeProperty.BlowDirection)
            End If
        End Set
    End Property

#End Region

    ''' <summary>
    ''' The choice between these two values only decides the sign of the row factors in
    ''' InitGraphics, which puts the nozzles above or below the horizontal.
    ''' </summary>
    Enum direction
        down
        up
    End Enum

    Public Sub New()

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

    ''' <summary>
    ''' Erstellt das Grafiknetz
    ''' </summary>
    ''' <param name="TubeDiameter">Der Rohr-Außendurchmesser</param>
    ''' <param name="RowsLeft">Anzahl der Düsenreihen links</param>
    ''' <param name="RowsRight">Anzahl der Düsenreihen rechts</param>
    ''' <param name="Sided">En- oder mehrseitiges Düsenrohr</param>
    Public Sub InitGraphics(ByVal TubeDiameter As Integer, ByVal RowsLeft As Integer, ByVal RowsRight As Integer, ByVal Sided As Boolean, ByVal myDirection As direction)
        Dim myRow As DataRow
        Dim column As DataColumn  'als Datenspalte wird eine Variable vom Typ Column definiert
        Dim y As Integer
        Dim lRowsLeft As Integer
        Dim lRowsRight As Integer

        '-- Kreis -------------------------------------------------
        m_dtKreis = New DataTable("Tube")
        'Datenspalten definieren
        column = New DataColumn("X", GetType(System.Double))
        m_dtKreis.Columns.Add(column)
        column.Dispose()
        column = New DataColumn("Y", GetType(System.Double))
        m_dtKreis.Columns.Add(column)
        column.Dispose()
        ' Radius is TubeDiameter / 2, so with a diameter of 80 the point for y = 90 is X ≈ 0, Y =
        ' 40.
        For y = 0 To 359
            myRow = m_dtKreis.NewRow
            myRow("X") = (Math.Cos((Math.PI * y / 180)) * TubeDiameter / 2)
            myRow("Y") = (Math.Sin((Math.PI * y / 180)) * TubeDiameter / 2)
            m_dtKreis.Rows.Add(myRow)
        Next
        ' The tube series reads from the chart-level data source, while JetRows gets its own
        ' source further down.
        ChartControl1.DataSource = m_dtKreis.DefaultView
        With ChartControl1.Series("Tube")
            .ArgumentDataMember = "X"
            .ValueDataMembers.AddRange(New String() {"Y"})
        End With

        ' Achsen ausschalten
        CType(ChartControl1.Diagram, DevExpress.XtraCharts.XYDiagram).AxisX.Visible = False
        CType(ChartControl1.Diagram, DevExpress.XtraCharts.XYDiagram).AxisY.Visible = False

        With CType(ChartControl1.Diagram, DevExpress.XtraCharts.XYDiagram)
            .AxisX.GridLines.Visible = True
            .AxisX.GridLines.Color = Color.DarkGray
            .AxisY.GridLines.Visible = True
            .AxisY.GridLines.Color = Color.DarkGray
        End With

        '-- Düser -------------------------------------------------
        m_dtJets = New DataTable("JetRows")
        'Datenspalten definieren
        column = New DataColumn("X", GetType(System.Double))
        m_dtJets.Columns.Add(column)
        column.Dispose()
        column = New DataColumn("Y", GetType(System.Double))
        m_dtJets.Columns.Add(column)
        column.Dispose()

        'Tabelle mit den JetAngles lesen
        Dim lJetAnglesLegacy = Tools.Zalnero.GetLegacy_DR_JetAngles(
            New CYSADEX.Data.DataConditions.Implementations.AndCondition(New CYSADEX.Data.DataConditions.Interfaces.IWhereCondition() {
            New CYSADEX.Data.DataConditions.Implementations.EqualCondition(CYSADEX.Data.Models.DR_JetAnglesLegacy.Column.Row, "2")
                           }))

        Dim lJetAngles As New Hashtable()

        For Each lJetAngle In lJetAnglesLegacy
            ' Hashtable.Add throws if a diameter is repeated in the filtered result.
            lJetAngles.Add(lJetAngle.Diameter, lJetAngle.Angle)
        Next lJetAngle

        'JetAngleFactor pro Düsensegment
        Dim lJetAngleFactorsLegacy = Tools.Zalnero.GetLegacy_DR_JetAngleFactor(
                                            New CYSADEX.Data.DataConditions.Implementations.LessThanCondition(
                                                     CYSADEX.Data.Models.DR_JetAngleFactorLegacy.Column.Diameter, TubeDiameter))

        Dim lJetAngelFactors As New Hashtable

        For Each lJetAngleFactorLegacy In lJetAngleFactorsLegacy
            Dim lJetAngleFactor = lJetAngleFactorLegacy.Factor
            ' For direction down the factor is negated, which mirrors every nozzle below the
            ' horizontal axis.
            If myDirection = direction.down Then
                lJetAngleFactor *= -1
            End If

            lJetAngelFactors.Add(lJetAngleFactorLegacy.JetRow, lJetAngleFactor)
        Next lJetAngleFactorLegacy

        If RowsRight > 0 Then ' testen, ob Düsenreihen rechts vorhanden sind
            ' A right row sits at factor × base angle degrees from the positive X axis, e.g.
            ' factor 1, angle 30, diameter 80 gives X ≈ 34.6, Y = 20. A missing key yields
            ' Nothing, which CInt and CDbl turn into 0, placing the point at (radius, 0).
            For lRowsRight = 1 To RowsRight
                myRow = m_dtJets.NewRow
                myRow("X") = (Math.Cos((Math.PI * (CInt(lJetAngelFactors.Item(lRowsRight)) * CDbl(lJetAngles.Item(TubeDiameter)))) / 180) * TubeDiameter / 2)
                myRow("Y") = (Math.Sin((Math.PI * (CInt(lJetAngelFactors.Item(lRowsRight)) * CDbl(lJetAngles.Item(TubeDiameter)))) / 180) * TubeDiameter / 2)
                m_dtJets.Rows.Add(myRow)
            Next
        End If

        If RowsLeft > 0 Then
            ' Left rows use 180 minus the same angle, mirroring across the Y axis: the example
            ' above becomes 150° (X ≈ -34.6, Y = 20), or 210° when the direction is down.
            For lRowsLeft = 1 To RowsLeft
                myRow = m_dtJets.NewRow
                myRow("X") = (Math.Cos((Math.PI * (180 - CInt(lJetAngelFactors.Item(lRowsLeft)) * CDbl(lJetAngles.Item(TubeDiameter))) / 180)) * TubeDiameter / 2)
                myRow("Y") = (Math.Sin((Math.PI * (180 - CInt(lJetAngelFactors.Item(lRowsLeft)) * CDbl(lJetAngles.Item(TubeDiameter))) / 180)) * TubeDiameter / 2)
                m_dtJets.Rows.Add(myRow)
            Next
        End If

        ' This series is bound to its own view rather than to the chart's data source, so both
        ' tables are shown together.
        With ChartControl1.Series("JetRows")
            .DataSource = m_dtJets.DefaultView
            .ArgumentDataMember = "X"
            .ValueDataMembers.AddRange(New String() {"Y"})
        End With

    End Sub

End Class
