' Collects the answers of an air-control project wizard and derives summary figures and catalog
' items from them. Plain properties carry the project name, location, type, zone counts and the
' valve and feature flags, and the ProjectType setter also switches OptimizerFunction.
' HasProjectDatas, HasAreaDatas and the two sensor-count methods scan the Areas list and the
' top-level Zones list. HasProjectDatas also raises the project's valve flags from the zones it
' visits. The Get methods take a default order code for a series from the service locator's
' IDataService, set its first option and load the matching accessory data.
Imports CYSADEX.Productgroup.LabControl.Accessories
Imports CYSADEX.Productgroup.LabControl.Accessories.Data
Imports CommonServiceLocator
Imports System.Runtime.Serialization
Imports CYSADEX.Productgroup.GenericAdapter
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Business.Model.OC
Imports CYSADEX.Business.Model.Positions
Imports CYSADEX.Core.Model
Imports CYSADEX.Productgroup.LabControl.Enums
Imports CYSADEX.Productgroup.LabControl.Common
Public Class XAirControlWizardProjectData

#Region "Funktionen & Methoden"

    ''' <summary>
    ''' Only five distinct project values exist, and the named aliases share their numbers.
    ''' WITHOUT_ZONE, SingleZone, OneZone, Central and XAir are all 0 like X1_AIRCONTROL, and
    ''' Standard is 1 like X2_AIRCONTROL. Any test against X1_AIRCONTROL therefore also matches
    ''' those aliases, while Unknown (-1) counts as not X1.
    ''' </summary>
    Public Enum ProjectTypeEnum
        X1_AIRCONTROL = 0
        X2_AIRCONTROL = 1
        X3_AIRCONTROL = 2
        X4_AIRCONTROL = 3
        X5_AIRCONTROL = 4
        WITHOUT_ZONE = X1_AIRCONTROL
        SingleZone = X1_AIRCONTROL
        OneZone = X1_AIRCONTROL
        Central = X1_AIRCONTROL
        XAir = X1_AIRCONTROL
        Standard = X2_AIRCONTROL
        Unknown = -1
    End Enum

    ''' <summary>
    ''' Loads catalog data for the series "X-AIR-ZMAS" in the "LabControlAccessories" group. It asks
    ''' IDataService for that series' default order code, fixes the code's signature, then fetches
    ''' the product data for the adjusted code. The result is cast with CType, so data of another
    ''' type raises InvalidCastException instead of returning Nothing.
    ''' </summary>
    Public Function GetZoneMaster() As LabControlAccessoriesData
        Dim dataservice As IDataService = ServiceLocator.Current.GetInstance(Of IDataService)()
        Dim serie As String = "X-AIR-ZMAS"

        Dim code As CYSADEX.Core.Model.Positions.ICode = dataservice.GetDefaultOrderCodeBySerie(serie, "LabControlAccessories")
        ' The order code is edited in place before the lookup. Part "01", option "01" carries the
        ' signature, and the data query in the next step uses whatever value is current there.
        CType(code.OriginalOrderCode, CYSADEX.Core.Model.IOC.IOrderCode).GetPart("01").GetOption("01").SetCurrent("X-AIR-ZMAS")

        Return CType(dataservice.GetDataByOrderCode(Of CYSADEX.Core.Model.Positions.IProductData)(code, "LabControlAccessories"), LabControlAccessoriesData)
    End Function

    ''' <summary>
    ''' Follows the same steps as GetZoneMaster for the "X-AIR-ZMO" series, but the caller supplies
    ''' the signature written into part "01", option "01", so one series can yield different zone
    ''' modules.
    ''' </summary>
    Public Function GetZoneModule(_ZoneModule As String) As LabControlAccessoriesData
        Dim dataservice As IDataService = ServiceLocator.Current.GetInstance(Of IDataService)()
        Dim serie As String = "X-AIR-ZMO"
        Dim code As CYSADEX.Core.Model.Positions.ICode = dataservice.GetDefaultOrderCodeBySerie(serie, "LabControlAccessories")
        CType(code.OriginalOrderCode, CYSADEX.Core.Model.IOC.IOrderCode).GetPart("01").GetOption("01").SetCurrent(_ZoneModule)

        Return CType(dataservice.GetDataByOrderCode(Of CYSADEX.Core.Model.Positions.IProductData)(code, "LabControlAccessories"), LabControlAccessoriesData)
    End Function

    ''' <summary>
    ''' General form of the two methods above, with both the series and the signature coming from
    ''' the caller. For example, GetLabControlAccessorie("X-AIR-ZMAS", "X-AIR-ZMAS") follows the
    ''' same steps as GetZoneMaster.
    ''' </summary>
    Public Function GetLabControlAccessorie(_Serie As String, _Signatur As String) As LabControlAccessoriesData
        Dim dataservice As IDataService = ServiceLocator.Current.GetInstance(Of IDataService)()
        Dim code As CYSADEX.Core.Model.Positions.ICode = dataservice.GetDefaultOrderCodeBySerie(_Serie, "LabControlAccessories")
        CType(code.OriginalOrderCode, CYSADEX.Core.Model.IOC.IOrderCode).GetPart("01").GetOption("01").SetCurrent(_Signatur)

        Return CType(dataservice.GetDataByOrderCode(Of CYSADEX.Core.Model.Positions.IProductData)(code, "LabControlAccessories"), LabControlAccessoriesData)
    End Function

    ''' <summary>
    ''' Counts the areas whose CentralOutdoorTemperatureSensor flag is set, but returns 0 for an
    ''' X1_AIRCONTROL project (or any of its 0-valued aliases) without reading Areas. For example,
    ''' an X3_AIRCONTROL project with three areas, two of them flagged, returns 2. This count is
    ''' separate from the integer CentralOutdoorTemperatureSensor property of this class.
    ''' </summary>
    Public Function CentralOutdoorTemperatureSensorCount() As Integer
        Dim _Count As Integer = 0
        If ProjectType <> ProjectTypeEnum.X1_AIRCONTROL Then
            _Count = Areas.Where(Function(x) x.CentralOutdoorTemperatureSensor = True).Count
        End If

        Return _Count
    End Function

    ''' <summary>
    ''' Applies the same rule as the outdoor count to each area's CentralWaterTemperatureSensor
    ''' flag, and X1_AIRCONTROL projects always yield 0.
    ''' </summary>
    Public Function CentralWaterTemperatureSensorCount() As Integer
        Dim _Count As Integer = 0
        If ProjectType <> ProjectTypeEnum.X1_AIRCONTROL Then
            _Count = Areas.Where(Function(x) x.CentralWaterTemperatureSensor = True).Count
        End If

        Return _Count
    End Function
