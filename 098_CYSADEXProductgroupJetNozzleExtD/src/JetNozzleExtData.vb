' Holds the saved inputs and results of one jet nozzle selection for an order code, and turns them
' into grid columns, a printable report, a two-column text table and a list of technical
' properties. Inputs are MinMaxValue fields plus flags; the result doubles are only stored and
' read here, through plain setters. Every display path resolves ISettingsService on each call and
' builds a clsUnits for the selected system of units, so stored values are converted only when
' shown. OperationType and BlowingAgainstEachOther decide which photos are valid and which rows
' are printed, and the first option of order code part 0 hides axial values.
Imports System.Runtime.Serialization
Imports CYSADEX.Core
Imports CYSADEX.Core.Attributes
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.ProductData.Services
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports Tools.Interchange
Imports CSL = CommonServiceLocator.ServiceLocator

''' <summary>
''' The JetNozzleExtData-Class provides all Data which has to saved and also could be loaded.
''' </summary>
<DataContract>
Public Class JetNozzleExtData
    Inherits AbstractProductData

    ''' <summary>
    ''' Only hands the order code and plug-in name to the base class. The field initializers give a
    ''' new selection its default inputs, while the result fields start at 0.
    ''' </summary>
    Public Sub New(ByVal orderCode As ICode, ByVal plugInName As String)
        MyBase.New(orderCode, plugInName)
    End Sub


    ''' <summary>
    ''' A new VDIDataFactory is created on every call and looked up by the current OrderCode, so
    ''' nothing is cached on this object.
    ''' </summary>
    Public Overrides Function GetVDIData() As IVDIData
        Return New VDIDataFactory().GetVDIDataForOrdercode(OrderCode)
    End Function
    ''' <summary>
    ''' Operation type drives IsPhotoKeyValid and GetProductDataText. "A" gets the full cooling and
    ''' heating layout, "B" a reduced heating layout, and any other value only the volume flow row.
    ''' DataContractSerializer creates instances without running field initializers. A member
    ''' missing from saved data therefore comes back as Nothing, 0 or False instead of the defaults
    ''' written here.
    ''' </summary>
    <DataMember> Private _OperationType As String = "A"
    ''' <summary>
    ''' Each MinMaxValue is built from three numbers, and in every field here the first lies between
    ''' the second and third. For example, 180 lies within 55 and 450, and -8 lies within -12 and 0.
    ''' The distances use Double.MaxValue as their third number.
    ''' </summary>
    <DataMember> Private _Volumeflow As New MinMaxValue(180, 55, 450)
    <DataMember> Private _DistanceA As New MinMaxValue(10, 5, Double.MaxValue)
    <DataMember> Private _DistanceB As New MinMaxValue(5, 0, Double.MaxValue)
    <DataMember> Private _DistanceH As New MinMaxValue(2.2, 0, Double.MaxValue)
    <DataMember> Private _AlphaCool As New MinMaxValue(30, 0, 30)
    <DataMember> Private _DeltaTCool As New MinMaxValue(-8, -12, 0)
    <DataMember> Private _AlphaHeat As New MinMaxValue(-15, -30, 0)
    <DataMember> Private _DeltaTHeat As New MinMaxValue(4, 0.1, 20)
    <DataMember> Private _BlowingAgainstEachOther As Boolean = False
    ''' <summary>
    ''' Plain doubles, not MinMaxValue. Both are printed with the mPs unit in the text table for
    ''' operation types "A" and "B".
    ''' </summary>
    <DataMember> Private _vK1 As Double = 5
    <DataMember> Private _vK2 As Double = 3
    ''' <summary>
    ''' The result fields below have no initializer, so a new instance holds 0 in them, not NaN. The
    ''' NaN checks in the display properties and in GetTechnicalProperties therefore skip a value
    ''' only after other code has set it to NaN.
    ''' </summary>
    <DataMember> Private _DistanceLCool As Double
    <DataMember> Private _DistanceH1Cool As Double
    <DataMember> Private _DistanceH2Cool As Double
    <DataMember> Private _DistanceYCool As Double
    <DataMember> Private _AirVelocityAtLCool As Double
    <DataMember> Private _AirVelocityAtH1Cool As Double
    <DataMember> Private _DeltaTAtLCool As Double
    <DataMember> Private _DeltaTAtH1Cool As Double
    <DataMember> Private _Induction As Double
    <DataMember> Private _DistanceLHeat As Double
    <DataMember> Private _DistanceLsHeat As Double
    <DataMember> Private _DistanceH1Heat As Double
    <DataMember> Private _DistanceH1sHeat As Double
    <DataMember> Private _DistanceH2Heat As Double
    <DataMember> Private _DistanceYHeat As Double
    <DataMember> Private _AirVelocityAtLHeat As Double
    <DataMember> Private _AirVelocityAtH1Heat As Double
    <DataMember> Private _DeltaTAtLHeat As Double
    <DataMember> Private _DeltaTAtH1Heat As Double
    <DataMember> Private _DistanceLMax As Double
    ''' <summary>
    ''' Only has an effect when HasDOption is true. It then picks 0.65 over 0.75 in
    ''' BobcupFactorAirVelocity and chooses which swirl-cover note ends the text table.
    ''' </summary>
    <DataMember> Private _HasBobcup As Boolean = True
    <DataMember> Private _SoundPowerAxialCooling As Double
    <DataMember> Private _PressureDropAxialCooling As Double
    <DataMember> Private _SoundPowerAxialHeating As Double
    <DataMember> Private _PressureDropAxialHeating As Double
    <DataMember> Private _SoundPowerBranchCooling As Double
    <DataMember> Private _PressureDropBranchCooling As Double
    <DataMember> Private _SoundPowerBranchHeating As Double
    <DataMember> Private _PressureDropBranchHeating As Double

    ''' <summary>
    ''' Converts the stored volume flow, passed as m3_h, into the user's system of units with zero
    ''' decimals. Unlike the other display columns it has no NaN check and no order-code check.
    ''' Settings are fetched anew on each read, so a change of unit system shows up on the next
    ''' read.
    ''' </summary>
    <GridBrowsable("Volumeflow", Simple:=True, DisplayName:="Volumeflow", DisplayUnit:=CYSADEXGlobalization.eUnit.AirVolumeflowDiffuser, Precision:=0, Type:=GetType(String))>
    <NumericData(True, 0, False)>
    Public Overridable ReadOnly Property AirVolumeflowDisplay As String
        Get
            Dim SettingsService = CSL.Current.GetInstance(Of ISettingsService)()
            Dim _Units As New clsUnits(SettingsService.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)
            Return _Units.DisplayValue(_Volumeflow.Value, clsUnits.eUnit.m3_h, 0)
        End Get
    End Property


    ''' <summary>
    ''' The axial columns return an empty cell whenever the first option of order code part 0 has a
    ''' non-empty presentation, so a computed axial value stays hidden in that configuration.
    ''' Otherwise a NaN result also gives an empty cell, and any other value is converted from hPa
    ''' into the selected unit system.
    ''' </summary>
    <GridBrowsable("Pressure drop axial installation cooling", DisplayName:="Pressure drop axial installation cooling", DisplayUnit:=CYSADEXGlobalization.eUnit.AirPressureDrop, Precision:= -1, Type:=GetType(String))>
    <NumericData(True, 0, False)>
    Public Overridable ReadOnly Property PressureDropAxialCoolingDisplay As String
        Get
            If Not String.IsNullOrEmpty(OrderCode.GetPart(0).GetOption(0).CurrentPresentation) Then
                Return String.Empty
            Else
                If (Double.IsNaN(_PressureDropAxialCooling)) Then Return String.Empty
                Dim SettingsService = CSL.Current.GetInstance(Of ISettingsService)()
                Dim _Units As New clsUnits(SettingsService.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)
                Return _Units.DisplayValue(_PressureDropAxialCooling, clsUnits.eUnit.hPa)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Follows the same order as the pressure drop column: the order-code check first, then NaN,
    ''' then conversion from dBA. GetProductDataText reuses this string for its sound power rows.
    ''' </summary>
    <GridBrowsable("Sound power axial installation cooling", DisplayName:="Sound power axial installation cooling", DisplayUnit:=CYSADEXGlobalization.eUnit.SoundPowerLevel, Precision:=0, Type:=GetType(String))>
    <NumericData(True, 0, False)>
    Public Overridable ReadOnly Property SoundPowerAxialCoolingDisplay As String
        Get
            If Not String.IsNullOrEmpty(OrderCode.GetPart(0).GetOption(0).CurrentPresentation) Then
                Return String.Empty
            Else
                If (Double.IsNaN(_SoundPowerAxialCooling)) Then Return String.Empty
                Dim SettingsService = CSL.Current.GetInstance(Of ISettingsService)()
                Dim _Units As New clsUnits(SettingsService.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)
                Return _Units.DisplayValue(_SoundPowerAxialCooling, clsUnits.eUnit.dBA)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Same order-code and NaN checks as the cooling variant, applied to the heating result.
    ''' </summary>
    <GridBrowsable("Pressure drop axial installation heating", DisplayName:="Pressure drop axial installation heating", DisplayUnit:=CYSADEXGlobalization.eUnit.AirPressureDrop, Precision:= -1, Type:=GetType(String))>
    <NumericData(True, 0, False)>
    Public Overridable ReadOnly Property PressureDropAxialHeatingDisplay As String
        Get
            If Not String.IsNullOrEmpty(OrderCode.GetPart(0).GetOption(0).CurrentPresentation) Then
                Return String.Empty
            Else
                If (Double.IsNaN(_PressureDropAxialHeating)) Then Return String.Empty
                Dim SettingsService = CSL.Current.GetInstance(Of ISettingsService)()
                Dim _Units As New clsUnits(SettingsService.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)
                Return _Units.DisplayValue(_PressureDropAxialHeating, clsUnits.eUnit.hPa)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Same order-code and NaN checks as the cooling sound power column, applied to the heating
    ''' result.
    ''' </summary>
    <GridBrowsable("Sound power axial installation heating", DisplayName:="Sound power axial installation heating", DisplayUnit:=CYSADEXGlobalization.eUnit.SoundPowerLevel, Precision:=0, Type:=GetType(String))>
    <NumericData(True, 0, False)>
    Public Overridable ReadOnly Property SoundPowerAxialHeatingDisplay As String
        Get
            If Not String.IsNullOrEmpty(OrderCode.GetPart(0).GetOption(0).CurrentPresentation) Then
                Return String.Empty
            Else
                If (Double.IsNaN(_SoundPowerAxialHeating)) Then Return String.Empty
                Dim SettingsService = CSL.Current.GetInstance(Of ISettingsService)()
                Dim _Units As New clsUnits(SettingsService.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)
                Return _Units.DisplayValue(_SoundPowerAxialHeating, clsUnits.eUnit.dBA)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Branch columns have no order-code check and show a value whenever it is not NaN. A result
    ''' never set by other code therefore shows as a converted 0.
    ''' </summary>
    <GridBrowsable("Pressure drop branch installation cooling", DisplayName:="Pressure drop branch installation cooling", DisplayUnit:=CYSADEXGlobalization.eUnit.AirPressureDrop, Precision:= -1, Type:=GetType(String))>
    <NumericData(True, 0, False)>
    Public Overridable ReadOnly Property PressureDropBranchCoolingDisplay As String
        Get
            If (Double.IsNaN(_PressureDropBranchCooling)) Then Return String.Empty
            Dim SettingsService = CSL.Current.GetInstance(Of ISettingsService)()
            Dim _Units As New clsUnits(SettingsService.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)
            Return _Units.DisplayValue(_PressureDropBranchCooling, clsUnits.eUnit.hPa)
        End Get
    End Property

    ''' <summary>
    ''' Same as the branch pressure drop column, but converted from dBA.
    ''' </summary>
    <GridBrowsable("Sound power branch installation cooling", DisplayName:="Sound power branch installation cooling", DisplayUnit:=CYSADEXGlobalization.eUnit.SoundPowerLevel, Precision:=0, Type:=GetType(String))>
    <NumericData(True, 0, False)>
    Public Overridable ReadOnly Property SoundPowerBranchCoolingDisplay As String
        Get
            If (Double.IsNaN(_SoundPowerBranchCooling)) Then Return String.Empty
            Dim SettingsService = CSL.Current.GetInstance(Of ISettingsService)()
            Dim _Units As New clsUnits(SettingsService.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)
            Return _Units.DisplayValue(_SoundPowerBranchCooling, clsUnits.eUnit.dBA)
        End Get
    End Property

    <GridBrowsable("Pressure drop branch installation heating", DisplayName:="Pressure drop branch installation heating", DisplayUnit:=CYSADEXGlobalization.eUnit.AirPressureDrop, Precision:= -1, Type:=GetType(String))>
    <NumericData(True, 0, False)>
    Public Overridable ReadOnly Property PressureDropBranchHeatingDisplay As String
        Get
            If (Double.IsNaN(_PressureDropBranchHeating)) Then Return String.Empty
            Dim SettingsService = CSL.Current.GetInstance(Of ISettingsService)()
            Dim _Units As New clsUnits(SettingsService.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)
            Return _Units.DisplayValue(_PressureDropBranchHeating, clsUnits.eUnit.hPa)
        End Get
    End Property

    <GridBrowsable("Sound power branch installation heating", DisplayName:="Sound power branch installation heating", DisplayUnit:=CYSADEXGlobalization.eUnit.SoundPowerLevel, Precision:=0, Type:=GetType(String))>
    <NumericData(True, 0, False)>
    Public Overridable ReadOnly Property SoundPowerBranchHeatingDisplay As String
        Get
            If (Double.IsNaN(_SoundPowerBranchHeating)) Then Return String.Empty
            Dim SettingsService = CSL.Current.GetInstance(Of ISettingsService)()
            Dim _Units As New clsUnits(SettingsService.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)
            Return _Units.DisplayValue(_SoundPowerBranchHeating, clsUnits.eUnit.dBA)
        End Get
    End Property


    ''' <summary>
    ''' Chooses between the wall-discharge layout and the facing-discharge layout. In
    ''' IsPhotoKeyValid it splits the operation "A" photo keys into two sets that exclude each
    ''' other. In GetProductDataText it switches the cooling rows between the L values and the H1
    ''' values.
    ''' </summary>
    Public Property BlowingAgainstEachOther() As Boolean
        Get
            Return _BlowingAgainstEachOther
        End Get
        Set(value As Boolean)
            _BlowingAgainstEachOther = value
        End Set
    End Property

    ''' <summary>
    ''' Cases are tested top to bottom on exact keys, so a listed key never reaches Case Else. With
    ''' OperationType "B", only "TOP", "TJN-V" and "WD" are valid. With "A", "WD" is refused and any
    ''' unlisted key is accepted. The wall set is valid when BlowingAgainstEachOther is False, and
    ''' the facing set when it is True. Example: "CTEO" with "A" and the flag False returns False.
    ''' </summary>
    Public Overrides Function IsPhotoKeyValid(ByVal photoKey As String, phototype As CYSADEX.Core.Model.Media.MediaType) As Boolean
        Select Case photoKey
            Case "TOP", "TJN-V" ' Overview picture (operation type and arrangement type is unused)
                Return True
            Case "WD"
                Return OperationType = "B"
            Case "WSS", "CSS", "ISS"
                Return Not _BlowingAgainstEachOther AndAlso OperationType = "A"
            Case "ITEO", "CTEO", "WTEO"
                Return _BlowingAgainstEachOther AndAlso OperationType = "A"
            Case Else
                ' Makes every unlisted key depend on the operation type alone, so a new key added
                ' to one of the cases above leaves this fallback.
                Return OperationType = "A"
        End Select

    End Function

    ''' <summary>
    ''' Each call builds a new JetNozzleExtDetailReport with services resolved at call time. It
    ''' passes this instance itself, so the report is tied to the live object rather than to a
    ''' snapshot of its values.
    ''' </summary>
    Public Overrides Function GetPrintObject() As Object
        Dim SettingsService = CSL.Current.GetInstance(Of ISettingsService)()
        Dim TranslatingService = CSL.Current.GetInstance(Of ITranslatingService)()
        Return New JetNozzleExtDetailReport(Me, SettingsService, TranslatingService)
    End Function


    ''' <summary>
    ''' Result setters store the value as given, with no range check or unit conversion. The display
    ''' columns treat these values as hPa and dBA.
    ''' </summary>
    Public Property SoundPowerAxialCooling() As Double
        Get
            Return _SoundPowerAxialCooling
        End Get
        Set(value As Double)
            _SoundPowerAxialCooling = value
        End Set
    End Property


    Public Property PressureDropAxialCooling() As Double
        Get
            Return _PressureDropAxialCooling
        End Get
        Set(value As Double)
            _PressureDropAxialCooling = value
        End Set
    End Property


    Public Property SoundPowerAxialHeating() As Double
        Get
            Return _SoundPowerAxialHeating
        End Get
        Set(value As Double)
            _SoundPowerAxialHeating = value
        End Set
    End Property


    Public Property PressureDropAxialHeating() As Double
        Get
            Return _PressureDropAxialHeating
        End Get
        Set(value As Double)
            _PressureDropAxialHeating = value
        End Set
    End Property


    Public Property SoundPowerBranchCooling() As Double
        Get
            Return _SoundPowerBranchCooling
        End Get
        Set(value As Double)
            _SoundPowerBranchCooling = value
        End Set
    End Property


    Public Property PressureDropBranchCooling() As Double
        Get
            Return _PressureDropBranchCooling
        End Get
        Set(value As Double)
            _PressureDropBranchCooling = value
        End Set
    End Property


    Public Property SoundPowerBranchHeating() As Double
        Get
            Return _SoundPowerBranchHeating
        End Get
        Set(value As Double)
            _SoundPowerBranchHeating = value
        End Set
    End Property


    Public Property PressureDropBranchHeating() As Double
        Get
            Return _PressureDropBranchHeating
        End Get
        Set(value As Double)
            _PressureDropBranchHeating = value
        End Set
    End Property


    ''' <summary>
    ''' MinMaxValue is a reference type here, since GetTechnicalProperties compares it with Nothing
    ''' using Is. These getters therefore hand out the stored object, and changing the returned
    ''' instance changes this selection's input.
    ''' </summary>
    Public Property DeltaTCool() As MinMaxValue
        Get
            Return _DeltaTCool
        End Get
        Set(value As MinMaxValue)
            _DeltaTCool = value
        End Set
    End Property


    Public Property DeltaTHeat() As MinMaxValue
        Get
            Return _DeltaTHeat
        End Get
        Set(value As MinMaxValue)
            _DeltaTHeat = value
        End Set
    End Property


    ''' <summary>
    ''' Printed in both the "A" and "B" layouts of the text table.
    ''' </summary>
    Public Property vK1() As Double
        Get
            Return _vK1
        End Get
        Set(value As Double)
            _vK1 = value
        End Set
    End Property


    Public Property vK2() As Double
        Get
            Return _vK2
        End Get
        Set(value As Double)
            _vK2 = value
        End Set
    End Property


    Public Property AlphaCool() As MinMaxValue
        Get
            Return _AlphaCool
        End Get
        Set(value As MinMaxValue)
            _AlphaCool = value
        End Set
    End Property

    Public Property AlphaHeat() As MinMaxValue
        Get
            Return _AlphaHeat
        End Get
        Set(value As MinMaxValue)
            _AlphaHeat = value
        End Set
    End Property

    ''' <summary>
    ''' Any string is accepted. Only "A" and "B" have their own branches, and a derived class can
    ''' override this property to steer every method's choice of branch.
    ''' </summary>
    Public Overridable Property OperationType() As String
        Get
            Return _OperationType
        End Get
        Set(value As String)
            _OperationType = value
        End Set
    End Property

    ''' <summary>
    ''' Read by AirVolumeflowDisplay, the text table and GetTechnicalProperties. Replacing it with
    ''' Nothing is tolerated only by GetTechnicalProperties, which checks for it.
    ''' </summary>
    Public Property VolumeFlow() As MinMaxValue
        Get
            Return _Volumeflow
        End Get
        Set(value As MinMaxValue)
            _Volumeflow = value
        End Set
    End Property

    Public Property DistanceA() As MinMaxValue
        Get
            Return _DistanceA
        End Get
        Set(value As MinMaxValue)
            _DistanceA = value
        End Set
    End Property

    Public Property DistanceB() As MinMaxValue
        Get
            Return _DistanceB
        End Get
        Set(value As MinMaxValue)
            _DistanceB = value
        End Set
    End Property

    Public Property DistanceH() As MinMaxValue
        Get
            Return _DistanceH
        End Get
        Set(value As MinMaxValue)
            _DistanceH = value
        End Set
    End Property

    ''' <summary>
    ''' Printed only in the "B" layout, as the LMax row.
    ''' </summary>
    Public Property DistanceLMax() As Double
        Get
            Return _DistanceLMax
        End Get
        Set(value As Double)
            _DistanceLMax = value
        End Set
    End Property

    ''' <summary>
    ''' The cooling H1 distance is printed in the "A" layout whatever BlowingAgainstEachOther is set
    ''' to.
    ''' </summary>
    Public Property DistanceLCool() As Double
        Get
            Return _DistanceLCool
        End Get
        Set(value As Double)
            _DistanceLCool = value
        End Set
    End Property

    Public Property DistanceLHeat() As Double
        Get
            Return _DistanceLHeat
        End Get
        Set(value As Double)
            _DistanceLHeat = value
        End Set
    End Property

    Public Property DistanceLsHeat() As Double
        Get
            Return _DistanceLsHeat
        End Get
        Set(value As Double)
            _DistanceLsHeat = value
        End Set
    End Property

    Public Property DistanceH1Cool() As Double
        Get
            Return _DistanceH1Cool
        End Get
        Set(value As Double)
            _DistanceH1Cool = value
        End Set
    End Property

    Public Property DistanceH1Heat() As Double
        Get
            Return _DistanceH1Heat
        End Get
        Set(value As Double)
            _DistanceH1Heat = value
        End Set
    End Property

    Public Property DistanceH1sHeat() As Double
        Get
            Return _DistanceH1sHeat
        End Get
        Set(value As Double)
            _DistanceH1sHeat = value
        End Set
    End Property

    Public Property DistanceYCool() As Double
        Get
            Return _DistanceYCool
        End Get
        Set(value As Double)
            _DistanceYCool = value
        End Set
    End Property

    Public Property DistanceYHeat() As Double
        Get
            Return _DistanceYHeat
        End Get
        Set(value As Double)
            _DistanceYHeat = value
        End Set
    End Property

    ''' <summary>
    ''' In the "A" layout, the L velocity and temperature difference are printed for cooling only
    ''' with wall discharge. The heating block prints its L pair in both arrangements.
    ''' </summary>
    Public Property AirVelocityAtLCool() As Double
        Get
            Return _AirVelocityAtLCool
        End Get
        Set(value As Double)
            _AirVelocityAtLCool = value
        End Set
    End Property

    Public Property AirVelocityAtLHeat() As Double
        Get
            Return _AirVelocityAtLHeat
        End Get
        Set(value As Double)
            _AirVelocityAtLHeat = value
        End Set
    End Property


    ''' <summary>
    ''' The H1 velocity and temperature difference for cooling replace the L pair in the text table
    ''' when BlowingAgainstEachOther is True.
    ''' </summary>
    Public Property AirVelocityAtH1Cool() As Double
        Get
            Return _AirVelocityAtH1Cool
        End Get
        Set(value As Double)
            _AirVelocityAtH1Cool = value
        End Set
    End Property


    Public Property AirVelocityAtH1Heat() As Double
        Get
            Return _AirVelocityAtH1Heat
        End Get
        Set(value As Double)
            _AirVelocityAtH1Heat = value
        End Set
    End Property


    Public Property DeltaTAtH1Cool() As Double
        Get
            Return _DeltaTAtH1Cool
        End Get
        Set(value As Double)
            _DeltaTAtH1Cool = value
        End Set
    End Property


    Public Property DeltaTAtH1Heat() As Double
        Get
            Return _DeltaTAtH1Heat
        End Get
        Set(value As Double)
            _DeltaTAtH1Heat = value
        End Set
    End Property


    Public Property DeltaTAtLCool() As Double
        Get
            Return _DeltaTAtLCool
        End Get
        Set(value As Double)
            _DeltaTAtLCool = value
        End Set
    End Property


    Public Property DeltaTAtLHeat() As Double
        Get
            Return _DeltaTAtLHeat
        End Get
        Set(value As Double)
            _DeltaTAtLHeat = value
        End Set
    End Property


    Public Property Induction() As Double
        Get
            Return _Induction
        End Get
        Set(value As Double)
            _Induction = value
        End Set
    End Property

    ''' <summary>
    ''' Returns 1.0 when HasDOption is false. Otherwise it returns 0.65 with HasBobcup and 0.75
    ''' without. Example: a selected D option with HasBobcup left at its default True gives 0.65.
    ''' </summary>
    Public ReadOnly Property BobcupFactorAirVelocity As Double
        Get
            If HasDOption Then
                If HasBobcup Then
                    Return 0.65
                Else
                    Return 0.75
                End If
            Else
                Return 1.0
            End If
        End Get
    End Property


    ''' <summary>
    ''' True when the first option of order code part 0 is empty or whitespace only. The axial
    ''' display checks and table rows test the same option with IsNullOrEmpty.
    ''' </summary>
    Public ReadOnly Property HasNoConnectionElement() As Boolean
        Get
            Return String.IsNullOrWhiteSpace(OrderCode.GetPart(0).GetOption(0).CurrentPresentation)
        End Get
    End Property

    ''' <summary>
    ''' Looks at order code part 3, not part 0. Any presentation that is not empty or whitespace
    ''' counts as selected.
    ''' </summary>
    Public ReadOnly Property HasDOption() As Boolean
        Get
            Return Not String.IsNullOrWhiteSpace(OrderCode.GetPart(3).GetOption(0).CurrentPresentation)
        End Get
    End Property

    Public Property HasBobcup() As Boolean
        Get
            Return _HasBobcup
        End Get
        Set(value As Boolean)
            _HasBobcup = value
        End Set
    End Property

    ''' <summary>
    ''' Collects description and value string pairs into a two-column DataTable and renders it with
    ''' AsTextTable, as HTML when html is True. Units and the translator are resolved once per call,
    ''' and the translated cooling and heating suffixes are built once and appended to each symbol.
    ''' Empty rows serve as separators between blocks.
    ''' </summary>
    Public Overrides Function GetProductDataText(html As Boolean) As String
        Dim lSettingsService = CSL.Current.GetInstance(Of ISettingsService)()
        Dim lUnits As clsUnits = New clsUnits(lSettingsService.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)
        Dim lTranslatingService = CSL.Current.GetInstance(Of ITranslatingService)()
        Dim coolingText = $"({lTranslatingService.Translate("Cooling")})"
        Dim heatingText = $"({lTranslatingService.Translate("Heating")})"
        Dim lTable As DataTable = New DataTable()
        lTable.Columns.Add("Description", Type.[GetType]("System.String"))
        lTable.Columns.Add("Value", Type.[GetType]("System.String"))
        lTable.NewRow()
        With lUnits
            lTable.NewRow()
            ' AirVolumeflowDisplay is already a string, and String.Format ignores a format
            ' specifier on a string argument. The cell therefore shows the value exactly as that
            ' property converted it, followed by the unit name.
            lTable.Rows.Add({"V", String.Format("{0:" & .StrFormat(clsUnits.eUnit.m3_h) & "} {1}", AirVolumeflowDisplay, .Unit(clsUnits.eUnit.m3_h))})


            ' Only "A" and "B" add rows here. For any other OperationType the table holds just the
            ' volume flow row, a separator and possibly the swirl-cover note.
            Select Case OperationType
                Case "A"
                    lTable.Rows.Add({"a", String.Format("{0:" & .StrFormat(clsUnits.eUnit.mm) & "} {1}", .DisplayValue(DistanceA.Value, clsUnits.eUnit.mm), .Unit(clsUnits.eUnit.mm))})
                    lTable.Rows.Add({"b", String.Format("{0:" & .StrFormat(clsUnits.eUnit.mm) & "} {1}", .DisplayValue(DistanceB.Value, clsUnits.eUnit.mm), .Unit(clsUnits.eUnit.mm))})
                    lTable.Rows.Add({"h", String.Format("{0:" & .StrFormat(clsUnits.eUnit.mm) & "} {1}", .DisplayValue(DistanceH.Value, clsUnits.eUnit.mm), .Unit(clsUnits.eUnit.mm))})
                    ' Both label and value of the discharge row go through the translator, so this
                    ' row carries text rather than a number.
                    If BlowingAgainstEachOther Then
                        lTable.Rows.Add({lTranslatingService.Translate("Luftaustritt"), lTranslatingService.Translate("Discharging towards each other")})
                    Else
                        lTable.Rows.Add({lTranslatingService.Translate("Luftaustritt"), lTranslatingService.Translate("Discharge to wall")})
                    End If
                    lTable.Rows.Add({"vK1", String.Format("{0:" & .StrFormat(clsUnits.eUnit.dm3PerS) & "} {1}", .DisplayValue(vK1, clsUnits.eUnit.mPs), .Unit(clsUnits.eUnit.mPs))})
                    lTable.Rows.Add({"vK2", String.Format("{0:" & .StrFormat(clsUnits.eUnit.dm3PerS) & "} {1}", .DisplayValue(vK2, clsUnits.eUnit.mPs), .Unit(clsUnits.eUnit.mPs))})
                    lTable.Rows.Add({String.Empty, String.Empty})
                    lTable.Rows.Add({lTranslatingService.Translate("Cool."), String.Empty})
                    ' The Value of each MinMaxValue is printed, not its bounds. The cooling and
                    ' heating rows differ only in the source field and the translated suffix.
                    lTable.Rows.Add({$"α{coolingText}", String.Format("{0:" & .StrFormat(clsUnits.eUnit.gradient) & "} {1}", .DisplayValue(AlphaCool.Value, clsUnits.eUnit.gradient), .Unit(clsUnits.eUnit.gradient))})
                    lTable.Rows.Add({$"Δθ{coolingText}", String.Format("{0:" & .StrFormat(clsUnits.eUnit.K) & "} {1}", .DisplayValue(DeltaTCool.Value, clsUnits.eUnit.K), .Unit(clsUnits.eUnit.K))})
                    lTable.Rows.Add({$"H1{coolingText}", String.Format("{0:" & .StrFormat(clsUnits.eUnit.mm) & "} {1}", .DisplayValue(DistanceH1Cool, clsUnits.eUnit.mm), .Unit(clsUnits.eUnit.mm))})
                    ' Cooling shows either the L pair or the H1 pair depending on
                    ' BlowingAgainstEachOther, matching the photo sets in IsPhotoKeyValid.
                    If Not BlowingAgainstEachOther Then
                        lTable.Rows.Add({$"vL{coolingText}", String.Format("{0:" & .StrFormat(clsUnits.eUnit.mPs) & "} {1}", .DisplayValue(AirVelocityAtLCool, clsUnits.eUnit.mPs), .Unit(clsUnits.eUnit.mPs))})
                        lTable.Rows.Add({$"ΔθL{coolingText}", String.Format("{0:" & .StrFormat(clsUnits.eUnit.K) & "} {1}", .DisplayValue(DeltaTAtLCool, clsUnits.eUnit.K), .Unit(clsUnits.eUnit.K))})
                    Else
                        lTable.Rows.Add({$"vH1{coolingText}", String.Format("{0:" & .StrFormat(clsUnits.eUnit.mPs) & "} {1}", .DisplayValue(AirVelocityAtH1Cool, clsUnits.eUnit.mPs), .Unit(clsUnits.eUnit.mPs))})
                        lTable.Rows.Add({$"ΔθH1{coolingText}", String.Format("{0:" & .StrFormat(clsUnits.eUnit.K) & "} {1}", .DisplayValue(DeltaTAtH1Cool, clsUnits.eUnit.K), .Unit(clsUnits.eUnit.K))})
                    End If
                    lTable.Rows.Add({String.Empty, String.Empty})
                    lTable.Rows.Add({lTranslatingService.Translate("Heat."), String.Empty})
                    lTable.Rows.Add({$"α{heatingText}", String.Format("{0:" & .StrFormat(clsUnits.eUnit.gradient) & "} {1}", .DisplayValue(AlphaHeat.Value, clsUnits.eUnit.gradient), .Unit(clsUnits.eUnit.gradient))})
                    lTable.Rows.Add({$"Δθ{heatingText}", String.Format("{0:" & .StrFormat(clsUnits.eUnit.K) & "} {1}", .DisplayValue(DeltaTHeat.Value, clsUnits.eUnit.K), .Unit(clsUnits.eUnit.K))})
                    lTable.Rows.Add({$"vL{heatingText}", String.Format("{0:" & .StrFormat(clsUnits.eUnit.mPs) & "} {1}", .DisplayValue(AirVelocityAtLHeat, clsUnits.eUnit.mPs), .Unit(clsUnits.eUnit.mPs))})
                    lTable.Rows.Add({$"ΔθL{heatingText}", String.Format("{0:" & .StrFormat(clsUnits.eUnit.K) & "} {1}", .DisplayValue(DeltaTAtLHeat, clsUnits.eUnit.K), .Unit(clsUnits.eUnit.K))})
                    lTable.Rows.Add({String.Empty, String.Empty})
                    ' Axial rows are added only when the first option of order code part 0 is
                    ' empty, the same condition under which the axial display columns return a
                    ' value. The sound power cell is therefore not blanked by that check.
                    If String.IsNullOrEmpty(OrderCode.GetPart(0).GetOption(0).CurrentPresentation) Then
                        lTable.Rows.Add({$"Δp({lTranslatingService.Translate("Axial,cool.")})", String.Format("{0:" & .StrFormat(clsUnits.eUnit.hPa) & "} {1}", .DisplayValue(PressureDropAxialCooling, clsUnits.eUnit.hPa), .Unit(clsUnits.eUnit.hPa))})
                        lTable.Rows.Add({$"LWA({lTranslatingService.Translate("Axial,cool.")})", String.Format("{0:" & .StrFormat(clsUnits.eUnit.dBA) & "} {1}", SoundPowerAxialCoolingDisplay, .Unit(clsUnits.eUnit.dBA))})
                    End If
                    ' Branch rows have no order-code condition. Pressure drop goes through
                    ' DisplayValue directly, while sound power reuses the display property, so a
                    ' NaN sound power leaves only the unit in its cell.
                    lTable.Rows.Add({$"Δp({lTranslatingService.Translate("Branch,cool.")})", String.Format("{0:" & .StrFormat(clsUnits.eUnit.hPa) & "} {1}", .DisplayValue(PressureDropBranchCooling, clsUnits.eUnit.hPa), .Unit(clsUnits.eUnit.hPa))})
                    lTable.Rows.Add({$"LWA({lTranslatingService.Translate("Branch,cool.")})", String.Format("{0:" & .StrFormat(clsUnits.eUnit.dBA) & "} {1}", SoundPowerBranchCoolingDisplay, .Unit(clsUnits.eUnit.dBA))})
                    lTable.Rows.Add({String.Empty, String.Empty})
                    If String.IsNullOrEmpty(OrderCode.GetPart(0).GetOption(0).CurrentPresentation) Then
                        lTable.Rows.Add({$"Δp({lTranslatingService.Translate("Axial,heat.")})", String.Format("{0:" & .StrFormat(clsUnits.eUnit.hPa) & "} {1}", .DisplayValue(PressureDropAxialHeating, clsUnits.eUnit.hPa), .Unit(clsUnits.eUnit.hPa))})
                        lTable.Rows.Add({$"LWA({lTranslatingService.Translate("Axial,heat.")})", String.Format("{0:" & .StrFormat(clsUnits.eUnit.dBA) & "} {1}", SoundPowerAxialHeatingDisplay, .Unit(clsUnits.eUnit.dBA))})
                    End If
                    lTable.Rows.Add({$"Δp({lTranslatingService.Translate("Branch,heat.")})", String.Format("{0:" & .StrFormat(clsUnits.eUnit.hPa) & "} {1}", .DisplayValue(PressureDropBranchHeating, clsUnits.eUnit.hPa), .Unit(clsUnits.eUnit.hPa))})
                    lTable.Rows.Add({$"LWA({lTranslatingService.Translate("Branch,heat.")})", String.Format("{0:" & .StrFormat(clsUnits.eUnit.dBA) & "} {1}", SoundPowerBranchHeatingDisplay, .Unit(clsUnits.eUnit.dBA))})
                ' The "B" layout has no distance, angle or cooling rows apart from LMax. It shows
                ' the two vK values, LMax, and the heating pressure drop and sound power, with the
                ' same axial condition as in "A".
                Case "B"
                    lTable.Rows.Add({"vK1", String.Format("{0:" & .StrFormat(clsUnits.eUnit.dm3PerS) & "} {1}", .DisplayValue(vK1, clsUnits.eUnit.mPs), .Unit(clsUnits.eUnit.mPs))})
                    lTable.Rows.Add({"vK2", String.Format("{0:" & .StrFormat(clsUnits.eUnit.dm3PerS) & "} {1}", .DisplayValue(vK2, clsUnits.eUnit.mPs), .Unit(clsUnits.eUnit.mPs))})
                    lTable.Rows.Add({$"LMax ({lTranslatingService.Translate("Vertical heating")})", String.Format("{0:" & .StrFormat(clsUnits.eUnit.mm) & "} {1}", .DisplayValue(DistanceLMax, clsUnits.eUnit.mm), .Unit(clsUnits.eUnit.mm))})
                    lTable.Rows.Add({String.Empty, String.Empty})
                    If String.IsNullOrEmpty(OrderCode.GetPart(0).GetOption(0).CurrentPresentation) Then
                        lTable.Rows.Add({$"Δp({lTranslatingService.Translate("Axial,heat.")})", String.Format("{0:" & .StrFormat(clsUnits.eUnit.hPa) & "} {1}", .DisplayValue(PressureDropAxialHeating, clsUnits.eUnit.hPa), .Unit(clsUnits.eUnit.hPa))})
                        lTable.Rows.Add({$"LWA({lTranslatingService.Translate("Axial,heat.")})", String.Format("{0:" & .StrFormat(clsUnits.eUnit.dBA) & "} {1}", SoundPowerAxialHeatingDisplay, .Unit(clsUnits.eUnit.dBA))})
                    End If
                    lTable.Rows.Add({$"Δp({lTranslatingService.Translate("Branch,heat.")})", String.Format("{0:" & .StrFormat(clsUnits.eUnit.hPa) & "} {1}", .DisplayValue(PressureDropBranchHeating, clsUnits.eUnit.hPa), .Unit(clsUnits.eUnit.hPa))})
                    lTable.Rows.Add({$"LWA({lTranslatingService.Translate("Branch,heat.")})", String.Format("{0:" & .StrFormat(clsUnits.eUnit.dBA) & "} {1}", SoundPowerBranchHeatingDisplay, .Unit(clsUnits.eUnit.dBA))})
                Case Else
            End Select
            lTable.Rows.Add({String.Empty, String.Empty})

            ' The swirl-cover note is added only when HasDOption is true, for any operation type,
            ' and states which HasBobcup case was assumed. Without a D option no note is added,
            ' matching the factor 1.0 in BobcupFactorAirVelocity.
            If HasDOption Then
                If HasBobcup Then
                    lTable.Rows.Add({lTranslatingService.Translate("Calulated with swirl unit cover"), ""})
                Else : lTable.Rows.Add({lTranslatingService.Translate("Calulated without swirl unit cover"), ""})
                End If
            End If

            ' The caller's html flag is passed straight through, so the same rows serve both
            ' plain-text and HTML output.
            Return lTable.AsTextTable(html, False)
        End With
    End Function


    ''' <summary>
    ''' Builds a new list on each call with at most nine entries: the volume flow, then four
    ''' pressure drops and four sound powers, each tagged as axial or branch and as cooling or
    ''' heating. A value is left out only when it is NaN, or when the volume flow object is Nothing.
    ''' Results still at their initial 0 are therefore reported as 0. Unlike the display and text
    ''' paths there is no order-code check, so axial values are included even when their grid cells
    ''' are empty.
    ''' </summary>
    Public Overrides Function GetTechnicalProperties() As IList(Of ITechnicalProperty)
        Dim TPList As New List(Of ITechnicalProperty)

        ' The Nothing test runs first, and AndAlso short-circuits, so Value is never read on a
        ' missing object.
        If Not _Volumeflow Is Nothing AndAlso Not Double.IsNaN(_Volumeflow.Value) Then
            TPList.Add(CreateTechnicalProperty(TechnicalPropertyType.VOLUMEFLOW, TechnicalPropertyTypeDiscriminator.None, "Volumeflow", _Volumeflow.Value, clsUnits.eUnit.m3_s))
        End If
        ' Each entry passes the name of the public property it comes from, together with its
        ' discriminator, so two pressure drops differ only by discriminator and name.
        If Not Double.IsNaN(PressureDropAxialCooling) Then

            TPList.Add(CreateTechnicalProperty(TechnicalPropertyType.SystemPressuredrop, TechnicalPropertyTypeDiscriminator.AxialCooling, "PressureDropAxialCooling", PressureDropAxialCooling, clsUnits.eUnit.hPa))

        End If
        If Not Double.IsNaN(PressureDropAxialHeating) Then

            TPList.Add(CreateTechnicalProperty(TechnicalPropertyType.SystemPressuredrop, TechnicalPropertyTypeDiscriminator.AxialHeating, "PressureDropAxialHeating", PressureDropAxialHeating, clsUnits.eUnit.hPa))

        End If
        If Not Double.IsNaN(PressureDropBranchCooling) Then

            TPList.Add(CreateTechnicalProperty(TechnicalPropertyType.SystemPressuredrop, TechnicalPropertyTypeDiscriminator.BranchCooling, "PressureDropBranchCooling", PressureDropBranchCooling, clsUnits.eUnit.hPa))

        End If
        If Not Double.IsNaN(PressureDropBranchHeating) Then

            TPList.Add(CreateTechnicalProperty(TechnicalPropertyType.SystemPressuredrop, TechnicalPropertyTypeDiscriminator.BranchHeating, "PressureDropBranchHeating", PressureDropBranchHeating, clsUnits.eUnit.hPa))

        End If
        ' Sound powers are handed over in dBA, as stored, while the text table and grid convert
        ' them for display.
        If Not Double.IsNaN(SoundPowerAxialCooling) Then

            TPList.Add(CreateTechnicalProperty(TechnicalPropertyType.SOUND, TechnicalPropertyTypeDiscriminator.AxialCooling, "SoundPowerAxialCooling", SoundPowerAxialCooling, clsUnits.eUnit.dBA))

        End If
        If Not Double.IsNaN(SoundPowerAxialHeating) Then

            TPList.Add(CreateTechnicalProperty(TechnicalPropertyType.SOUND, TechnicalPropertyTypeDiscriminator.AxialHeating, "SoundPowerAxialHeating", SoundPowerAxialHeating, clsUnits.eUnit.dBA))

        End If
        If Not Double.IsNaN(SoundPowerBranchCooling) Then

            TPList.Add(CreateTechnicalProperty(TechnicalPropertyType.SOUND, TechnicalPropertyTypeDiscriminator.BranchCooling, "SoundPowerBranchCooling", SoundPowerBranchCooling, clsUnits.eUnit.dBA))

        End If
        If Not Double.IsNaN(SoundPowerBranchHeating) Then

            TPList.Add(CreateTechnicalProperty(TechnicalPropertyType.SOUND, TechnicalPropertyTypeDiscriminator.BranchHeating, "SoundPowerBranchHeating", SoundPowerBranchHeating, clsUnits.eUnit.dBA))

        End If

        Return TPList
    End Function

End Class
