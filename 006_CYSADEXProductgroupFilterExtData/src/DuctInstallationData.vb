' Holds duct installation values as a FilterExtData data contract. It keeps a stored air volume
' flow and an optional user input that overrides it whenever the input holds a real number.
' Volumeflow, AirVolumeflowDisplay and FillDataTable each apply that override rule. They then
' fetch the current unit settings through the service locator and convert from cubic metres per
' hour, so an ISettingsService must be registered before they run. IsPhotoKeyValid builds its key
' from the order code series and from parts 0 and 1. Subclasses replace that photo key rule.
Imports System.Data
Imports System.Drawing.Design
Imports System.Runtime.Serialization

Imports CYSADEX.Core
Imports CYSADEX.Core.Attributes
Imports CYSADEX.Core.CYSADEXGlobalization
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data

Imports CommonServiceLocator

Imports Tools.Interchange.clsUnits

<DataContract()>
Public Class DuctInstallationData
    Inherits FilterExtData

#Region "Fields"

    <DataMember()> Private _airVolumeflow As Double
    ''' <summary>
    ''' Both Nothing and NaN mean "no input", and every reader here tests for both.
    ''' DataContractSerializer does not run field initializers, so a deserialized object that lacks
    ''' this member holds Nothing rather than NaN, and that is still treated as no input.
    ''' </summary>
    <DataMember()> Private _inputAirVolumeflow As New Nullable(Of Double)(Double.NaN)
    <DataMember()> Private _casingDepth As Single
    <DataMember()> Private _casingBorder As Single
    <DataMember()> Private _edgeLength As Single
    <DataMember()> Private _brace As Single
    <DataMember()> Private _cellFrameHorizontal As Double
    <DataMember()> Private _cellFrameVertical As Double
    <DataMember()> Private _hasTopLeftOrigin As Boolean
    ''' <summary>
    ''' Starts at -1 rather than 0 for objects built through a constructor.
    ''' </summary>
    <DataMember()> Private _filterTyp As Integer = -1
    <DataMember()> Private _filterTypeVolumeFlow As Double
    ''' <summary>
    ''' The min and max are only stored; setting InputAirVolumeFlow does not check the value against
    ''' them.
    ''' </summary>
    <DataMember()> Private _inputAirVolumeflowMax As Double
    <DataMember()> Private _inputAirVolumeflowMin As Double

#End Region

#Region "Properties"

    Public Property AirVolumeflow() As Double
        Get
            Return _airVolumeflow
        End Get
        Set(ByVal value As Double)
            _airVolumeflow = value
        End Set
    End Property

    ''' <summary>
    ''' Setting Nothing or NaN makes the readers fall back to AirVolumeflow.
    ''' </summary>
    Public Property InputAirVolumeFlow As Nullable(Of System.Double)
        Get
            Return _inputAirVolumeflow
        End Get
        Set(value As Nullable(Of System.Double))
            _inputAirVolumeflow = value
        End Set
    End Property

    Public Property InputAirVolumeFlowMin As Double
        Get
            Return _inputAirVolumeflowMin
        End Get
        Set(value As Double)
            _inputAirVolumeflowMin = value
        End Set
    End Property

    Public Property InputAirVolumeFlowMax As Double
        Get
            Return _inputAirVolumeflowMax
        End Get
        Set(value As Double)
            _inputAirVolumeflowMax = value
        End Set
    End Property

    <NumericData(True)>
    Public ReadOnly Property Volumeflow() As Double
        Get

            ' If the input is NaN and the stored value is 1200, vol becomes 1200. If the input is
            ' 900, vol becomes 900 whatever the stored value is.
            Dim vol = Double.NaN

            If (_inputAirVolumeflow.HasValue AndAlso Not Double.IsNaN(_inputAirVolumeflow.Value)) Then
                vol = _inputAirVolumeflow.Value
            Else
                vol = _airVolumeflow
            End If

            ' The units settings are looked up again on every read, so a change to the unit system
            ' shows up on the next read without refreshing this object.
            Dim settings As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
            Dim settingsUnits As SettingsUnitsData = settings.GetSettings(Of SettingsUnitsData)(Nothing)

            Dim unit As Tools.Interchange.clsUnits = New Tools.Interchange.clsUnits(settingsUnits.SystemOfUnitsShortCut)
            ' Treats vol as cubic metres per hour and returns it as a number in the configured
            ' system of units.
            Return unit.Value(vol, Tools.Interchange.clsUnits.eUnit.CubicMeterPerHour)
        End Get
    End Property

    <GridBrowsable("Volumeflow", Simple:=True, DisplayName:="Volumeflow", DisplayUnit:=CYSADEX.Core.CYSADEXGlobalization.eUnit.CubicMeterPerHour, Precision:=0, Type:=GetType(String))>
    <NumericData(False)>
    Public Overridable ReadOnly Property AirVolumeflowDisplay As String
        Get
            ' Uses the same input-over-stored rule as Volumeflow, but on the base value. The 0 decimals
            ' here match Precision:=0 in the attribute, and the two should be kept in step.
            Dim valBase As Double = If(_inputAirVolumeflow.HasValue AndAlso Not Double.IsNaN(_inputAirVolumeflow.Value), _inputAirVolumeflow.Value, _airVolumeflow)
            ' The same settings lookup as in Volumeflow, repeated for each read.
            Dim settings As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
            Dim settingsUnits As SettingsUnitsData = settings.GetSettings(Of SettingsUnitsData)(Nothing)

            Dim unit As Tools.Interchange.clsUnits = New Tools.Interchange.clsUnits(settingsUnits.SystemOfUnitsShortCut)
            Return unit.DisplayValue(valBase, Tools.Interchange.clsUnits.eUnit.CubicMeterPerHour, 0)
        End Get
    End Property

    Public Property CasingDepth() As Single
        Get
            Return _casingDepth
        End Get
        Set(ByVal value As Single)
            _casingDepth = value
        End Set
    End Property

    Public Property CasingBorder() As Single
        Get
            Return _casingBorder
        End Get
        Set(ByVal value As Single)
            _casingBorder = value
        End Set
    End Property

    Public Property EdgeLength() As Single
        Get
            Return _edgeLength
        End Get
        Set(ByVal value As Single)
            _edgeLength = value
        End Set
    End Property

    Public Property Brace() As Single
        Get
            Return _brace
        End Get
        Set(ByVal value As Single)
            _brace = value
        End Set
    End Property

    Public Property CellFrameHorizontal() As Double
        Get
            Return _cellFrameHorizontal
        End Get
        Set(ByVal value As Double)
            _cellFrameHorizontal = value
        End Set
    End Property

    Public Property CellFrameVertical() As Double
        Get
            Return _cellFrameVertical
        End Get
        Set(ByVal value As Double)
            _cellFrameVertical = value
        End Set
    End Property

    Public Property HasTopLeftOrigin() As Boolean
        Get
            Return _hasTopLeftOrigin
        End Get
        Set(ByVal value As Boolean)
            _hasTopLeftOrigin = value
        End Set
    End Property

    ''' <summary>
    ''' The property name differs from the field _filterTyp; the serialized name follows the field.
    ''' </summary>
    Public Property FilterType As Integer
        Get
            Return _filterTyp
        End Get
        Set(ByVal value As Integer)
            _filterTyp = value
        End Set
    End Property

    Public Property FilterTypeVolumeFlow As Double
        Get
            Return _filterTypeVolumeFlow
        End Get
        Set(ByVal value As Double)
            _filterTypeVolumeFlow = value
        End Set
    End Property