#End Region

    ''' <summary>
    ''' Starts as an X1_AIRCONTROL project with an empty name and location and both sensor values at
    ''' 0. The type field is assigned directly, so the ProjectType setter does not run and
    ''' OptimizerFunction keeps its default False. Zones and Areas are not created here and stay
    ''' Nothing until assigned, and HasProjectDatas, like the sensor counts for non-X1 projects,
    ''' reads them.
    ''' </summary>
    Sub New()
        _CentralWaterTemperatureSensor = 0
        _CentralOutdoorTemperatureSensor = 0
        _ProjectName = String.Empty
        _ProjectLocation = New Location() With {.Locality = String.Empty, .PLZ = String.Empty}
        _ProjectType = ProjectTypeEnum.X1_AIRCONTROL
        _TotalNumberOfZones = 0
        _Commissioning = False
    End Sub

    <DataMember()> Private _ProjectName As String
    <DataMember()> Private _ProjectLocation As Location
    <DataMember()> Private _ProjectType As ProjectTypeEnum
    <DataMember()> Private _ProjectTypeEditValue As Object
    <DataMember()> Private _TotalNumberOfZones As Integer
    <DataMember()> Private _Area1Zones As Integer
    <DataMember()> Private _Area2Zones As Integer
    <DataMember()> Private _Area3Zones As Integer
    <DataMember()> Private _Area4Zones As Integer
    <DataMember()> Private _Area5Zones As Integer
    <DataMember()> Private _Zones As List(Of Zone)
    <DataMember()> Private _Areas As List(Of Area)
    <DataMember()> Private _Commissioning As Boolean
    <DataMember()> Private _AutoChangeOverHeatCoolValve As Boolean
    ''' <summary>
    ''' _HeatinglValve is the backing field of the HeatingValve property.
    ''' </summary>
    <DataMember()> Private _HeatinglValve As Boolean
    <DataMember()> Private _CoolingValve As Boolean
    <DataMember()> Private _CombiValve As Boolean
    <DataMember()> Private _Way6Valve As Boolean
    <DataMember()> Private _OptimizerFunction As Boolean
    <DataMember()> Private _SummerWinterCompensation As Boolean
    <DataMember()> Private _GLT As Boolean
    <DataMember()> Private _WebBrowser As Boolean
    <DataMember()> Private _HotelFunction As Boolean
    <DataMember()> Private _TrendRecording As Boolean
    <DataMember()> Private _ExhaustAirRegulator As Boolean
    <DataMember()> Private _ConnectionToAHU As EnumConnectionToAHU
    <DataMember()> Private _CentralWaterTemperatureSensor As Integer
    <DataMember()> Private _CentralOutdoorTemperatureSensor As Integer

    ''' <summary>
    ''' This is an integer, unlike the per-area Boolean flags of the same name. HasPreliminaryText
    ''' treats -1 as unset, while the constructor starts the value at 0.
    ''' </summary>
    Public Property CentralWaterTemperatureSensor As Integer
        Get
            Return _CentralWaterTemperatureSensor
        End Get
        Set(value As Integer)
            _CentralWaterTemperatureSensor = value
        End Set
    End Property

    Public Property CentralOutdoorTemperatureSensor As Integer
        Get
            Return _CentralOutdoorTemperatureSensor
        End Get
        Set(value As Integer)
            _CentralOutdoorTemperatureSensor = value
        End Set
    End Property

    Public Property GLT As Boolean
        Get
            Return _GLT
        End Get
        Set(value As Boolean)
            _GLT = value
        End Set
    End Property

    Public Property WebBrowser As Boolean
        Get
            Return _WebBrowser
        End Get
        Set(value As Boolean)
            _WebBrowser = value
        End Set
    End Property

    Public Property HotelFunction As Boolean
        Get
            Return _HotelFunction
        End Get
        Set(value As Boolean)
            _HotelFunction = value
        End Set
    End Property

    Public Property TrendRecording As Boolean
        Get
            Return _TrendRecording
        End Get
        Set(value As Boolean)
            _TrendRecording = value
        End Set
    End Property

    Public Property ExhaustAirRegulator As Boolean
        Get
            Return _ExhaustAirRegulator
        End Get
        Set(value As Boolean)
            _ExhaustAirRegulator = value
        End Set
    End Property

    Public Property Commissioning As Boolean
        Get
            Return _Commissioning
        End Get

        Set(value As Boolean)
            _Commissioning = value
        End Set
    End Property

    Public Property OptimizerFunction As Boolean
        Get
            Return _OptimizerFunction
        End Get
        Set(value As Boolean)
            _OptimizerFunction = value
        End Set
    End Property

    Public Property AutoChangeOverHeatCoolValve As Boolean
        Get
            Return _AutoChangeOverHeatCoolValve
        End Get

        Set(value As Boolean)
            _AutoChangeOverHeatCoolValve = value
        End Set
    End Property

    Public Property HeatingValve As Boolean
        Get
            Return _HeatinglValve
        End Get
        Set(value As Boolean)
            _HeatinglValve = value
        End Set
    End Property

    Public Property CoolingValve As Boolean
        Get
            Return _CoolingValve
        End Get
        Set(value As Boolean)
            _CoolingValve = value
        End Set
    End Property

    Public Property CombiValve As Boolean
        Get
            Return _CombiValve
        End Get
        Set(value As Boolean)
            _CombiValve = value
        End Set
    End Property

    Public Property Way6Valve As Boolean
        Get
            Return _Way6Valve
        End Get
        Set(value As Boolean)
            _Way6Valve = value
        End Set
    End Property

    Public Property SummerWinterCompensation As Boolean
        Get
            Return _SummerWinterCompensation
        End Get
        Set(value As Boolean)
            _SummerWinterCompensation = value
        End Set
    End Property

    Public Property ProjectLocation As Location
        Get
            Return _ProjectLocation
        End Get
        Set(value As Location)
            _ProjectLocation = value
        End Set
    End Property

    Public Property ProjectName As String
        Get
            Return _ProjectName
        End Get
        Set(value As String)
            _ProjectName = value
        End Set
    End Property

    Public Property ProjectType As ProjectTypeEnum
        Get
            Return _ProjectType
        End Get
        Set(value As ProjectTypeEnum)
            _ProjectType = value
            ' Every assignment recomputes OptimizerFunction from the type: False for X1_AIRCONTROL
            ' and its aliases, True for any other value, including Unknown. A value given to
            ' OptimizerFunction before ProjectType is therefore overwritten, so set it afterwards
            ' to keep it.
            _OptimizerFunction = False
            If _ProjectType <> ProjectTypeEnum.X1_AIRCONTROL Then
                _OptimizerFunction = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored independently of ProjectType, so assigning one does not change the other.
    ''' </summary>
    Public Property ProjectTypeEditValue As Object
        Get
            Return _ProjectTypeEditValue
        End Get
        Set(value As Object)
            _ProjectTypeEditValue = value
        End Set
    End Property

    Public Property TotalNumberOfZones As Integer
        Get
            Return _TotalNumberOfZones
        End Get
        Set(value As Integer)
            _TotalNumberOfZones = value
        End Set
    End Property

    Public Property Area1Zones As Integer
        Get
            Return _Area1Zones
        End Get
        Set(value As Integer)
            _Area1Zones = value
        End Set
    End Property

    Public Property Area2Zones As Integer
        Get
            Return _Area2Zones
        End Get
        Set(value As Integer)
            _Area2Zones = value
        End Set
    End Property

    Public Property Area3Zones As Integer
        Get
            Return _Area3Zones
        End Get
        Set(value As Integer)
            _Area3Zones = value
        End Set
    End Property

    Public Property Area4Zones As Integer
        Get
            Return _Area4Zones
        End Get
        Set(value As Integer)
            _Area4Zones = value
        End Set
    End Property

    Public Property Area5Zones As Integer
        Get
            Return _Area5Zones
        End Get
        Set(value As Integer)
            _Area5Zones = value
        End Set
    End Property

    Public Property Zones As List(Of Zone)
        Get
            Return _Zones
        End Get
        Set(value As List(Of Zone))
            _Zones = value
        End Set
    End Property

    Public Property Areas As List(Of Area)
        Get
            Return _Areas
        End Get
        Set(value As List(Of Area))
            _Areas = value
        End Set
    End Property

    ''' <summary>
    ''' True when either central sensor value differs from -1 or the auto change-over valve is
    ''' chosen. With the constructor's values (both sensors 0) this is already True. It becomes
    ''' False only when both sensors are -1 and AutoChangeOverHeatCoolValve is False.
    ''' </summary>
    Public ReadOnly Property HasPreliminaryText As Boolean
        Get
            Return CentralOutdoorTemperatureSensor <> -1 OrElse CentralWaterTemperatureSensor <> -1 OrElse AutoChangeOverHeatCoolValve
        End Get
    End Property

    ''' <summary>
    ''' Reading this property has side effects. Besides reporting whether zones hold data, it sets
    ''' CoolingValve, HeatingValve, CombiValve and Way6Valve to True when a visited zone has the
    ''' matching valve. It only ever sets them to True, so flags from earlier reads or manual sets
    ''' stay on. Both Areas and Zones must be non-Nothing.
    ''' </summary>
    Public ReadOnly Property HasProjectDatas As Boolean
        Get
            Dim _HasData As Boolean = False

            For Each _Area As Area In Areas
                _HasData = True
                For Each _Zone As Zone In _Area.Zones
                    If _Zone.MyDataBindingSupply.VolumeFlowControllersNew.Count > 0 OrElse
                        _Zone.MyDataBindingExhaust.VolumeFlowControllersNew.Count > 0 OrElse
                        _Zone.XAirOperationUnits.Count > 0 OrElse
                        _Zone.XAirSensors.Count > 0 OrElse
                        _Zone.ZoneModuleCoverXAIRZMOCOVER OrElse
                        _Zone.InstallationCaseXAIRPCASE230V Then
                        _HasData = True
                    End If

                    ' Within areas, the valve flags are copied from every zone, whether or not
                    ' that zone passed the data test above.
                    If _Zone.CoolingValve Then
                        CoolingValve = True
                    End If

                    If _Zone.HeatingValve Then
                        HeatingValve = True
                    End If

                    If _Zone.CombiValve Then
                        CombiValve = True
                    End If

                    If _Zone.Way6Valve Then
                        Way6Valve = True
                    End If
                Next
            Next

            ' For top-level zones, the valve flags are copied only from zones that pass the data
            ' test. A zone with a valve but no controllers, units, sensors, cover or case leaves
            ' the project flags untouched.
            For Each _Zone As Zone In Zones
                If _Zone.MyDataBindingSupply.VolumeFlowControllersNew.Count > 0 OrElse
                    _Zone.MyDataBindingExhaust.VolumeFlowControllersNew.Count > 0 OrElse
                    _Zone.XAirOperationUnits.Count > 0 OrElse
                    _Zone.XAirSensors.Count > 0 OrElse
                    _Zone.ZoneModuleCoverXAIRZMOCOVER OrElse
                    _Zone.InstallationCaseXAIRPCASE230V Then
                    _HasData = True
                    If _Zone.CoolingValve Then
                        CoolingValve = True
                    End If

                    If _Zone.HeatingValve Then
                        HeatingValve = True
                    End If

                    If _Zone.CombiValve Then
                        CombiValve = True
                    End If

                    If _Zone.Way6Valve Then
                        Way6Valve = True
                    End If
                End If
            Next

            Return _HasData
        End Get
    End Property

    ''' <summary>
    ''' Checks one area with the same data test HasProjectDatas uses. It returns True if any zone
    ''' has supply or exhaust volume flow controllers, operation units, sensors, the zone module
    ''' cover or the installation case. An area with no zones returns False, and unlike
    ''' HasProjectDatas this leaves the valve flags alone.
    ''' </summary>
    Public ReadOnly Property HasAreaDatas(ByVal _Area As Area) As Boolean
        Get
            Dim _HasData As Boolean = False

            For Each _Zone As Zone In _Area.Zones
                If _Zone.MyDataBindingSupply.VolumeFlowControllersNew.Count > 0 OrElse
                    _Zone.MyDataBindingExhaust.VolumeFlowControllersNew.Count > 0 OrElse
                    _Zone.XAirOperationUnits.Count > 0 OrElse
                    _Zone.XAirSensors.Count > 0 OrElse
                    _Zone.ZoneModuleCoverXAIRZMOCOVER OrElse
                    _Zone.InstallationCaseXAIRPCASE230V Then
                    _HasData = True
                End If
            Next

            Return _HasData
        End Get
    End Property

    Public Property ConnectionToAHU As EnumConnectionToAHU
        Get
            Return _ConnectionToAHU
        End Get
        Set(value As EnumConnectionToAHU)
            _ConnectionToAHU = value
        End Set
    End Property

End Class
