' Data model for minipleat filter panels in special dimensions. It holds serialized ranges for
' width, height and air volume flow, plus a plait height, a construction and two chart images kept
' as bytes. CreateOptionsTable shows the inputs with their allowed ranges. FillResultTable runs
' SpecialDimensionFilterCalculator on this instance and writes its arrays as rows in the user's
' unit system. The translator and settings come from ServiceLocator on each call, and the chart
' images are decoded from their bytes on first use and then cached.
Imports CYSADEX.Core
Imports CYSADEX.Core.Attributes
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Settings
Imports System.Runtime.Serialization
Imports CommonServiceLocator

'Class definiert die Filter-Type
<DataContract()> _
Public Class SpecialDimensionFilterData
    Inherits FilterExtData

    ''' <summary>
    ''' Each MinMaxValue carries a current Value and its allowed MinValue and MaxValue. Volumeflow
    ''' and both tables read from these objects, so they must not be Nothing.
    ''' </summary>
    <DataMember()>
    Private _airVolumeflow As MinMaxValue

    <DataMember()>
    Private _height As MinMaxValue

    <DataMember()>
    Private _width As MinMaxValue

    ''' <summary>
    ''' The plait height is a single value with no range, and the options table shows it in the
    ''' Dimension unit.
    ''' </summary>
    <DataMember()>
    Private _plaitHeight As Double

    <DataMember()>
    Private _construction As Construction

    ''' <summary>
    ''' Only the byte arrays are DataMembers. The SKImage fields below are not serialized, so after
    ''' deserialization they start as Nothing and are rebuilt from these bytes.
    ''' </summary>
    <DataMember()>
    Private _pressureDropImageAsBytes As Byte()

    <DataMember()>
    Private _degreeOfPermeabilityImageAsBytes As Byte()

    Public Property AirVolumeflow() As MinMaxValue
        Get
            Return _airVolumeflow
        End Get
        Set(value As MinMaxValue)
            _airVolumeflow = value
        End Set
    End Property

    Public Property Height() As MinMaxValue
        Get
            Return _height
        End Get
        Set(value As MinMaxValue)
            _height = value
        End Set
    End Property

    Public Property Width() As MinMaxValue
        Get
            Return _width
        End Get
        Set(value As MinMaxValue)
            _width = value
        End Set
    End Property

    Public Property PlaitHeight() As Double
        Get
            Return _plaitHeight
        End Get
        Set(value As Double)
            _plaitHeight = value
        End Set
    End Property

    Public Property Construction() As Construction
        Get
            Return _construction
        End Get
        Set(value As Construction)
            _construction = value
        End Set
    End Property

    ''' <summary>
    ''' These hold the decoded images. They stay Nothing until the matching Get method or Set method
    ''' first fills them.
    ''' </summary>
    Private _pressureDropImage As SkiaSharp.SKImage

    Private _degreeOfPermeabilityImage As SkiaSharp.SKImage

    <NumericData(True, 0, False)>
    Public ReadOnly Property Volumeflow() As Double
        Get
            ' This throws if AirVolumeflow is Nothing. The constructor creates it, but
            ' DataContract deserialization does not run constructors, so the value then comes only
            ' from the serialized data.
            Return AirVolumeflow.Value
        End Get
    End Property

    <GridBrowsable("Volumeflow", Simple:=True, DisplayName:="Volumeflow", DisplayUnit:=CYSADEXGlobalization.eUnit.Airflow, Precision:=0, Type:=GetType(String))>
    <NumericData(False, 0, False)>
    Public Overridable ReadOnly Property AirVolumeflowDisplay() As String
        Get
            Dim value As Double = Volumeflow
            Dim settings = ServiceLocator.Current.GetInstance(Of Settings.ISettingsService)()
            ' clsUnits is built from the current unit system shortcut on each read, so the string
            ' follows the live setting.
            Return New Tools.Interchange.clsUnits(settings.GetSettings(Of Settings.Data.SettingsUnitsData)().SystemOfUnitsShortCut).DisplayValue(value, Tools.Interchange.clsUnits.eUnit.Airflow)
        End Get
    End Property

    Public Sub New()
        MyClass.New(Nothing, "FilterEx")
    End Sub

    Public Sub New(ordercode As ICode, plugInName As String)
        MyBase.New(ordercode, plugInName)
        ' Creating the three ranges up front keeps Volumeflow, CreateOptionsTable and
        ' FillResultTable free of null checks for newly built instances.
        _airVolumeflow = New MinMaxValue()
        _height = New MinMaxValue()
        _width = New MinMaxValue()
    End Sub

    Protected Overrides Sub InitData()
        ' This override does nothing except mark the instance as unchanged.
        IsDirty = False
    End Sub

    Public Overrides Function CreateOptionsTable() As System.Data.DataTable
        Dim translator = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim settings = ServiceLocator.Current.GetInstance(Of Settings.ISettingsService)()
        ' Every row converts with the same clsUnits instance, so all rows in one table use one
        ' unit system.
        Dim settingsUnits = New Tools.Interchange.clsUnits(settings.GetSettings(Of Settings.Data.SettingsUnitsData)().SystemOfUnitsShortCut)

        Dim result = CreateEmptyOptionsTable()

        ' This row translates the construction enum name, and it is the only row that passes a
        ' fourth value, 0.
        result.Rows.Add(translator.Translate("Construction"), translator.Translate(Construction.ToString()), "", 0)

        ' The third column shows the range as "min...max". Each end is converted with DisplayValue
        ' in the Length unit, the same as the current value.
        result.Rows.Add(translator.Translate("Width") & " [" & settingsUnits.Unit(Tools.Interchange.clsUnits.eUnit.Length) & "]", settingsUnits.DisplayValue(Width.Value, Tools.Interchange.clsUnits.eUnit.Length), String.Format("{0}...{1}", settingsUnits.DisplayValue(Width.MinValue, Tools.Interchange.clsUnits.eUnit.Length), settingsUnits.DisplayValue(Width.MaxValue, Tools.Interchange.clsUnits.eUnit.Length)))

        result.Rows.Add(translator.Translate("Height") & " [" & settingsUnits.Unit(Tools.Interchange.clsUnits.eUnit.Length) & "]", settingsUnits.DisplayValue(Height.Value, Tools.Interchange.clsUnits.eUnit.Length), String.Format("{0}...{1}", settingsUnits.DisplayValue(Height.MinValue, Tools.Interchange.clsUnits.eUnit.Length), settingsUnits.DisplayValue(Height.MaxValue, Tools.Interchange.clsUnits.eUnit.Length)))

        ' Plait height and volume flow have no stored range, so their range column is an empty
        ' string.
        result.Rows.Add(translator.Translate("Plait height") & " [" & settingsUnits.Unit(Tools.Interchange.clsUnits.eUnit.Dimension) & "]", settingsUnits.DisplayValue(PlaitHeight, Tools.Interchange.clsUnits.eUnit.Dimension), "")

        result.Rows.Add(translator.Translate("Volume flow") & " [" & settingsUnits.Unit(Tools.Interchange.clsUnits.eUnit.Volumeflow) & "]", settingsUnits.DisplayValue(Volumeflow, Tools.Interchange.clsUnits.eUnit.Volumeflow), "")

        Return result
    End Function


    Public Overrides Function GetPressureDropImage() As SkiaSharp.SKImage
        ' The bytes are decoded only on the first call, and later calls return the cached image
        ' until SetPressureDropImage replaces it.
        If _pressureDropImage Is Nothing Then
            _pressureDropImage = GetByteArrayAsImage(_pressureDropImageAsBytes)
        End If
        Return _pressureDropImage
    End Function

    Public Sub SetPressureDropImage(image As System.Drawing.Image)
        ' The bytes must be stored first because the decode reads them. Decoding at once keeps the
        ' cache in step with the bytes that will be serialized.
        _pressureDropImageAsBytes = GetImageAsByteArray(image)
        _pressureDropImage = GetByteArrayAsImage(_pressureDropImageAsBytes)
    End Sub

    Public Overrides Function GetPressureDropImageTitle() As String
        Return ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate("Differential pressure depending on volume flow")
    End Function

    Public Overrides Function GetDegreeOfPermeabilityImage() As SkiaSharp.SKImage
        If _degreeOfPermeabilityImage Is Nothing Then
            _degreeOfPermeabilityImage = GetByteArrayAsImage(_degreeOfPermeabilityImageAsBytes)
        End If
        Return _degreeOfPermeabilityImage
    End Function

    Public Sub SetDegreeOfPermeabilityImage(image As System.Drawing.Image)
        ' This follows the same order as SetPressureDropImage: store the bytes, then rebuild the
        ' cached image from them.
        _degreeOfPermeabilityImageAsBytes = GetImageAsByteArray(image)
        _degreeOfPermeabilityImage = GetByteArrayAsImage(_degreeOfPermeabilityImageAsBytes)
    End Sub

    Public Overrides Function GetDegreeOfPermeabilityImageTitle() As String
        Return ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate("Degree of permeability depending on volume flow")
    End Function

    Public Overrides Function IsPhotoKeyValid(photoKey As String, phototype As CYSADEX.Core.Model.Media.MediaType) As Boolean
        ' Every photo key and media type is accepted.
        Return True
    End Function

    Public Overrides Function HasSpecificationText() As Boolean
        Return False
    End Function

    Public Overrides Function GetProductHeader() As String
        ' The translated product title is joined with a space to the order code's current
        ' presentation.
        Return ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate("Minipleat filterpanels in special dimensions H13/H14") & " " & OrderCode.CurrentPresentation
    End Function

    Public Overrides Function HasResultTable() As Boolean
        Return True
    End Function

    Public Overrides Function GetResultHeaders() As String()
        Dim translateService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim title As String = translateService.Translate("Rate of volumeflow in %")

        ' The header array has nine entries: the translated title, then eight percentages from 50%
        ' to 120% in steps of 10.
        Return New String() {title, "50%", "60%", "70%", "80%", "90%", "100%", "110%", "120%"}
    End Function

    Public Overrides Sub FillResultTable(result As System.Data.DataTable)
        Dim translateService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim settingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim settingsUnits As Tools.Interchange.clsUnits = New Tools.Interchange.clsUnits(settingsService.GetSettings(Of Core.Settings.Data.SettingsUnitsData)().SystemOfUnitsShortCut)
        Dim calc As New SpecialDimensionFilterCalculator()
        ' The calculator receives this instance, so the results always reflect the ranges current
        ' at the moment of the call.
        Dim calcResults = calc.Calculate(Me)

        ' Each row's label names the unit, and the values are converted to that same unit.
        AddResultTableRow(result, String.Format("{0} [{1}]", translateService.Translate("Volume flow"), settingsUnits.Unit(Tools.Interchange.clsUnits.eUnit.Airflow)), FormatToUnit(calcResults.Volumeflow, settingsUnits, Tools.Interchange.clsUnits.eUnit.Airflow))
        AddResultTableRow(result, String.Format("{0} [{1}]", translateService.Translate("Initial pressure drop"), settingsUnits.Unit(Tools.Interchange.clsUnits.eUnit.Pressure)), FormatToUnit(calcResults.InitialPressureDrop, settingsUnits, Tools.Interchange.clsUnits.eUnit.Pressure))
        ' Efficency skips unit conversion and is printed with four decimals through
        ' FormatToString.
        AddResultTableRow(result, String.Format("{0} [{1}]", translateService.Translate("Arrestance1"), settingsUnits.Unit(Tools.Interchange.clsUnits.eUnit.EfficencyRatio)), FormatToString(calcResults.Efficency, "0.0000"))

    End Sub

    Private Function FormatToUnit(values As Double(), settingsUnits As Tools.Interchange.clsUnits, unit As Tools.Interchange.clsUnits.eUnit) As String()
        ' The output array has the same length as the input, so an empty input gives an empty
        ' result.
        Dim convertedValues As String() = New String(values.Count - 1) {}

        For i As Integer = 0 To values.Count - 1
            convertedValues(i) = settingsUnits.DisplayValue(values(i), unit)
        Next

        Return convertedValues
    End Function

    ''' <summary>
    ''' Format double array to string
    ''' </summary>
    Private Function FormatToString(values As Double(), format As String) As String()
        Dim convertedValues As String() = New String(values.Count - 1) {}

        For i As Integer = 0 To values.Count - 1
            ' The format "0.0000" always gives four decimals, so 0.5 becomes "0.5000". The decimal
            ' separator follows the current culture.
            convertedValues(i) = values(i).ToString(format)
        Next

        Return convertedValues
    End Function

    Public Overrides Function IsResultColumnBold(index As Integer) As Boolean
        ' Against the headers from GetResultHeaders, index 6 is the "100%" column, and it is the
        ' only column drawn in bold.
        Return index = 6
    End Function

    Public Overrides Function GetTechnicalProperties() As IList(Of ITechnicalProperty)
        ' Each call returns a new empty list, so this product has no technical properties.
        Return New List(Of ITechnicalProperty)()
    End Function

End Class

''' <summary>
''' Holds three Double arrays and three Double coefficients with no checks. Nothing here keeps the
''' arrays at equal lengths or matches them to the header columns.
''' </summary>
Public Class SpecialDimensionFilterResultData

    Private _Volumeflow() As Double


    Private _InitialPressureDrop() As Double


    Private _Efficency() As Double


    Private _KoeffA As Double

    Private _KoeffB As Double
    Private _KoeffC As Double

    Public Property Volumeflow() As Double()
        Get
            Return _Volumeflow
        End Get
        Set(value As Double())
            _Volumeflow = value
        End Set
    End Property

    Public Property InitialPressureDrop() As Double()
        Get
            Return _InitialPressureDrop
        End Get
        Set(value As Double())
            _InitialPressureDrop = value
        End Set
    End Property

    Public Property Efficency() As Double()
        Get
            Return _Efficency
        End Get
        Set(value As Double())
            _Efficency = value
        End Set
    End Property

    Public Property KoeffA() As Double
        Get
            Return _KoeffA
        End Get
        Set(value As Double)
            _KoeffA = value
        End Set
    End Property

    Public Property KoeffB() As Double
        Get
            Return _KoeffB
        End Get
        Set(value As Double)
            _KoeffB = value
        End Set
    End Property

    Public Property KoeffC() As Double
        Get
            Return _KoeffC
        End Get
        Set(value As Double)
            _KoeffC = value
        End Set
    End Property

End Class