#End Region

#Region "Ctor"

    ''' <summary>
    ''' Passes Nothing as the order code, and IsPhotoKeyValid dereferences OrderCode.
    ''' </summary>
    Public Sub New()
        Me.New(Nothing, "FilterEx")
    End Sub

    Public Sub New(ByVal orderCode As ICode, ByVal plugInName As String)
        MyBase.New(orderCode, plugInName)
    End Sub

#End Region

#Region "Public methods"

    ''' <summary>
    ''' Writes a single row, labelled "Volume flow", into the table given by the caller. None of the
    ''' casing or frame dimensions are written.
    ''' </summary>
    Public Overrides Sub FillDataTable(ByVal result As DataTable)
        Dim settingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim settingsUnits As SettingsUnitsData = settingsService.GetSettings(Of SettingsUnitsData)(Nothing)
        ' The NaN start value is always replaced by one of the two branches below.
        Dim valBase As Double = Double.NaN
        Dim unit = New Tools.Interchange.clsUnits(settingsUnits.SystemOfUnitsShortCut)

        If (_inputAirVolumeflow.HasValue AndAlso Not Double.IsNaN(_inputAirVolumeflow.Value)) Then
            valBase = _inputAirVolumeflow.Value
        Else
            valBase = _airVolumeflow
        End If

        ' The value is converted to the configured unit system and joined to its unit with a
        ' space.
        AddDataTableRow(result, "Volume flow", unit.valueWithUnitsToString(valBase, Tools.Interchange.clsUnits.eUnit.CubicMeterPerHour, " "), "", ":")
    End Sub

    ''' <summary>
    ''' A detailed key is made of the series, "-", part 0 option 0, "x" and the third "x"-separated
    ''' segment of part 1 option 0. With series "ABC", part 0 "P0" and part 1 "592x592x300", the
    ''' detailed key is "ABC-P0x300".
    ''' </summary>
    Public Overrides Function IsPhotoKeyValid(ByVal photoKey As String, ByVal phototype As MediaType) As Boolean
        Dim result As Boolean
        ' The split runs before any comparison. Even a match on the bare series therefore needs
        ' part 1 to exist with at least three "x"-separated segments; with fewer, index 2 throws.
        Dim option1 = Me.OrderCode.GetPart(1).GetOption(0).CurrentPresentation
        Dim strOption1Splitted = option1.Split(New Char() {"x"c})
        If (photoKey = Me.OrderCode.Serie) Then
            result = True
        Else
            If (photoKey = Me.OrderCode.Serie + "-" + Me.OrderCode.GetPart(0).GetOption(0).CurrentPresentation + "x" + strOption1Splitted(2)) Then
                result = True
            Else
                result = False
            End If
        End If

        ' Compares against the same key as the branch above, so the result for CAD media is the
        ' same as for other media types.
        If phototype = MediaType.CAD Then
            Dim sKey As String = Me.OrderCode.Serie + "-" + Me.OrderCode.GetPart(0).GetOption(0).CurrentPresentation + "x" + strOption1Splitted(2)
            If photoKey = sKey Then
                result = True
            End If
        End If

        Return result
    End Function

#End Region

End Class
