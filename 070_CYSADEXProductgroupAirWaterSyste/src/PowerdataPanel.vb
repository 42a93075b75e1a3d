' Builds a three-column panel that holds power inputs, power results and acoustic results for a
' cooling or heating calculation. The constructor lays out the table and group boxes first. It
' then creates one InputField per eIPower member and two ResultFields grids, whose rows are
' addressed by eRPower and eRAcoustic. Callers reach those controls through the indexed
' properties, and the Strategy, SetSerie, ShowResults and ShowAcoustic setters change titles,
' units and visibility afterwards. The operation string and the parent's text are compared with
' the translated "Cooling" and "Heating" to decide which rows appear.
Imports CYSADEX.Core.Forms.Controls
Imports CYSADEX.Core.Forms.Controls.Extensions
Imports CYSADEX.Core.Forms.Extensions
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core
Imports CYSADEX.Productgroup.AirWaterSystems.Lib
Imports DevExpress.XtraEditors
Imports CommonServiceLocator
Imports Tools.Interchange

Partial Friend Class PowerdataPanel

#Region "Private fields"

    ''' <summary>
    ''' Indexed by eIPower values and sized in Init_Controls to one field per member, so it holds
    ''' seven fields.
    ''' </summary>
    Private _iPower() As InputField
    ''' <summary>
    ''' Grid of five power results addressed by eRPower; Strategy later swaps the title and unit of
    ''' the dt_wV_w row.
    ''' </summary>
    Private _rPower As ResultFields
    Private _rAcoustic As ResultFields
    Private _grbAcousticVisible As Boolean = True
    ''' <summary>
    ''' Current series code, Nothing until SetSerie is first assigned.
    ''' </summary>
    Private _Serie As String

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' The strategy has implications for the behavior of the product
    ''' </summary>
    Public WriteOnly Property Strategy() As eStrategy
        Set(ByVal value As eStrategy)
            ' m3_h makes the V_wT_wr input a water volume flow and the dt_wV_w result a
            ' temperature difference in K; K reverses both roles. Any other value changes nothing,
            ' and the setter relies on the fields the constructor builds.
            Select Case value
                Case eStrategy.m3_h
                    _iPower(eIPower.V_wT_wr).Application = clsUnits.eUnit.WaterVolumeflow
                    _iPower(eIPower.V_wT_wr).Titel = "V\W\"
                    _rPower.Title(eRPower.dt_wV_w) = "Δt\W\"
                    _rPower.Unit(eRPower.dt_wV_w) = clsUnits.eUnit.K

                Case eStrategy.K
                    _iPower(eIPower.V_wT_wr).Application = clsUnits.eUnit.K
                    _iPower(eIPower.V_wT_wr).Titel = "∆t\W\"
                    _rPower.Title(eRPower.dt_wV_w) = "V\W\"
                    _rPower.Unit(eRPower.dt_wV_w) = clsUnits.eUnit.WaterVolumeflow
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Default indexer taking an eIPower value; an index outside 0 to 6 throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Default Public ReadOnly Property PowerInputValue(ByVal index As Integer) As InputField
        Get
            Return _iPower(index)
        End Get
    End Property
    ''' <summary>
    ''' Index is an eRPower value.
    ''' </summary>
    Public ReadOnly Property PowerResultValue(ByVal index As Integer) As DevExpress.XtraEditors.LabelControl
        Get
            Return _rPower.ValueLabel(index)
        End Get
    End Property
    ''' <summary>
    ''' Index is an eRAcoustic value, 0 to 2.
    ''' </summary>
    Public ReadOnly Property AcousticResultValue(ByVal index As Integer) As DevExpress.XtraEditors.LabelControl
        Get
            Return _rAcoustic.ValueLabel(index)
        End Get
    End Property
    ''' <summary>
    ''' Hides only the acoustic group box; its table column keeps its 50 percent share of the width.
    ''' </summary>
    Public WriteOnly Property ShowAcoustic() As Boolean
        Set(ByVal value As Boolean)
            _grbAcousticVisible = value
            grbAcoustic.Visible = _grbAcousticVisible
        End Set
    End Property
    Public WriteOnly Property ShowResults() As Boolean
        Set(ByVal value As Boolean)
            Dim scale = ServiceLocator.Current.GetInstance(Of ITranslatingService)
            Dim Range As Integer = 0
            ' Range is the last row index to toggle. With five result rows plus the spare row,
            ' RowCount is 6, so Cooling gives 4 and Heating gives 3, which keeps Heating off
            ' t_tau. Any other parent text leaves Range at 0, so only Q_ges is toggled, and a
            ' missing Parent throws.
            Select Case Parent.Text
                Case scale.Translate("Cooling")
                    Range = _rPower.RowCount - 2
                Case scale.Translate("Heating")
                    Range = _rPower.RowCount - 3
            End Select
            For i As Integer = 0 To Range
                ' t_tau is never switched here, so its visibility stays as the constructor set it.
                If i <> eRPower.t_tau Then _rPower.ValueLabel(i).Visible = value
            Next
        End Set
    End Property


    ''' <summary>
    ''' sets the controls used acording to choosen series
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property SetSerie() As String
        Get
            Return _Serie
        End Get
        Set(ByVal value As String)
            ' Assigning the same series again returns without touching the layout.
            If _Serie = value Then Exit Property
            _Serie = value
            ' The panel is taken off its parent while its children are re-docked, then put back on
            ' the same parent at the end.
            Dim parent As Control = Me.Parent
            Me.Parent = Nothing


            ' The comparison is exact and case-sensitive: only "PKV" swaps t_pr for distance Z,
            ' and every other code shows t_pr.
            Select Case _Serie
                Case "PKV"
                    _iPower(eIPower.t_pr).Visible = False
                    _iPower(eIPower.Dist_Z).Visible = True
                    _iPower(eIPower.Dist_Z).Dock = DockStyle.Top
                    _iPower(eIPower.Dist_Z).BringToFront()
                Case Else 'RDR, RSD, NSD, BID
                    _iPower(eIPower.Dist_Z).Visible = False
                    _iPower(eIPower.t_pr).Visible = True
                    _iPower(eIPower.t_pr).Dock = DockStyle.Top
                    _iPower(eIPower.t_pr).BringToFront()
            End Select
            ' t_an is shown only when the series is exactly "BID".
            _iPower(eIPower.t_an).Visible = (_Serie = "BID")
            ' WinForms docks the frontmost control last, so calling BringToFront on each visible
            ' field in eIPower order stacks them top to bottom in enum order; hidden fields are
            ' skipped.
            For Each inp As InputField In _iPower
                If inp.Visible Then
                    inp.Dock = DockStyle.Top
                    inp.BringToFront()
                End If
            Next

            Me.Parent = parent
        End Set
    End Property



#End Region

#Region "Constructor"
    ''' <summary>
    ''' Init_Layout runs first to place the three group boxes in the table; Init_Controls then fills
    ''' them with the scroll containers and grids.
    ''' </summary>
    Friend Sub New(ByVal Operation As String, ByVal MyUnits As clsUnits, ByVal InputFieldHeight As Integer)
        With Me
            Init_Layout()
            Init_Controls(Operation, MyUnits, InputFieldHeight)
        End With
    End Sub

#End Region

#Region "Private Methods"

    Private Sub Init_Layout()
        Dim translator = ServiceLocator.Current.GetInstance(Of ITranslatingService)

        ' Load layout
        ' ----------------------------------------------------------------------------------
        Dim tlyPnl As New TableLayoutPanel() With {.Parent = Me, .Dock = DockStyle.Fill}


        ' Single row; the first column is fixed at 230 px for inputs, and the remaining width is
        ' split evenly between results and acoustic results.
        With tlyPnl
            .BringToFront()

            .ColumnCount = 3
            .ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 230))
            .ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50))
            .ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50)) 'nur Schall
            .RowCount = 1
            .RowStyles.Add(New RowStyle(SizeType.Percent, 100))

            .Controls.Add(grbPowerdataInput, 0, 0)
            .Controls.Add(grbPowerdataResults, 1, 0)
            .Controls.Add(grbAcoustic, 2, 0)
        End With

        With grbPowerdataInput
            .Dock = DockStyle.Fill
            .BringToFront()
            .Text = translator.Translate("Input")
            .Padding = New Padding(5, 0, 0, 0)
        End With


        With grbPowerdataResults
            .Dock = DockStyle.Fill
            .BringToFront()
            .Text = translator.Translate("Results")
            .Padding = New Padding(5, 0, 0, 0)
        End With
        With grbAcoustic
            .Dock = DockStyle.Fill
            .BringToFront()
            .Text = translator.Translate("Acoustic results")
            .Padding = New Padding(5, 0, 0, 0)
        End With
    End Sub

    Private Sub Init_Controls(ByVal Operation As String, ByVal MyUnits As clsUnits, ByVal InputFieldHeight As Integer)
        ' Load controls inside layout
        ' ----------------------------------------------------------------------------------
        Dim translator = ServiceLocator.Current.GetInstance(Of ITranslatingService)

        'Load Power input group 
        Dim InputFieldBound As Integer = System.Enum.GetValues(GetType(eIPower)).GetUpperBound(0)
        ' GetUpperBound returns the highest index, so ReDim to it yields one slot per member:
        ' seven members give indices 0 to 6.
        ReDim _iPower(InputFieldBound)
        For i As Integer = 0 To _iPower.GetUpperBound(0)
            ' Each member gets its own unit and title. The Select covers every eIPower member, and
            ' the IsNot Nothing check below skips any index that has no Case.
            Select Case i
                Case eIPower.Dist_Z
                    _iPower(i) = New InputField("", InputField.eInputFieldStyle.Double, MyUnits, clsUnits.eUnit.m, Nothing, Nothing, 60, 45, 60, 100, Nothing, "")
                    _iPower(i).Titel = "Z"
                Case eIPower.t_pr
                    _iPower(i) = New InputField("", InputField.eInputFieldStyle.Double, MyUnits, clsUnits.eUnit.degC, Nothing, Nothing, 60, 45, 60, 100, Nothing, "")
                    _iPower(i).Titel = "t\Pr\"
                Case eIPower.t_wv
                    _iPower(i) = New InputField("", InputField.eInputFieldStyle.Double, MyUnits, clsUnits.eUnit.degC, Nothing, Nothing, 60, 45, 60, 100, Nothing, "")
                    _iPower(i).Titel = "t\WV\"
                Case eIPower.V_wT_wr
                    _iPower(i) = New InputField("", InputField.eInputFieldStyle.Double, MyUnits, clsUnits.eUnit.WaterVolumeflow, Nothing, Nothing, 60, 45, 60, 100, Nothing, "")
                    _iPower(i).Titel = "V\W\"
                Case eIPower.t_r
                    _iPower(i) = New InputField("", InputField.eInputFieldStyle.Double, MyUnits, clsUnits.eUnit.degC, Nothing, Nothing, 60, 45, 60, 100, Nothing, "")
                    _iPower(i).Titel = "t\R\"
                Case eIPower.t_an
                    _iPower(i) = New InputField("", InputField.eInputFieldStyle.Double, MyUnits, clsUnits.eUnit.K, Nothing, Nothing, 60, 45, 60, 100, Nothing, "")
                    _iPower(i).Titel = "Δt\AN\"
                Case eIPower.phi
                    _iPower(i) = New InputField("", InputField.eInputFieldStyle.Double, MyUnits, clsUnits.eUnit.Humidity, Nothing, Nothing, 60, 45, 60, 100, Nothing, "")
                    _iPower(i).Titel = "φ"
                    ' phi is shown only when Operation equals the translated "Cooling" text
                    ' exactly.
                    _iPower(i).Visible = (String.Compare(Operation, translator.Translate("Cooling")) = 0)
            End Select

            With scScrollInput
                .Parent = Me.grbPowerdataInput
                .Name = "ScrollInput"
                .Dock = DockStyle.Fill
                .AutoScroll = True
            End With

            ' Uses the same dock-and-front stacking as SetSerie, so the fields run from Dist_Z at
            ' the top down to phi.
            If _iPower(i) IsNot Nothing Then
                With _iPower(i)
                    .Parent = Me.scScrollInput
                    .Dock = DockStyle.Top
                    .BringToFront()
                    .Margin = New Padding(3, 1, 1, 1)
                    .Padding = New Padding(3, 1, 1, 1)
                End With
            End If
        Next
        With scScrollResult
            .Parent = Me.grbPowerdataResults
            .Name = "ScrollResult"
            .Dock = DockStyle.Fill
            .AutoScroll = True
        End With

        ' The fixed count of five matches the five eRPower members.
        _rPower = New ResultFields(5)
        With _rPower
            .Parent = Me.scScrollResult
            .Dock = DockStyle.Top
            .BringToFront()
            ' Every row, including the spare one, gets the fixed InputFieldHeight.
            For i As Integer = 0 To .RowCount - 1
                .RowStyles(i).SizeType = SizeType.Absolute
                .RowStyles(i).Height = InputFieldHeight
            Next
            ' RowCount holds the five result rows and the spare last row that ResultFields adds,
            ' so the height covers the result rows, e.g. 5 rows at 25 px give 125 px.
            .Height = (.RowCount - 1) * InputFieldHeight

            .Title(eRPower.Q_ges) = "Q\ges\"
            .Title(eRPower.Q_sec) = "Q\W\"
            .Title(eRPower.dP_w) = "Δp\W\"
            .Title(eRPower.dt_wV_w) = "Δt\W\"
            .Title(eRPower.t_tau) = "t\Tau\"

            ' Heating hides the t_tau row, in line with ShowResults, whose Heating range stops
            ' before it.
            If Operation = translator.Translate("Heating") Then .RowVisible(eRPower.t_tau) = False

            ' dt_wV_w starts in K, matching the m3_h layout of Strategy.
            .Unit(eRPower.Q_ges) = clsUnits.eUnit.kW
            .Unit(eRPower.Q_sec) = clsUnits.eUnit.kW
            .Unit(eRPower.dP_w) = clsUnits.eUnit.kPa
            .Unit(eRPower.dt_wV_w) = clsUnits.eUnit.K
            .Unit(eRPower.t_tau) = clsUnits.eUnit.degC

        End With

        'Load Acoustic panel
        _rAcoustic = New ResultFields(System.Enum.GetValues(GetType(eRAcoustic)).Length)
        ' The acoustic grid has one row per eRAcoustic member (three) and, unlike the power grid,
        ' is neither docked nor given an explicit height.
        With _rAcoustic
            .Parent = Me.grbAcoustic
            For i As Integer = 0 To .RowCount - 1
                .RowStyles(i).SizeType = SizeType.Absolute
                .RowStyles(i).Height = InputFieldHeight
            Next

            .Title(eRAcoustic.dP) = "Δp\t\"
            .Title(eRAcoustic.L_wa) = "L\WA\"
            .Title(eRAcoustic.L_WNC) = "L\WNC\"

            .Unit(eRAcoustic.dP) = clsUnits.eUnit.Pa
            .Unit(eRAcoustic.L_wa) = clsUnits.eUnit.dBA
            .Unit(eRAcoustic.L_WNC) = clsUnits.eUnit.NC
        End With


    End Sub

#End Region

End Class
