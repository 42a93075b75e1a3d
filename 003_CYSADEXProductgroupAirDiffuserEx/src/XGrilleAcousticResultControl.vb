' Displays calculated acoustic values for a grille as a two-row grid. A DevExpress tab control has
' a supply-air page and an extract-air page, and both pages share one grid control. Callers set
' XGrilleData and then call Initialize, which translates the captions and binds the selected page.
' Each tab switch moves the grid onto the new page and binds a DataTable that is built only when
' it is first needed. UpdateData(True) clears both cached tables, so the next binding of each page
' runs the calculator again.
Imports System.Data
Imports DevExpress.Utils
Imports DevExpress.XtraTab
Imports CYSADEX.Core
Imports CYSADEX.Productgroup.AirDiffuserExt.Data

''' <summary>
''' Diese Usercontrol stellt die berechneten XGrille-Akustikwerte dar.
''' </summary>
Public Class XGrilleAcousticResultControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Backing field for XGrilleData. While it is Nothing, InitializeControls disables the control
    ''' and UpdateData does nothing.
    ''' </summary>
    Private _XGrilleData As XGrilleData

    Public Property XGrilleData() As XGrilleData
        Get
            Return _XGrilleData
        End Get
        Set(ByVal value As XGrilleData)
            _XGrilleData = value
        End Set
    End Property

    ''' <summary>
    ''' Erzeugt eine neue Instanz von <see cref="XGrilleAcousticResultControl" />.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' XGrilleData must be assigned before this call, because InitializeControls reads it to decide
    ''' whether to set up the grids at all.
    ''' </summary>
    Public Sub Initialize()
        InitializeControls()
        AddEventHandler()
    End Sub

    ''' <summary>
    ''' Initialisiert die Controls des UserControls.
    ''' </summary>
    Protected Overridable Sub InitializeControls()
        ' Ohne XGrilleData wird das UserControl deaktiviert und deshalb grau dargestellt.
        If IsNothing(Me.XGrilleData) Then
            ' A disabled control is drawn grey. Returning here also skips the caption translation
            ' and leaves the grid unbound.
            Me.Enabled = False
            Return
        End If

        InitializeGridControls()

        ' Passing True clears the caches and binds the grid for whichever page is selected at
        ' start.
        UpdateData(True)
    End Sub

    ''' <summary>
    ''' Initialisiert die Grids.
    ''' </summary>
    Protected Overridable Sub InitializeGridControls()
        ' The translation service is looked up through the global service locator each time the
        ' grids are initialised.
        Dim translationService As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        exhaustAirTab.Text = translationService.Translate("Extract air")
        supplyAirTab.Text = translationService.Translate("Supply air")
        nameGridColumn.Caption = translationService.Translate("Damper")
    End Sub

    ''' <summary>
    ''' Fügt den Event-Handler für die Controls hinzu.
    ''' </summary>
    Private Sub AddEventHandler()
        AddHandler tabControl.SelectedPageChanged, AddressOf TabControlSelectedPageChanged
    End Sub

    ''' <summary>
    ''' Entfernt den Event-Handler für die Controls.
    ''' </summary>
    Private Sub RemoveEventHandler()
        RemoveHandler tabControl.SelectedPageChanged, AddressOf TabControlSelectedPageChanged
    End Sub

    ''' <summary>
    ''' Aktualisiert die Daten im UserControl.
    ''' </summary>
    ''' <param name="writeToControl">Schreibt bei true die Daten in die Controls.</param>
    Public Sub UpdateData(ByVal writeToControl As Boolean)
        ' With no data the control keeps whatever it last showed and its Enabled state.
        If XGrilleData Is Nothing Then
            Return
        End If

        ' A False argument changes nothing in this method.
        If writeToControl Then
            Me.Enabled = True

            ' The tab handler is detached while the caches are reset and the grid is rebound, and
            ' it is attached again afterwards.
            RemoveEventHandler()

            ' Clearing both tables makes GetSupplyAirDataSource and GetExhaustAirDataSource see
            ' Nothing, so each one recalculates the next time its page is bound.
            supplyAirDataSource = Nothing
            exhaustAirDataSource = Nothing
            UpdateDataSource()

            AddEventHandler()
        End If
    End Sub

    ''' <summary>
    ''' Aktualisiert die Daten im Grid, wenn die Registerkarte gewechselt wird.
    ''' </summary>
    Private Sub TabControlSelectedPageChanged(ByVal sender As Object, ByVal e As EventArgs)
        UpdateDataSource()
    End Sub

    Private Sub UpdateDataSource()
        Dim currentPage As XtraTabPage = tabControl.SelectedTabPage

        ' Wegen Verwendung eines XtraTabControls muss das GridControl verschiebt werden.
        gridControl.Parent = currentPage
        ' A page whose Name matches neither case gets Nothing, which leaves the grid empty.
        gridControl.DataSource = GetDataSourceByPage(currentPage)
    End Sub

    Private Function GetDataSourceByPage(ByVal page As XtraTabPage) As DataTable
        ' The match is on the designer name of the page, so renaming a tab page breaks this
        ' lookup.
        Select Case page.Name
            Case "supplyAirTab"
                Return GetSupplyAirDataSource()
            Case "exhaustAirTab"
                Return GetExhaustAirDataSource()
            Case Else
                Return Nothing
        End Select
    End Function

    Private Function GetSupplyAirDataSource() As DataTable
        ' On the first call both fields are Nothing, so the calculator runs and the table is
        ' built. Later calls return the cached table until UpdateData clears it.
        If supplyAirDataSource Is Nothing OrElse xGrilleOut Is Nothing Then
            UpdateCalculatedValues()
            supplyAirDataSource = CreateDataSource(xGrilleOut.XGrilleAccousticsOutSupply, "supplyAirDataSource")
        End If

        Return supplyAirDataSource
    End Function

    Private Function GetExhaustAirDataSource() As DataTable
        If exhaustAirDataSource Is Nothing OrElse xGrilleOut Is Nothing Then
            ' Recalculating replaces the shared xGrilleOut. A supply table that is already cached
            ' keeps the values it was built from.
            UpdateCalculatedValues()
            exhaustAirDataSource = CreateDataSource(xGrilleOut.XGrilleAccousticsOutExtract, "exhaustAirDataSource")
        End If

        Return exhaustAirDataSource
    End Function

    ''' <summary>
    ''' Builds the displayed table for one air direction from the formatted XGrilleData values. A
    ''' name that matches neither case leaves all six cells empty.
    ''' </summary>
    Private Function CreateDataSource(ByVal out As XGrilleAccousticsOut, ByVal dataSourceName As String) As DataTable
        Dim pressureDropKvsFullOpening As String = String.Empty
        Dim pressureLevelKvsFullOpening As String = String.Empty
        Dim pressureDropKvsHalfOpening As String = String.Empty
        Dim pressureLevelKvsHalfOpening As String = String.Empty
        Dim pressureDropKvsQuarterOpening As String = String.Empty
        Dim pressureLevelKvsQuarterOpening As String = String.Empty

        Select Case dataSourceName
            Case "exhaustAirDataSource"
                pressureDropKvsFullOpening = XGrilleData.AirPressureDropDisplay(XGrilleData.AirPressureDropExhaustAir100Percent.Value)
                pressureLevelKvsFullOpening = XGrilleData.SoundPowerLevelDisplay(XGrilleData.SoundPowerLevelExhaustAir100Percent.Value)
                pressureDropKvsHalfOpening = XGrilleData.AirPressureDropDisplay(XGrilleData.AirPressureDropExhaustAir50Percent.Value)
                pressureLevelKvsHalfOpening = XGrilleData.SoundPowerLevelDisplay(XGrilleData.SoundPowerLevelExhaustAir50Percent.Value)
                pressureDropKvsQuarterOpening = XGrilleData.AirPressureDropDisplay(XGrilleData.AirPressureDropExhaustAir25Percent.Value)
                pressureLevelKvsQuarterOpening = XGrilleData.SoundPowerLevelDisplay(XGrilleData.SoundPowerLevelExhaustAir25Percent.Value)

            Case "supplyAirDataSource"
                pressureDropKvsFullOpening = XGrilleData.AirPressureDropDisplay(XGrilleData.AirPressureDropSupplyAir100Percent.Value)
                pressureLevelKvsFullOpening = XGrilleData.SoundPowerLevelDisplay(XGrilleData.SoundPowerLevelSupplyAir100Percent.Value)
                pressureDropKvsHalfOpening = XGrilleData.AirPressureDropDisplay(XGrilleData.AirPressureDropSupplyAir50Percent.Value)
                pressureLevelKvsHalfOpening = XGrilleData.SoundPowerLevelDisplay(XGrilleData.SoundPowerLevelSupplyAir50Percent.Value)
                pressureDropKvsQuarterOpening = XGrilleData.AirPressureDropDisplay(XGrilleData.AirPressureDropSupplyAir25Percent.Value)
                pressureLevelKvsQuarterOpening = XGrilleData.SoundPowerLevelDisplay(XGrilleData.SoundPowerLevelSupplyAir25Percent.Value)
        End Select

        ' Columns added by name alone hold strings. The three value columns are the readings at
        ' 100, 50 and 25 percent opening.
        Dim dataSource As DataTable = New DataTable(dataSourceName)
        dataSource.Columns.Add("name")
        dataSource.Columns.Add("percent100")
        dataSource.Columns.Add("percent50")
        dataSource.Columns.Add("percent25")
        dataSource.Columns.Add("unit")

        ' Displayed values.
        dataSource.Rows.Add(("∆pt"), pressureDropKvsFullOpening, pressureDropKvsHalfOpening, pressureDropKvsQuarterOpening, "Pa")
        ' The first row is the pressure drop in Pa and the second is the sound power level in
        ' dB(A).
        dataSource.Rows.Add("LWA", pressureLevelKvsFullOpening, pressureLevelKvsHalfOpening, pressureLevelKvsQuarterOpening, "dB(A)")

        Return dataSource
    End Function

    Private Sub UpdateCalculatedValues()
        Dim calc As XGrilleAccousticsCalculator = New XGrilleAccousticsCalculator()
        ' A new calculator is created on each call. Its result replaces the shared cache used by
        ' both pages.
        xGrilleOut = calc.Calculate(XGrilleData)
    End Sub

    ' Bessert die Ladezeit. Die DataSource ist nur auf "Anforderung" neu zu füllen.
    Private supplyAirDataSource As DataTable
    ''' <summary>
    ''' Extract-air counterpart of the supply cache. It stays Nothing until the extract tab is first
    ''' shown after each reset.
    ''' </summary>
    Private exhaustAirDataSource As DataTable
    ''' <summary>
    ''' The last calculator result. It is read when a missing table is built and is replaced on
    ''' every recalculation.
    ''' </summary>
    Private xGrilleOut As XGrilleOut

End Class
