' Holds the serialized data of one HEPA filter product: min/max ranges for air volume flow,
' distances and supply-air temperature difference, fixed sizes, and results such as pressure drop,
' sound power level, velocities and temperature differences. The display properties look up the
' unit system in the settings service on every read and format stored values through clsUnits.
' FillDataTable writes labeled rows into a DataTable and hands on to FillResults, and
' GetProductDataText renders that table as text or HTML. When a filter medium is set,
' CreateOrUpdateProductSubItems loads that medium's FilterMediaData, gives it this filter's volume
' flow and attaches it as a sub-item of this item. IsPhotoKeyValid matches photo keys built from
' order code options.
Imports System.Runtime.Serialization
Imports CYSADEX.Core.Attributes
Imports CYSADEX.Core.Extensions

''' <summary>
''' Under DataContract serialization only the DataMember fields are written; the public properties
''' below are not serialized themselves and only expose these fields.
''' </summary>
<Global.System.Runtime.Serialization.DataContractAttribute()> _
Public Class HEPAFilterData
    Inherits CYSADEX.Productgroup.FilterExt.Data.FilterExtData

    ''' <summary>
    ''' The New initializers give a freshly constructed object non-null ranges;
    ''' DataContractSerializer does not run field initializers when it deserializes, so there the
    ''' ranges are whatever the stream holds.
    ''' </summary>
    <DataMember()> _
    Private _airVolumeflow As New CYSADEX.Core.MinMaxValue
    <DataMember()> _
    Private _distanceA As New CYSADEX.Core.MinMaxValue
    <DataMember()> _
    Private _distanceB As New CYSADEX.Core.MinMaxValue
    <DataMember()> _
    Private _distanceH1 As New CYSADEX.Core.MinMaxValue
    <DataMember()> _
    Private _distanceX As New CYSADEX.Core.MinMaxValue
    <DataMember()> _
    Private _singleRowArrangement As Boolean
    <DataMember()> _
    Private _temperatureDifferenceSupplyAir As New CYSADEX.Core.MinMaxValue
    <DataMember()> _
    Private _nominalsizeVDW As String
    <DataMember()> _
    Private _nominalsizeFilterelement As String
    <DataMember()> _
    Private _diameter As Double
    <DataMember()> _
    Private _caseheight As Double
    <DataMember()> _
    Private _weight As Double
    <DataMember()> _
    Private _vmin As Double
    <DataMember()> _
    Private _vmax As Double
    <DataMember()> _
    Private _filterMedium As CYSADEX.Core.Model.IOC.IOrderCode
    <DataMember()> _
    Private _volumeFlowtH1 As Double
    <DataMember()> _
    Private _airpressureDrop As Double
    <DataMember()> _
    Private _LWA As Double
    ''' <summary>
    ''' IsRequired False lets data written without these three members still load, leaving them at
    ''' 0, and FillResults then omits their result rows.
    ''' </summary>
    <DataMember(IsRequired:=False, EmitDefaultValue:=True)> _
    Private _tempDiffH1 As Double
    <DataMember(IsRequired:=False, EmitDefaultValue:=True)> _
    Private _VelocityL As Double
    <DataMember(IsRequired:=False, EmitDefaultValue:=True)> _
    Private _tempDiffL As Double

    ''' <summary>
    ''' Delegates to the two-argument constructor with no order code and the fixed plug-in name
    ''' "FilterEx".
    ''' </summary>
    Public Sub New()
        MyClass.New(Nothing, "FilterEx")
    End Sub

    Public Sub New(ByVal orderCode As CYSADEX.Core.Model.Positions.ICode, ByVal plugInName As String)
        MyBase.New(orderCode, plugInName)
    End Sub

    Public Property LWA As Double
        Get
            Return Me._LWA
        End Get
        Set(ByVal value As Double)
            Me._LWA = value
        End Set
    End Property

    <GridBrowsable("SoundPowerLevel", DisplayName:="Sound power level", DisplayUnit:=CYSADEX.Core.CYSADEXGlobalization.eUnit._dB, Precision:=0, Type:=GetType(String))> _
    <GridEditable(False)> _
    <NumericData(0)> _
    Public ReadOnly Property DisplayLWA As String
        Get
            ' Levels above 15 show as a whole number, so 42.6 gives "43"; 15 or less, including 0
            ' for an unset level, shows "<15".
            Return CYSADEX.Core.Extensions.VBLang.IIf(_LWA > 15, CInt(_LWA).ToString, "<15")
        End Get
    End Property

    <GridEditable(False)> _
    <NumericData(0)> _
    Public Property AirPressureDrop As Double
        Get
            Return Me._airpressureDrop
        End Get
        Set(ByVal value As Double)
            Me._airpressureDrop = value
        End Set
    End Property

    <GridBrowsable("AirPressureDrop", DisplayName:="Pressure drop", DisplayUnit:=CYSADEX.Core.CYSADEXGlobalization.eUnit._Pa, Precision:=0, Type:=GetType(String))> _
    Public ReadOnly Property AirPressureDropDisplay() As String
        Get
            Dim pressureDrop As Double = AirPressureDrop
            ' The unit system is read from the settings each time, so the text follows the current
            ' user setting without caching.
            Dim settingsService As CYSADEX.Core.Settings.ISettingsService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Settings.ISettingsService)()
            ' The stored drop is passed with Pa as its unit and 0 as the last argument, which
            ' matches the Precision of 0 in the grid attribute.
            Return New Tools.Interchange.clsUnits(settingsService.GetSettings(Of CYSADEX.Core.Settings.Data.SettingsUnitsData)(Nothing).SystemOfUnitsShortCut).DisplayValue(pressureDrop, Tools.Interchange.clsUnits.eUnit._Pa, 0)
        End Get
    End Property

    ''' <summary>
    ''' Although the name says volume flow, the grid shows this value as the air velocity column in
    ''' m/s with two decimals, and FillResults prints it as V{h1} in m/s.
    ''' </summary>
    <GridEditable(False)> _
    <GridBrowsable("AirVelocity", DisplayName:="Air velocity", DisplayUnit:=CYSADEX.Core.CYSADEXGlobalization.eUnit._m_per_s, Precision:=2)> _
    <NumericData(2)> _
    Public Property VolumeFlowTH1 As Double
        Get
            Return Me._volumeFlowtH1
        End Get
        Set(ByVal value As Double)
            Me._volumeFlowtH1 = value
        End Set
    End Property

    Public Property NominalsizeFilterelement() As String
        Get
            Return Me._nominalsizeFilterelement
        End Get
        Set(ByVal value As String)
            Me._nominalsizeFilterelement = value
        End Set
    End Property

    Public Property NominalsizeVDW() As String
        Get
            Return Me._nominalsizeVDW
        End Get
        Set(ByVal value As String)
            Me._nominalsizeVDW = value
        End Set
    End Property

    Public Property Diameter() As Double
        Get
            Return Me._diameter
        End Get
        Set(ByVal value As Double)
            Me._diameter = value
        End Set
    End Property

    Public Property Caseheight() As Double
        Get
            Return Me._caseheight
        End Get
        Set(ByVal value As Double)
            Me._caseheight = value
        End Set
    End Property

    Public Property Weight() As Double
        Get
            Return Me._weight
        End Get
        Set(ByVal value As Double)
            Me._weight = value
        End Set
    End Property

    Public Property Vmin() As Double
        Get
            Return Me._vmin
        End Get
        Set(ByVal value As Double)
            Me._vmin = value
        End Set
    End Property

    Public Property Vmax() As Double
        Get
            Return Me._vmax
        End Get
        Set(ByVal value As Double)
            Me._vmax = value
        End Set
    End Property

    Public Property AirVolumeflow As CYSADEX.Core.MinMaxValue
        Get
            Return Me._airVolumeflow
        End Get
        Set(ByVal value As CYSADEX.Core.MinMaxValue)
            Me._airVolumeflow = value
        End Set
    End Property

    Public Property DistanceA As CYSADEX.Core.MinMaxValue
        Get
            Return Me._distanceA
        End Get
        Set(ByVal value As CYSADEX.Core.MinMaxValue)
            Me._distanceA = value
        End Set
    End Property

    Public Property DistanceH1 As CYSADEX.Core.MinMaxValue
        Get
            Return Me._distanceH1
        End Get
        Set(ByVal value As CYSADEX.Core.MinMaxValue)
            Me._distanceH1 = value
        End Set
    End Property

    Public Property DistanceX As CYSADEX.Core.MinMaxValue
        Get
            Return Me._distanceX
        End Get
        Set(ByVal value As CYSADEX.Core.MinMaxValue)
            Me._distanceX = value
        End Set
    End Property

    Public Property DistanceB As CYSADEX.Core.MinMaxValue
        Get
            Return Me._distanceB
        End Get
        Set(ByVal value As CYSADEX.Core.MinMaxValue)
            Me._distanceB = value
        End Set
    End Property

    Public Property SingleRowArrangement As Boolean
        Get
            Return Me._singleRowArrangement
        End Get
        Set(ByVal value As Boolean)
            Me._singleRowArrangement = value
        End Set
    End Property

    Public Property TemperatureDifferenceSupplyAir As CYSADEX.Core.MinMaxValue
        Get
            Return Me._temperatureDifferenceSupplyAir
        End Get
        Set(ByVal value As CYSADEX.Core.MinMaxValue)
            Me._temperatureDifferenceSupplyAir = value
        End Set
    End Property

    <NumericData(True, 0, False)> _
    Public ReadOnly Property Volumeflow() As Double
        Get
            ' Treats the stored range value as L/s and converts it from SI to the unit system set
            ' for the user interface.
            Return CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.ISystemOfUnitsConversionService)().ConvertFromSItoUI(_airVolumeflow.Value, Tools.Interchange.clsUnits.eUnit._L_per_s)
        End Get
    End Property

    <NumericData(False, 0, False)> _
    <GridBrowsable("Volumeflow", Simple:=True, DisplayName:="Volumeflow", DisplayUnit:=CYSADEX.Core.CYSADEXGlobalization.eUnit._m3_per_h, Precision:=0, Type:=GetType(String))> _
    Public Overridable ReadOnly Property AirVolumeflowDisplay As String
        Get
            Dim settingsService As CYSADEX.Core.Settings.ISettingsService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Settings.ISettingsService)()
            ' Unlike Volumeflow, this formats the same stored value with m³/h as its unit and 0 as
            ' the last argument, and it looks up the settings on every read.
            Return New Tools.Interchange.clsUnits(settingsService.GetSettings(Of CYSADEX.Core.Settings.Data.SettingsUnitsData)(Nothing).SystemOfUnitsShortCut).DisplayValue(_airVolumeflow.Value, Tools.Interchange.clsUnits.eUnit._m3_per_h, 0)
        End Get
    End Property

    Public Property FilterMedium As CYSADEX.Core.Model.IOC.IOrderCode
        Get
            Return Me._filterMedium
        End Get
        Set(ByVal value As CYSADEX.Core.Model.IOC.IOrderCode)
            Me._filterMedium = value
        End Set
    End Property

    Public Property TempDiffH1 As Double
        Get
            Return Me._tempDiffH1
        End Get
        Set(ByVal value As Double)
            Me._tempDiffH1 = value
        End Set
    End Property

    Public Property VelocityL As Double
        Get
            Return Me._VelocityL
        End Get
        Set(ByVal value As Double)
            Me._VelocityL = value
        End Set
    End Property

    Public Property TempDiffL As Double
        Get
            Return Me._tempDiffL
        End Get
        Set(ByVal value As Double)
            Me._tempDiffL = value
        End Set
    End Property

    Public Overrides Sub CreateOrUpdateProductSubItems(ByVal itm As CYSADEX.Core.Model.Projects.AbstractItem)
        ' Without a filter medium nothing happens, so no sub-item exists for a filter that has no
        ' medium.
        If Not FilterMedium Is Nothing Then
            Dim uiDataService As CYSADEX.Core.Services.UI.IDataService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Services.UI.IDataService)()
            Dim projectService As CYSADEX.Core.Services.IProjectService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Services.IProjectService)()
            ' Loads the medium's product data by its order code and series; it is then cast to
            ' FilterMediaData for the two calls below.
            Dim subProductData As FilterExtData = uiDataService.GetDataByOrderCode(Of FilterExtData)(New CYSADEX.Core.ProductData.OrderCodeWrapper(FilterMedium), FilterMedium.Serie)
            ' SetProductData runs first, so the media data already carries this filter's volume
            ' flow when CalculatePressureDrop is called on it.
            SetProductData(TryCast(subProductData, FilterMediaData))
            FilterMediaData.CalculatePressureDrop(TryCast(subProductData, FilterMediaData))
            Dim pos As String = Nothing
            ' The sub-item is attached to this item's Id and gets the same quantity.
            projectService.CreateSubItem(Me.Id, pos, Me.Quantity, subProductData)
        End If
    End Sub

    Private Sub SetProductData(ByVal mediaData As FilterMediaData)
        ' Only the current value of the range is copied, not its minimum or maximum.
        mediaData.AirVolumeflow = AirVolumeflow.Value
        mediaData.IsReadOnly = True
        ' Marks the media data read-only and switches its order code to the "Subproduct" rule set
        ' before it becomes a sub-item.
        mediaData.OrderCode.SetRuleSetName("Subproduct")
    End Sub

    Public Overrides Sub FillDataTable(result As System.Data.DataTable)
        Dim unitsService As CYSADEX.Core.Settings.ISettingsService = CommonServiceLocator.ServiceLocator.Current.GetInstance(GetType(CYSADEX.Core.Settings.ISettingsService))
        ' Builds one clsUnits for the current unit system and shares it with FillResults, so every
        ' row uses the same units.
        Dim clsUnit As New Tools.Interchange.clsUnits(unitsService.GetSettings(Of CYSADEX.Core.Settings.Data.SettingsUnitsData).SystemOfUnitsShortCut)

        ' Volume flow is formatted as an L/s value with a space between number and unit.
        AddDataTableRow(result, "Volume flow", clsUnit.valueWithUnitsToString(AirVolumeflow.Value, Tools.Interchange.clsUnits.eUnit._L_per_s, " "), "", ":")
        ' The pressure drop is shown as the display value followed by the unit symbol for Pa.
        AddDataTableRow(result, "Δp", String.Format("{0} {1}", clsUnit.DisplayValue(AirPressureDrop, Tools.Interchange.clsUnits.eUnit._Pa), clsUnit.Unit(Tools.Interchange.clsUnits.eUnit._Pa)), "", ":")
        FillResults(result, clsUnit)

    End Sub

    Protected Sub FillResults(result As System.Data.DataTable, ByVal units As Tools.Interchange.clsUnits)
        Dim translationService As CYSADEX.Core.ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.ITranslatingService)()

        Dim calculationOk As Boolean = True
        ' Equals is used on purpose, because Double.NaN.Equals(Double.NaN) is True while the =
        ' operator is False for NaN, so a NaN flow marks the input as not calculable.
        If AirVolumeflow.Value.Equals(Double.NaN) Then calculationOk = False

        ' Empty rows separate the distance, temperature and result sections of the table.
        AddEmptyDataTableRow(result)

        Const Title_Dist As String = "Spacing/Distances"
        AddDataTableRow(result, Title_Dist, " ", "", ":")
        AddDataTableRow(result, "A", units.valueWithUnitsToString(DistanceA.Value, Tools.Interchange.clsUnits.eUnit._mm, " "), "", String.Empty)
        ' The braces in labels such as H{1} are removed later by GetProductDataText, so the
        ' rendered label reads "H1".
        AddDataTableRow(result, "H{1}", units.valueWithUnitsToString(DistanceH1.Value, Tools.Interchange.clsUnits.eUnit._mm, " "), "", String.Empty)
        AddDataTableRow(result, "X", units.valueWithUnitsToString(DistanceX.Value, Tools.Interchange.clsUnits.eUnit._mm, " "), "", String.Empty)
        ' Distance B counts only for a multi-row arrangement; there a NaN B also blocks the
        ' results, while a single-row filter ignores B entirely.
        If Not SingleRowArrangement Then
            If DistanceB.Value.Equals(Double.NaN) Then calculationOk = False
            AddDataTableRow(result, "B", units.valueWithUnitsToString(DistanceB.Value, Tools.Interchange.clsUnits.eUnit._mm, " "), "", String.Empty)
            AddDataTableRow(result, "single row arrangement", translationService.Translate("No"), "", String.Empty)
        Else
            AddDataTableRow(result, "single row arrangement", translationService.Translate("Yes"), "", String.Empty)
        End If

        AddEmptyDataTableRow(result)
        ' Replacing "[%1]" with a space turns the title into "Temperature difference" followed by
        ' two spaces.
        Dim titleTempDiff As String = "Temperature difference [%1]".Replace("[%1]", " ")
        AddDataTableRow(result, titleTempDiff, " ", "", ":")
        AddDataTableRow(result, "Δt{z}", units.valueWithUnitsToString(_temperatureDifferenceSupplyAir.Value, Tools.Interchange.clsUnits.eUnit._K, " "), "", String.Empty)

        AddEmptyDataTableRow(result)
        ' With valid input the results are listed; otherwise one row asks the user to correct the
        ' volume flow or distance B.
        If calculationOk Then
            AddDataTableRow(result, "Results", " ", "", ":")
            AddDataTableRow(result, "V{h1}", units.valueWithUnitsToString(VolumeFlowTH1, Tools.Interchange.clsUnits.eUnit._m_per_s, " "), "", String.Empty)
            ' Optional results are skipped at their default: the temperature differences when
            ' exactly 0 and VelocityL unless it is positive, so data without these members adds no
            ' rows.
            If TempDiffH1 <> 0 Then AddDataTableRow(result, "Δt{h1}", units.valueWithUnitsToString(TempDiffH1, Tools.Interchange.clsUnits.eUnit._K, " "), "", String.Empty)
            If VelocityL > 0 Then AddDataTableRow(result, "V{L}", units.valueWithUnitsToString(VelocityL, Tools.Interchange.clsUnits.eUnit._m_per_s, " "), "", String.Empty)
            If TempDiffL <> 0 Then AddDataTableRow(result, "Δt{L}", units.valueWithUnitsToString(TempDiffL, Tools.Interchange.clsUnits.eUnit._K, " "), "", String.Empty)
        Else
            AddDataTableRow(result, "Results", " ", "", ":")
            ' The message label and both field names go through the translation service, and the
            ' names are joined with a slash.
            AddDataTableRow(result, translationService.Translate("Please correct the input."), String.Format("{0}/{1}", translationService.Translate("Volumeflow"), translationService.Translate("Distance B")), "", String.Empty)
        End If


    End Sub


    Public Overrides Function IsPhotoKeyValid(photoKey As String, phototype As CYSADEX.Core.Model.Media.MediaType) As Boolean
        ' Base key is series and first option of part 0, for example "S-A" for series "S" and
        ' option "A".
        Dim key As String = String.Format("{0}-{1}", OrderCode.Serie, OrderCode.GetPart(0).GetOption(0).CurrentPresentation)
        ' No check below returns early and none resets result to False, so the key is accepted
        ' when any of its forms matches.
        Dim result As Boolean = False

        'photo for HEPA media is based on Framesize and Filtermedium
        If Not FilterMedium Is Nothing AndAlso photoKey = String.Format("{0}+{1}-{2}", key, FilterMedium.Serie, FilterMedium.GetPart(0).GetOption(1).CurrentPresentation) Then result = True

        'photo is based on framesize
        If photoKey = String.Format("{0}+{1}", key, OrderCode.GetPart(0).GetOption(2).CurrentPresentation) Then
            ' Frame-size forms are "S-A+F" with option 2 of part 0, or "S-A+F+P" with option 0 of
            ' part 1 added.
            result = True
        ElseIf photoKey = String.Format("{0}+{1}+{2}", key, OrderCode.GetPart(0).GetOption(2).CurrentPresentation, OrderCode.GetPart(1).GetOption(0).CurrentPresentation) Then
            result = True
        End If

        ' The bare base key counts only when a silhouette is asked for.
        If photoKey = key AndAlso phototype = Core.Model.Media.MediaType.Silhouette Then
            result = True
        End If


        Return result
    End Function

    Public Overrides Function GetProductDataText(ByVal html As Boolean) As String
        Dim properties As New DataTable
        ' Three string columns, Parameter, Value1 and Value2, are the shape FillDataTable writes
        ' its rows into.
        properties.Columns.Add("Parameter", Type.GetType("System.String"))
        properties.Columns.Add("Value1", Type.GetType("System.String"))
        properties.Columns.Add("Value2", Type.GetType("System.String"))
        FillDataTable(properties)
        ' Removing every brace turns labels such as "Δt{h1}" into "Δth1"; braces inside values are
        ' removed as well.
        Return properties.AsTextTable(html).Replace("{", String.Empty).Replace("}", String.Empty)
    End Function
End Class
