' Binds a supply/extract air editing panel to a current item of type T, to the wizard data and to
' the room, and exposes their values, labels, visibility and enabled states as properties. Most
' value properties read through to the current item and return fixed defaults when there is none,
' while their setters write straight to it. Change events from the current item and the room
' arrive in two handlers. These translate a source property name into the names of the panel
' properties that depend on it and re-raise them, followed by the original name, through
' PropertyChangedWrapper, which raises PropertyChanged. The constructor picks or creates the first
' item through the derived class's overrides, and Dispose releases the wizard, room, price broker
' and current item together.
Imports System.ComponentModel
Imports CYSADEX.Core.Converter
Imports CYSADEX.Productgroup.LabControl.Wizards.RoomBalance
Imports System.Collections.Generic
Imports System.Linq
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Service

''' <summary>
''' Base for the concrete panel bindings; T is the item type the panel edits. Derived classes supply
''' the item list, the group and selection texts, and the factory for new items, and override the
''' many Overridable visibility, enabled and value properties whose defaults are set here.
''' </summary>
Public MustInherit Class AbstractSupplyExtractAirPanelDatabinding(Of T As AbstractSupplyExtractAirData)
	Implements ISupplyExtractAirPanelDatabinding

#Region " Static "

	''' <summary>
	''' One logger per closed generic type, named after its full type name, so each T logs under its
	''' own name.
	''' </summary>
	Private Shared ReadOnly Log As NLog.ILogger = NLog.LogManager.GetLogger(GetType(AbstractSupplyExtractAirPanelDatabinding(Of T)).FullName)
	Private Shared ReadOnly LogTypeName As String = "AbstractSupplyExtractAirPanelDatabinding"

#End Region

#Region " Identifier "

    ''' <summary>
    ''' Each instance gets a fresh Guid when it is created.
    ''' </summary>
    Private _Identifier As Guid = Guid.NewGuid()

#End Region

    ''' <summary>
    ''' Queried with the LINQ Count extension, which may enumerate the whole sequence on every call.
    ''' </summary>
    Public MustOverride ReadOnly Property SupplyExtractAirItems() As IEnumerable(Of T)
    Public MustOverride ReadOnly Property NameGroupText() As String Implements ISupplyExtractAirPanelDatabinding.NameGroupText
    Public MustOverride ReadOnly Property ItemSelectionLabelText() As String Implements ISupplyExtractAirPanelDatabinding.ItemSelectionLabelText

    ''' 
    ''' Creates a new SupplyExtractAir object
    ''' 
    Public MustOverride Function createSupplyExtractAirData(ByVal roomData As RoomData) As T

#Region " Events "

    ' Do nothing - wrapper !
    Public Custom Event PropertyChangedWrapper As PropertyChangedEventHandler
        AddHandler(ByVal value As PropertyChangedEventHandler)
        End AddHandler
        RemoveHandler(ByVal value As PropertyChangedEventHandler)
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As PropertyChangedEventArgs)
            ' Handlers passed to AddHandler on this wrapper are not stored. Raising the wrapper
            ' forwards the same sender and arguments to PropertyChanged, so listeners must
            ' subscribe to PropertyChanged.
            RaiseEvent PropertyChanged(sender, e)
        End RaiseEvent
    End Event

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Public Custom Event CustomPropertyChangedWrapper As PropertyChangedEventHandler
        AddHandler(ByVal value As PropertyChangedEventHandler)
        End AddHandler
        RemoveHandler(ByVal value As PropertyChangedEventHandler)
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As PropertyChangedEventArgs)
            ' Each raise is logged at info level with the runtime class name and property name
            ' before being forwarded to CustomPropertyChanged.
            Log.Info("EVENTINFO: {0}.{1}", Me.GetType().Name, e.PropertyName)
            RaiseEvent CustomPropertyChanged(sender, e)
        End RaiseEvent
    End Event

	''' <summary>
	''' Diese Methode wird aufgerufen wenn sich eine Databinding-Eigenschaft ändert.
	''' </summary>
    Public Event CustomPropertyChanged As ISupplyExtractAirPanelDatabinding.CustomPropertyChangedEventHandler Implements ISupplyExtractAirPanelDatabinding.CustomPropertyChanged

    ''' <summary>
    ''' On property changed of <code>SupplyExtractAir</code> object
    ''' </summary>
    Protected Overridable Sub OnSupplyExtractAirDataChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs) Handles _CurrentSupplyExtractAirItem.PropertyChanged, _CurrentSupplyExtractAirItem.CustomPropertyChanged
		' Because _CurrentSupplyExtractAirItem is declared WithEvents, this handler follows
		' whichever item is currently assigned, for both its standard and custom change events. A
		' source name with dependents is first mapped to the panel names that derive from it.
		Select Case e.PropertyName
			' The copy, list and new-item enabled states all read IsImmediateSolutionRequired, so
			' any change to that or to validity must refresh all three.
			Case "IsValid", "IsImmediateSolutionRequired"
                RaiseEvent PropertyChangedWrapper(Me, New PropertyChangedEventArgs("IsCopyFumeCupboardEnabled"))
                RaiseEvent PropertyChangedWrapper(Me, New PropertyChangedEventArgs("IsFumeCupboardsEnabled"))
                RaiseEvent PropertyChangedWrapper(Me, New PropertyChangedEventArgs("IsNewFumeCupboardEnabled"))
            ' Both the order code text and the match check read the item's OrderCode, so they are
            ' refreshed together.
            Case "OrderCode"
                ' Notify ordercode selection !
                RaiseEvent PropertyChangedWrapper(Me, New PropertyChangedEventArgs("OrdercodePresentation"))
                RaiseEvent PropertyChangedWrapper(Me, New PropertyChangedEventArgs("DoesOrderCodeMatch"))
            ' A changed pressure value starts a recalculation on the item itself; no extra panel
            ' name is raised here beyond the original one below.
            Case "PaValue"
                CurrentSupplyExtractAirItem.recalculate()
            Case "ResultGridStatus"
                RaiseEvent PropertyChangedWrapper(Me, New PropertyChangedEventArgs("ResultGridStatus"))
        End Select
        ' Every change, mapped or not, is also passed on under its original name, so panel
        ' properties named like the item's properties refresh without a case of their own.
        RaiseEvent PropertyChangedWrapper(Me, New PropertyChangedEventArgs(e.PropertyName))
    End Sub


	''' 
	''' On property changed of <code>RoomData</code> object
	''' 
	Protected Overridable Sub OnRoomDataChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs) Handles _RoomData.PropertyChanged
		' Room property names differ from the panel's names, so each is translated: for example a
		' room change of "Factor" is raised as "RoomDiversityFactor", whose getter shows the
		' factor as a percentage.
		Select Case e.PropertyName
            Case "System"
                RaiseEvent PropertyChangedWrapper(Me, New PropertyChangedEventArgs("RoomSystem"))
            Case "Factor"
                RaiseEvent PropertyChangedWrapper(Me, New PropertyChangedEventArgs("RoomDiversityFactor"))
            Case "ShortDescription"
                RaiseEvent PropertyChangedWrapper(Me, New PropertyChangedEventArgs("RoomShortDescription"))
        End Select
        ' As for the item, the original room property name is always raised as well.
        RaiseEvent PropertyChangedWrapper(Me, New PropertyChangedEventArgs(e.PropertyName))
    End Sub

    ''' <summary>
    ''' Hook for derived classes; this class does nothing when the wizard data changes.
    ''' </summary>
    Protected Overridable Sub OnWizardChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs) Handles _WizardData.PropertyChanged
    End Sub

#End Region

#Region " Members "

	''' <summary>
	''' Set in the constructor; WithEvents wires OnWizardChanged to it on assignment and unwires it
	''' when it is set to Nothing in Dispose.
	''' </summary>
	Protected WithEvents _WizardData As LabControlWizardData
	''' <summary>
	''' Taken from the wizard's Room in the constructor; it backs all Room* properties and feeds
	''' OnRoomDataChanged.
	''' </summary>
	Protected WithEvents _RoomData As RoomData
	''' <summary>
	''' Disposed and cleared in Dispose when set.
	''' </summary>
	Protected WithEvents _PriceBroker As Core.Services.IBroker

	''' <summary>
	''' The item being edited. Assigning it rewires OnSupplyExtractAirDataChanged to the new object
	''' and detaches it from the old one.
	''' </summary>
	Protected WithEvents _CurrentSupplyExtractAirItem As T
	
	Protected WithEvents _ThirdPartyItem As String

	''' <summary>
	''' Starts as True for each instance.
	''' </summary>
	Protected _DoCalculation As Boolean = True

#End Region

#Region "  Properties "

    ''' <summary>
    ''' Setting a non-Nothing item raises a change only if it differs from the current one; setting
    ''' Nothing clears the item without any notification.
    ''' </summary>
    Public Property CurrentSupplyExtractAirItem() As T
        Get
            Return _CurrentSupplyExtractAirItem
        End Get
        Set(ByVal value As T)
            ' Equality is tested in both directions, so an item is replaced when either side
            ' reports inequality. On the first assignment the field is Nothing, so
            ' value.Equals(Nothing) decides, and a T whose Equals returns False for Nothing is
            ' always taken.
            If Not value Is Nothing AndAlso (Not value.Equals(_CurrentSupplyExtractAirItem) OrElse (Not _CurrentSupplyExtractAirItem Is Nothing AndAlso Not _CurrentSupplyExtractAirItem.Equals(value))) Then
                _CurrentSupplyExtractAirItem = value
                RaiseEvent PropertyChangedWrapper(Me, New PropertyChangedEventArgs("CurrentSupplyExtractAirItem"))
            ElseIf value Is Nothing Then
				_CurrentSupplyExtractAirItem = Nothing
			End If
		End Set
	End Property


	''' <summary>
	''' Passes the wizard's balance list through unchanged; it requires the wizard to be set, so it
	''' fails after Dispose.
	''' </summary>
	Public ReadOnly Property RoomBalanceOverview() As IEnumerable(Of IStaticBalance) Implements ISupplyExtractAirPanelDatabinding.RoomBalanceOverview
		Get
			Return _WizardData.RoomBalanceOverview
        End Get
    End Property

    ''' <summary>
    ''' Short description of the <code>Room</code> object.
    ''' </summary>
    Public ReadOnly Property RoomShortDescription() As String Implements ISupplyExtractAirPanelDatabinding.RoomShortDescription
        Get
            Return _RoomData.ShortDescription
        End Get
    End Property

    ''' <summary>
    ''' <code>Room</code> reference to the current room entity.
    ''' </summary>
    Public ReadOnly Property RoomSystem() As SystemData Implements ISupplyExtractAirPanelDatabinding.RoomSystem
        Get
            Return _RoomData.System
        End Get
    End Property

    ''' <summary>
    ''' Shown to the user as a percentage while the room stores a fraction: a room factor of 0.8
    ''' reads as 80, and entering 75 stores 0.75.
    ''' </summary>
    Public Property RoomDiversityFactor() As Double Implements ISupplyExtractAirPanelDatabinding.RoomDiversityFactor
        Get
            Return _RoomData.Factor * 100
        End Get
        Set(ByVal value As Double)
            _RoomData.Factor = value / 100
        End Set
    End Property


    ''' <summary>
    ''' <code>SupplyExtractAir</code> Name property.
    ''' </summary>    
    Public Property Name() As String Implements ISupplyExtractAirPanelDatabinding.Name
        Get
            ' With no current item the getters of these forwarding properties return a neutral
            ' default, while their setters dereference the item directly and therefore need a
            ' current item.
            Return If(_CurrentSupplyExtractAirItem Is Nothing, "", _CurrentSupplyExtractAirItem.Name)
        End Get
        Set(ByVal value As String)
            _CurrentSupplyExtractAirItem.Name = value
        End Set
    End Property

    ''' <summary>
    ''' <code>SupplyExtractAir</code> CustomerName property.
    ''' </summary>
    Public Property CustomerName() As String Implements ISupplyExtractAirPanelDatabinding.CustomerName
        Get
            Return If(_CurrentSupplyExtractAirItem Is Nothing, "", _CurrentSupplyExtractAirItem.CustomerName)
        End Get
        Set(ByVal value As String)
            _CurrentSupplyExtractAirItem.CustomerName = value
        End Set
    End Property

    ''' <summary>
    ''' <code>SupplyExtractAir</code> Quantity property.
    ''' </summary>
    Public Property Quantity() As Double Implements ISupplyExtractAirPanelDatabinding.Quantity
        Get
            ' The fallback quantity with no item is 1, not 0.
            Return If(_CurrentSupplyExtractAirItem Is Nothing, 1, _CurrentSupplyExtractAirItem.Quantity)
        End Get
        Set(ByVal value As Double)
            _CurrentSupplyExtractAirItem.Quantity = value
        End Set
    End Property

    ''' <summary>
    ''' <code>SupplyExtractAir</code> CompleteShutOff property.
    ''' </summary>
    Public Property CompleteShutOff() As Boolean Implements ISupplyExtractAirPanelDatabinding.CompleteShutOff
        Get
            Return If(_CurrentSupplyExtractAirItem Is Nothing, False, _CurrentSupplyExtractAirItem.CompleteShutOff)
        End Get
        Set(ByVal value As Boolean)
            _CurrentSupplyExtractAirItem.CompleteShutOff = value
        End Set
    End Property

    ''' <summary>
    ''' <code>SupplyExtractAir</code> VIncPossible property.
    ''' </summary>
    Public Property VIncPossible() As Boolean Implements ISupplyExtractAirPanelDatabinding.VIncPossible
        Get
            Return If(_CurrentSupplyExtractAirItem Is Nothing, False, _CurrentSupplyExtractAirItem.VIncPossible)
        End Get
        Set(ByVal value As Boolean)
            _CurrentSupplyExtractAirItem.VIncPossible = value
        End Set
    End Property

    ''' <summary>
    ''' <code>SupplyExtractAir</code> VRedPossible property.
    ''' </summary>
    Public Property VRedPossible() As Boolean Implements ISupplyExtractAirPanelDatabinding.VRedPossible
        Get
            Return If(_CurrentSupplyExtractAirItem Is Nothing, False, _CurrentSupplyExtractAirItem.VRedPossible)
        End Get
        Set(ByVal value As Boolean)
            _CurrentSupplyExtractAirItem.VRedPossible = value
        End Set
    End Property

    ''' <summary>
    ''' <code>SupplyExtractAir</code> PaValue property.
    ''' </summary>
    Public Property PaValue() As Integer Implements ISupplyExtractAirPanelDatabinding.PaValue
        Get
            ' With no item the panel shows 150 as the pressure value.
            Return If(_CurrentSupplyExtractAirItem Is Nothing, 150, _CurrentSupplyExtractAirItem.PaValue)
        End Get
        Set(ByVal value As Integer)
            _CurrentSupplyExtractAirItem.PaValue = value
        End Set
    End Property

    ''' <summary>
    ''' <code>SupplyExtractAir</code> Volumeflow1 property.
    ''' </summary>
    Public Overridable Property Volumeflow1() As Double Implements ISupplyExtractAirPanelDatabinding.Volumeflow1
        Get
            ' NaN marks a missing volume flow; removeNaN later drops such entries from the lists
            ' built from these properties.
            Return If(_CurrentSupplyExtractAirItem Is Nothing, Double.NaN, _CurrentSupplyExtractAirItem.Volumeflow1)
        End Get
        Set(ByVal value As Double)
            _CurrentSupplyExtractAirItem.Volumeflow1 = value
        End Set
    End Property

    ''' <summary>
    ''' <code>SupplyExtractAir</code> Volumeflow2 property.
    ''' </summary>
    Public Overridable Property Volumeflow2() As Double Implements ISupplyExtractAirPanelDatabinding.Volumeflow2
        Get
            Return If(_CurrentSupplyExtractAirItem Is Nothing, Double.NaN, _CurrentSupplyExtractAirItem.Volumeflow2)
        End Get
        Set(ByVal value As Double)
            _CurrentSupplyExtractAirItem.Volumeflow2 = value
        End Set
    End Property

    ''' <summary>
    ''' <code>SupplyExtractAir</code> Volumeflow3 property.
    ''' </summary>
    Public Property Volumeflow3() As Double Implements ISupplyExtractAirPanelDatabinding.Volumeflow3
        Get
            Return If(_CurrentSupplyExtractAirItem Is Nothing, Double.NaN, _CurrentSupplyExtractAirItem.Volumeflow3)
        End Get
        Set(ByVal value As Double)
            'Notify change for automatically update VolumeflowEmerge
            _CurrentSupplyExtractAirItem.Volumeflow3 = value
            ' With three-point control and no emergency value yet, the new third value is copied
            ' into VolumeflowEmerge. In this class the VolumeflowEmerge setter ignores its value,
            ' so the copy only has an effect where a derived class overrides that setter.
            If Double.IsNaN(VolumeflowEmerge) AndAlso IsThreePointControl Then
                VolumeflowEmerge = value
            End If
        End Set
    End Property


    ''' <summary>
    ''' Changing the order code on the item comes back through OnSupplyExtractAirDataChanged as
    ''' "OrderCode", which refreshes OrdercodePresentation and DoesOrderCodeMatch.
    ''' </summary>
    Public Property OrderCode() As IOrderCode Implements ISupplyExtractAirPanelDatabinding.OrderCode
        Get
            Return If(_CurrentSupplyExtractAirItem Is Nothing, Nothing, _CurrentSupplyExtractAirItem.OrderCode)
        End Get
        Set(ByVal value As IOrderCode)
            _CurrentSupplyExtractAirItem.OrderCode = value
        End Set
    End Property

    Public Property Dimension() As String Implements ISupplyExtractAirPanelDatabinding.Dimension
        Get
            Return If(_CurrentSupplyExtractAirItem Is Nothing, Nothing, _CurrentSupplyExtractAirItem.Dimension)
        End Get
        Set(ByVal value As String)
            _CurrentSupplyExtractAirItem.Dimension = value
        End Set
    End Property

    ''' <summary>
    ''' These auto-properties keep their values in this binding object, not in the current item, so
    ''' replacing the item does not change them.
    ''' </summary>
    Public Overridable Property DeviceFunction() As DeviceFunctionData Implements ISupplyExtractAirPanelDatabinding.DeviceFunction

    Public Overridable Property DiversityControl() As Boolean Implements ISupplyExtractAirPanelDatabinding.DiversityControl

    Public Overridable Property ControlComponent() As ControlComponentData Implements ISupplyExtractAirPanelDatabinding.ControlComponent

    Public Overridable Property AdditionalFunction() As AdditionalFunctionData Implements ISupplyExtractAirPanelDatabinding.AdditionalFunction

    Public Overridable Property ControlPanel() As ControlPanelData Implements ISupplyExtractAirPanelDatabinding.ControlPanel

    Public Overridable Property VolumeflowType() As VolumeflowTypeData Implements ISupplyExtractAirPanelDatabinding.VolumeflowType

	Public Overridable Property ConnectionType() As ConnectionTypeData Implements ISupplyExtractAirPanelDatabinding.ConnectionType

	Public Overridable Property AirSupplyExtractPart() As Double Implements ISupplyExtractAirPanelDatabinding.AirSupplyExtractPart

	Public Overridable Property AirSupplyExtractPartVInc() As Double Implements ISupplyExtractAirPanelDatabinding.AirSupplyExtractPartVInc

	Public Overridable Property AirSupplyExtractPartVRed() As Double Implements ISupplyExtractAirPanelDatabinding.AirSupplyExtractPartVRed

	Public Overridable Property ExtItemSelectionType() As ExtItemSelectionData Implements ISupplyExtractAirPanelDatabinding.ExtItemSelectionType

	Public Overridable Property IsVolumeflowOverviewExpanded() As Boolean Implements ISupplyExtractAirPanelDatabinding.IsVolumeflowOverviewExpanded

	''' <summary>
	''' With no current item the device values read as 0.
	''' </summary>
	Public Property DeviceVolumeflowMax() As Double Implements ISupplyExtractAirPanelDatabinding.DeviceVolumeflowMax
		Get
			Return If(_CurrentSupplyExtractAirItem Is Nothing, 0, _CurrentSupplyExtractAirItem.DeviceVolumeflowMax)
		End Get
		Set(ByVal value As Double)
			_CurrentSupplyExtractAirItem.DeviceVolumeflowMax = value
		End Set
	End Property

	Public Property DeviceVolumeflowMin() As Double Implements ISupplyExtractAirPanelDatabinding.DeviceVolumeflowMin
		Get
			Return If(_CurrentSupplyExtractAirItem Is Nothing, 0, _CurrentSupplyExtractAirItem.DeviceVolumeflowMin)
		End Get
		Set(ByVal value As Double)
			_CurrentSupplyExtractAirItem.DeviceVolumeflowMin = value
		End Set
	End Property

	Public Property DeviceRadiatedNoise() As Double Implements ISupplyExtractAirPanelDatabinding.DeviceRadiatedNoise
		Get
			Return If(_CurrentSupplyExtractAirItem Is Nothing, 0, _CurrentSupplyExtractAirItem.DeviceRadiatedNoise)
		End Get
		Set(ByVal value As Double)
			_CurrentSupplyExtractAirItem.DeviceRadiatedNoise = value
		End Set
	End Property

	Public Property DeviceGeneratedNoise() As Double Implements ISupplyExtractAirPanelDatabinding.DeviceGeneratedNoise
		Get
			Return If(_CurrentSupplyExtractAirItem Is Nothing, 0, _CurrentSupplyExtractAirItem.DeviceGeneratedNoise)
		End Get
		Set(ByVal value As Double)
			_CurrentSupplyExtractAirItem.DeviceGeneratedNoise = value
		End Set
	End Property

	Public Property SupplyExtractAirType() As SupplyExtractAirTypeData Implements ISupplyExtractAirPanelDatabinding.SupplyExtractAirType
		Get
			' Unlike the other forwarding setters, this one does nothing when there is no item, so
			' it can be set safely at any time.
			Return If(_CurrentSupplyExtractAirItem Is Nothing, SupplyExtractAirTypeData.DefaultValue, _CurrentSupplyExtractAirItem.SupplyExtractAirType)
		End Get
		Set(ByVal value As SupplyExtractAirTypeData)
			If _CurrentSupplyExtractAirItem IsNot Nothing Then _CurrentSupplyExtractAirItem.SupplyExtractAirType = value
		End Set
	End Property

	Public Property IsSelectedProductExpanded() As Boolean Implements ISupplyExtractAirPanelDatabinding.IsSelectedProductExpanded
		Get
			' No Nothing check: reading or writing this needs a current item.
			Return _CurrentSupplyExtractAirItem.IsSelectedProductExpanded
		End Get
		Set(ByVal value As Boolean)
           _CurrentSupplyExtractAirItem.IsSelectedProductExpanded = value
        End Set
    End Property

    Public ReadOnly Property ResultGrid() As DataTable Implements ISupplyExtractAirPanelDatabinding.ResultGrid
        Get
            ' With no item the grid is Nothing, so a bound grid view must accept a null source.
            Return If(_CurrentSupplyExtractAirItem Is Nothing, Nothing, _CurrentSupplyExtractAirItem.ResultGrid)
        End Get
    End Property


    Public Overridable Property ControlPanelAdapter() As ControlPanelAdapterData Implements ISupplyExtractAirPanelDatabinding.ControlPanelAdapter
    ''' <summary>
    ''' This base always reports a lab controller and discards any value written to it.
    ''' </summary>
    Public Overridable Property ControllerType() As ControllerTypeData Implements ISupplyExtractAirPanelDatabinding.ControllerType
        Get
            Return ControllerTypeData.LABCONTROLLER
        End Get
        Set(ByVal value As ControllerTypeData)
            'Nothing
        End Set
    End Property

    ''' <summary>
    ''' The getter reads the item directly, so a current item is required; writes are discarded in
    ''' this class.
    ''' </summary>
    Public Overridable Property VolumeflowStandby() As Double Implements ISupplyExtractAirPanelDatabinding.VolumeflowStandby
        Get
            Return CurrentSupplyExtractAirItem.VolumeflowStandby
        End Get
        Set(ByVal value As Double)
            ' nothing to do...
        End Set
    End Property

    ''' <summary>
    ''' Same rule as VolumeflowStandby: the read needs a current item and the base setter ignores
    ''' the value.
    ''' </summary>
    Public Overridable Property VolumeflowEmerge() As Double Implements ISupplyExtractAirPanelDatabinding.VolumeflowEmerge
        Get
            Return CurrentSupplyExtractAirItem.VolumeflowEmerge
        End Get
        Set(ByVal value As Double)
            ' nothing to do...
        End Set
    End Property

    ''' <summary>
    ''' The three context properties default to Unknown for derived classes to refine.
    ''' </summary>
    Public Overridable ReadOnly Property DeviceFunctionContext As NamedBaseData.Context Implements ISupplyExtractAirPanelDatabinding.DeviceFunctionContext
        Get
            Return NamedBaseData.Context.Unknown
        End Get
    End Property

    Public Overridable ReadOnly Property ControlPanelContext As NamedBaseData.Context Implements ISupplyExtractAirPanelDatabinding.ControlPanelContext
        Get
            Return NamedBaseData.Context.Unknown
        End Get
    End Property

    Public Overridable ReadOnly Property ControlPanelAdapterContext As NamedBaseData.Context Implements ISupplyExtractAirPanelDatabinding.ControlPanelAdapterContext
        Get
            Return NamedBaseData.Context.Unknown
        End Get
    End Property

    ''' <summary>
    ''' No required-air balance in this base; derived classes may supply one.
    ''' </summary>
    Public Overridable ReadOnly Property RequiredAir() As IStaticBalance Implements ISupplyExtractAirPanelDatabinding.RequiredAir
        Get
            Return Nothing
        End Get
    End Property


    ''' <summary>
    ''' Nothing when there is no item or the item has no order code; otherwise the order code's
    ''' current presentation text.
    ''' </summary>
    Public ReadOnly Property OrdercodePresentation() As String Implements ISupplyExtractAirPanelDatabinding.OrdercodePresentation
        Get
            If _CurrentSupplyExtractAirItem Is Nothing OrElse _CurrentSupplyExtractAirItem.OrderCode Is Nothing Then
                Return Nothing
            End If
            Return _CurrentSupplyExtractAirItem.OrderCode.CurrentPresentation
        End Get
    End Property

    ''' <summary>
    ''' Default indexed property. It is true only when an order code exists, its Serie equals the
    ''' series argument and the dimension argument equals the item's Dimension. The dimension
    ''' argument must not be Nothing because Equals is called on it.
    ''' </summary>
    Default Public Overridable ReadOnly Property DoesOrderCodeMatch(ByVal series As String, ByVal dimension As String, Optional ByVal supplyExtractAirType As String = Nothing) As Boolean Implements ISupplyExtractAirPanelDatabinding.DoesOrderCodeMatch
        Get
			Return Not OrderCode Is Nothing AndAlso OrderCode.Serie.Equals(series) AndAlso dimension.Equals(_CurrentSupplyExtractAirItem.Dimension)
        End Get
    End Property


    ''' <summary>
    ''' Collects the three operating volume flows plus standby and emergency, drops NaN entries and
    ''' keeps their order. Standby and emergency dereference the current item, so this needs one.
    ''' </summary>
    Public Overridable ReadOnly Property VolumeflowRangeList() As Double()
		Get
			Return removeNaN({Volumeflow1, Volumeflow2, Volumeflow3, VolumeflowStandby, VolumeflowEmerge})
		End Get
	End Property

	''' <summary>
	''' Only the three operating points are used here, e.g. {200, NaN, 120} yields {200, 120}.
	''' </summary>
	Public Overridable ReadOnly Property VolumeflowAccousticList() As Double()
		Get
			Return removeNaN({Volumeflow1, Volumeflow2, Volumeflow3})
		End Get
	End Property


#Region "Ranges of values"

	''' <summary>
	''' Lower bound 0 for the diversity factor editor, in the percent scale used by
	''' RoomDiversityFactor.
	''' </summary>
	Public Overridable ReadOnly Property RoomDiversityFactorMinValue() As Double Implements ISupplyExtractAirPanelDatabinding.RoomDiversityFactorMinValue
		Get
			Return 0
		End Get
	End Property


	''' <summary>
	''' The three upper bounds of 100 are defaults that derived classes may override.
	''' </summary>
	Public Overridable ReadOnly Property AirSupplyExtractPartMaxValue() As Double Implements ISupplyExtractAirPanelDatabinding.AirSupplyExtractPartMaxValue
		Get
			Return 100
		End Get
	End Property

	Public Overridable ReadOnly Property AirSupplyExtractPartVredMaxValue() As Double Implements ISupplyExtractAirPanelDatabinding.AirSupplyExtractPartVredMaxValue
		Get
			Return 100
		End Get
	End Property

	Public Overridable ReadOnly Property AirSupplyExtractPartVIncMaxValue() As Double Implements ISupplyExtractAirPanelDatabinding.AirSupplyExtractPartVIncMaxValue
		Get
			Return 100
		End Get
	End Property

	''' <summary>
	''' Plain stored string with no change notification.
	''' </summary>
	Public Overridable Property ThirdPartyItem() As String Implements ISupplyExtractAirPanelDatabinding.ThirdPartyItem
		Get
			Return _ThirdPartyItem
		End Get
		Set(ByVal value As String)
			_ThirdPartyItem = value
		End Set
	End Property


#End Region

#Region "Visibility"

	''' <summary>
	''' Boolean visibility defaults: most optional sections are hidden, while volume flow 2 follows
	''' the flow type and volume flow 3 follows three-point control.
	''' </summary>
	Public Overridable ReadOnly Property IsVolumeFlowStandbyColumnVisible() As Boolean Implements ISupplyExtractAirPanelDatabinding.IsVolumeFlowStandbyColumnVisible
		Get
			Return False
		End Get
	End Property

	Public Overridable ReadOnly Property IsVolumeFlowEmergeColumnVisible() As Boolean Implements ISupplyExtractAirPanelDatabinding.IsVolumeFlowEmergeColumnVisible
		Get
			Return False
		End Get
	End Property

	Public Overridable ReadOnly Property IsDiversityControlVisible() As Boolean Implements ISupplyExtractAirPanelDatabinding.IsDiversityControlVisible
        Get
            Return False
        End Get
    End Property

    Public Overridable ReadOnly Property IsVolumeflow2Visible() As Boolean Implements ISupplyExtractAirPanelDatabinding.IsVolumeflow2Visible
        Get
            ' Hidden for a constant volume flow, where the only value is shown in field 1 labelled
            ' "V".
            Return Not HasConstantVolumeFlow
        End Get
    End Property

    Public Overridable ReadOnly Property IsVolumeflow3Visible() As Boolean Implements ISupplyExtractAirPanelDatabinding.IsVolumeflow3Visible
        Get
            ' Volume flow 3 only exists with three-point control; with no item this is False.
            Return IsThreePointControl
        End Get
    End Property
#Region "Volumeflows visibility"
    Public Overridable ReadOnly Property IsVolumeflowEmergeVisible() As Boolean Implements ISupplyExtractAirPanelDatabinding.IsVolumeflowEmergeVisible
        Get
            Return True
        End Get
    End Property

	Public Overridable ReadOnly Property IsVolumeflowStandbyVisible() As Boolean Implements ISupplyExtractAirPanelDatabinding.IsVolumeflowStandbyVisible
		Get
			Return True
		End Get
	End Property
#End Region

    Public Overridable ReadOnly Property IsAdditionalFunctionsVisible() As Boolean Implements ISupplyExtractAirPanelDatabinding.IsAdditionalFunctionsVisible
        Get
            Return False
        End Get
    End Property

    Public Overridable ReadOnly Property IsControlComponentsVisible() As Boolean Implements ISupplyExtractAirPanelDatabinding.IsControlComponentsVisible
        Get
            Return False
        End Get
    End Property


    Public Overridable ReadOnly Property IsControlPanelsVisible() As Boolean Implements ISupplyExtractAirPanelDatabinding.IsControlPanelsVisible
        Get
            Return False
        End Get
    End Property

    Public Overridable ReadOnly Property IsDeviceFunctionsVisible() As Boolean Implements ISupplyExtractAirPanelDatabinding.IsDeviceFunctionsVisible
		Get
			Return True
        End Get
    End Property

    Public Overridable ReadOnly Property IsVolumeflowTypeVisible() As Boolean Implements ISupplyExtractAirPanelDatabinding.IsVolumeflowTypeVisible
        Get
            Return False
        End Get
    End Property

    Public Overridable ReadOnly Property IsDiversityFactorVisible() As Boolean Implements ISupplyExtractAirPanelDatabinding.IsDiversityFactorVisible
        Get
            Return False
        End Get
    End Property

    Public Overridable ReadOnly Property IsControlPanelAdapterVisible() As Boolean Implements ISupplyExtractAirPanelDatabinding.IsControlPanelAdapterVisible
        Get
            Return False
        End Get
    End Property

    Public Overridable ReadOnly Property IsLciPaValueVisible() As Boolean Implements ISupplyExtractAirPanelDatabinding.IsLciPaValueVisible
        Get
            Return False
        End Get
    End Property

    Public Overridable ReadOnly Property IsExtItemTextVisible() As Boolean Implements ISupplyExtractAirPanelDatabinding.IsExtItemTextVisible
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' The Visibility values say whether a field can ever appear: NEVER, ALWAYS or SOMETIMES for
    ''' fields whose state depends on the item, as with volume flows 2 and 3 above.
    ''' </summary>
    Public Overridable ReadOnly Property ExternalExtractSupplyInfoVisibility() As ISupplyExtractAirPanelDatabinding.Visibility Implements ISupplyExtractAirPanelDatabinding.ExternalExtractSupplyInfoVisibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.NEVER
        End Get
    End Property

    Public Overridable ReadOnly Property CompleteShutOffVisibility() As ISupplyExtractAirPanelDatabinding.Visibility Implements ISupplyExtractAirPanelDatabinding.CompleteShutOffVisibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.NEVER
        End Get
    End Property

    Public Overridable ReadOnly Property CompleteShutOffVIncVRedVisibility() As ISupplyExtractAirPanelDatabinding.Visibility Implements ISupplyExtractAirPanelDatabinding.CompleteShutOffVIncVRedVisibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.NEVER
        End Get
    End Property

    Public Overridable ReadOnly Property DiversityControlVisibility() As ISupplyExtractAirPanelDatabinding.Visibility Implements ISupplyExtractAirPanelDatabinding.DiversityControlVisibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.NEVER
        End Get
    End Property

    Public Overridable ReadOnly Property AirSupplyExtractPartVisibility() As ISupplyExtractAirPanelDatabinding.Visibility Implements ISupplyExtractAirPanelDatabinding.AirSupplyExtractPartVisibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.NEVER
        End Get
    End Property

    Public Overridable ReadOnly Property AirSupplyExtractTypeVisibility() As ISupplyExtractAirPanelDatabinding.Visibility Implements ISupplyExtractAirPanelDatabinding.AirSupplyExtractTypeVisibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.ALWAYS
        End Get
    End Property

    Public Overridable ReadOnly Property DiversityFactorVisibility() As ISupplyExtractAirPanelDatabinding.Visibility Implements ISupplyExtractAirPanelDatabinding.DiversityFactorVisibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.NEVER
        End Get
    End Property

    Public Overridable ReadOnly Property QuantityVisibility() As ISupplyExtractAirPanelDatabinding.Visibility Implements ISupplyExtractAirPanelDatabinding.QuantityVisibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.ALWAYS
        End Get
    End Property

    Public Overridable ReadOnly Property Volumeflow2Visibility() As ISupplyExtractAirPanelDatabinding.Visibility Implements ISupplyExtractAirPanelDatabinding.Volumeflow2Visibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.SOMETIMES
        End Get
    End Property

    Public Overridable ReadOnly Property Volumeflow3Visibility() As ISupplyExtractAirPanelDatabinding.Visibility Implements ISupplyExtractAirPanelDatabinding.Volumeflow3Visibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.SOMETIMES
        End Get
    End Property

    Public Overridable ReadOnly Property VolumeflowEmergeVisibility() As ISupplyExtractAirPanelDatabinding.Visibility Implements ISupplyExtractAirPanelDatabinding.VolumeflowEmergeVisibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.ALWAYS
        End Get
    End Property

    Public Overridable ReadOnly Property VolumeflowStandbyVisibility() As ISupplyExtractAirPanelDatabinding.Visibility Implements ISupplyExtractAirPanelDatabinding.VolumeflowStandbyVisibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.ALWAYS
        End Get
    End Property

    Public Overridable ReadOnly Property DataFilterMiddleVisibility() As ISupplyExtractAirPanelDatabinding.Visibility Implements ISupplyExtractAirPanelDatabinding.DataFilterMiddleVisibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.ALWAYS
        End Get
    End Property

    Public Overridable ReadOnly Property ResultGridVisibility() As ISupplyExtractAirPanelDatabinding.Visibility Implements ISupplyExtractAirPanelDatabinding.ResultGridVisibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.ALWAYS
        End Get
    End Property

    Public Overridable ReadOnly Property VolumeFlowOverviewVisibility() As ISupplyExtractAirPanelDatabinding.Visibility Implements ISupplyExtractAirPanelDatabinding.VolumeFlowOverviewVisibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.NEVER
        End Get
    End Property

    Public Overridable ReadOnly Property AdditionalFunctionsVisibility() As ISupplyExtractAirPanelDatabinding.Visibility Implements ISupplyExtractAirPanelDatabinding.AdditionalFunctionsVisibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.NEVER
        End Get
    End Property

    Public Overridable ReadOnly Property ConnectionTypeVisibility() As ISupplyExtractAirPanelDatabinding.Visibility Implements ISupplyExtractAirPanelDatabinding.ConnectionTypeVisibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.NEVER
        End Get
    End Property

    Public Overridable ReadOnly Property ControlComponentsVisibility() As ISupplyExtractAirPanelDatabinding.Visibility Implements ISupplyExtractAirPanelDatabinding.ControlComponentsVisibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.NEVER
        End Get
    End Property

    Public Overridable ReadOnly Property ControllerTypeVisibility() As ISupplyExtractAirPanelDatabinding.Visibility Implements ISupplyExtractAirPanelDatabinding.ControllerTypeVisibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.NEVER
        End Get
    End Property

    Public Overridable ReadOnly Property ControlPanelsVisibility() As ISupplyExtractAirPanelDatabinding.Visibility Implements ISupplyExtractAirPanelDatabinding.ControlPanelsVisibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.NEVER
        End Get
    End Property

    Public Overridable ReadOnly Property DeviceFunctionsVisibility() As ISupplyExtractAirPanelDatabinding.Visibility Implements ISupplyExtractAirPanelDatabinding.DeviceFunctionsVisibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.ALWAYS
        End Get
    End Property

    Public Overridable ReadOnly Property SupplyExtractAirTypeVisibility() As ISupplyExtractAirPanelDatabinding.Visibility Implements ISupplyExtractAirPanelDatabinding.SupplyExtractAirTypeVisibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.NEVER
        End Get
    End Property

    Public Overridable ReadOnly Property VolumeflowTypeVisibility() As ISupplyExtractAirPanelDatabinding.Visibility Implements ISupplyExtractAirPanelDatabinding.VolumeflowTypeVisibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.NEVER
        End Get
    End Property

    Public Overridable ReadOnly Property ControlPanelAdapterVisibility() As ISupplyExtractAirPanelDatabinding.Visibility Implements ISupplyExtractAirPanelDatabinding.ControlPanelAdapterVisibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.NEVER
        End Get
    End Property

    Public Overridable ReadOnly Property PaValueVisibility() As ISupplyExtractAirPanelDatabinding.Visibility Implements ISupplyExtractAirPanelDatabinding.PaValueVisibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.ALWAYS
        End Get
    End Property

    Public Overridable ReadOnly Property ExtItemSelectionVisibility() As ISupplyExtractAirPanelDatabinding.Visibility Implements ISupplyExtractAirPanelDatabinding.ExtItemSelectionVisibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.NEVER
        End Get
    End Property

    Public Overridable ReadOnly Property ExtItemTextVisibility() As ISupplyExtractAirPanelDatabinding.Visibility Implements ISupplyExtractAirPanelDatabinding.ExtItemTextVisibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.NEVER
        End Get
    End Property

#End Region

#Region "Property as Enabled"

    Public Overridable ReadOnly Property IsDiversityFactorEnabled() As Boolean Implements ISupplyExtractAirPanelDatabinding.IsDiversityFactorEnabled
        Get
            Return False
        End Get
    End Property


    Public ReadOnly Property IsEditAreaEnabled() As Boolean Implements ISupplyExtractAirPanelDatabinding.IsEditAreaEnabled
        Get
            ' True as soon as the item list has at least one element; most Is*Enabled properties
            ' below build on it.
            Return SupplyExtractAirItems.Count > 0
        End Get
    End Property
    Public ReadOnly Property IsFumeCupboardsEnabled() As Boolean Implements ISupplyExtractAirPanelDatabinding.IsFumeCupboardsEnabled
        Get
            ' When this expression gets past its first test, IsEditAreaEnabled is already true, so
            ' the result is: there are items, an item is selected, and it needs no immediate
            ' solution.
            Return SupplyExtractAirItems.Count <> 0 AndAlso _CurrentSupplyExtractAirItem IsNot Nothing _
                AndAlso Not (IsEditAreaEnabled AndAlso _CurrentSupplyExtractAirItem.IsImmediateSolutionRequired)
        End Get
    End Property

    Public Overridable ReadOnly Property IsNewFumeCupboardEnabled() As Boolean Implements ISupplyExtractAirPanelDatabinding.IsNewFumeCupboardEnabled
        Get
            ' Enabled when the list is empty, so the first item can always be created; otherwise
            ' only while the current item does not require an immediate solution. Items present
            ' with no current item gives False.
            Return Not IsEditAreaEnabled OrElse (_CurrentSupplyExtractAirItem IsNot Nothing AndAlso Not _CurrentSupplyExtractAirItem.IsImmediateSolutionRequired)
        End Get
    End Property

    Public Overridable ReadOnly Property IsDeleteFumeCupboardEnabled() As Boolean Implements ISupplyExtractAirPanelDatabinding.IsDeleteFumeCupboardEnabled
        Get
            ' Deleting only needs a non-empty list; it does not check the current item's state.
            Return IsEditAreaEnabled
        End Get
    End Property

    Public Overridable ReadOnly Property IsCopyFumeCupboardEnabled() As Boolean Implements ISupplyExtractAirPanelDatabinding.IsCopyFumeCupboardEnabled
        Get
            ' Copying needs items, a current item and no pending immediate solution;
            ' OnSupplyExtractAirDataChanged refreshes this when IsValid or
            ' IsImmediateSolutionRequired changes.
            Return IsEditAreaEnabled AndAlso _CurrentSupplyExtractAirItem IsNot Nothing _
                AndAlso Not _CurrentSupplyExtractAirItem.IsImmediateSolutionRequired
        End Get
    End Property
    Public Overridable ReadOnly Property IsConnectionTypeEnabled() As Boolean Implements ISupplyExtractAirPanelDatabinding.IsConnectionTypeEnabled
        Get
            Return False
        End Get
    End Property


    Public Overridable ReadOnly Property IsCompleteShutOffEnabled() As Boolean Implements ISupplyExtractAirPanelDatabinding.IsCompleteShutOffEnabled
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' True if Volumeflow 1 is not disabled, false otherwise.
    ''' </summary>
    Public Overridable ReadOnly Property IsVolumeflow1Enabled() As Boolean Implements ISupplyExtractAirPanelDatabinding.IsVolumeflow1Enabled
		Get
			' Each volume flow field is editable exactly when the item list is non-empty.
			Return IsEditAreaEnabled
		End Get
	End Property

	''' <summary>
	''' True if Volumeflow 2 is not disabled, false otherwise.
	''' </summary>
	Public Overridable ReadOnly Property IsVolumeflow2Enabled() As Boolean Implements ISupplyExtractAirPanelDatabinding.IsVolumeflow2Enabled
		Get
            Return IsEditAreaEnabled
        End Get
    End Property

    Public Overridable ReadOnly Property IsVolumeflow3Enabled() As Boolean Implements ISupplyExtractAirPanelDatabinding.IsVolumeflow3Enabled
        Get
            Return IsEditAreaEnabled
        End Get
    End Property

    Public Overridable ReadOnly Property IsVolumeflowStandbyEnabled() As Boolean Implements ISupplyExtractAirPanelDatabinding.IsVolumeflowStandbyEnabled
        Get
            Return IsEditAreaEnabled
        End Get
    End Property

    Public Overridable ReadOnly Property IsVolumeflowEmergeEnabled() As Boolean Implements ISupplyExtractAirPanelDatabinding.IsVolumeflowEmergeEnabled
        Get
            Return IsEditAreaEnabled
        End Get
    End Property

    Public Overridable ReadOnly Property IsExtItemSelectionEnabled() As Boolean Implements ISupplyExtractAirPanelDatabinding.IsExtItemSelectionEnabled
		Get
			Return False
        End Get
    End Property


    Public ReadOnly Property VolumeFlow1Label() As String Implements ISupplyExtractAirPanelDatabinding.VolumeFlow1Label
        Get
            ' The variable check comes first, so an item reporting both variable and constant flow
            ' is labelled "VMin"; with no item, or neither flow type, the label is "V1".
            If HasVariableVolumeFlow Then
                Return "VMin"
            ElseIf HasConstantVolumeFlow Then
                Return "V"
            Else
                Return "V1"
            End If
        End Get
    End Property

    Public ReadOnly Property VolumeFlow2Label() As String Implements ISupplyExtractAirPanelDatabinding.VolumeFlow2Label
        Get
            ' Variable flow shows a min/max pair; every other case, including no item, uses "V2".
            If HasVariableVolumeFlow Then
                Return "VMax"
            Else
                Return "V2"
            End If
        End Get
    End Property

    Public ReadOnly Property VolumeFlow3Label() As String Implements ISupplyExtractAirPanelDatabinding.VolumeFlow3Label
        Get
            Return "V3"
        End Get
    End Property

    ''' <summary>
    ''' Label for the airsupply/extract part
    ''' </summary>
    Public Overridable ReadOnly Property AirSupplyExtractPartLabel() As String Implements ISupplyExtractAirPanelDatabinding.AirSupplyExtractPartLabel
		Get
			' Empty by default; derived classes that show the part supply a label.
			Return String.Empty
        End Get
    End Property

    Public Overridable ReadOnly Property ResultGridStatus() As String Implements ISupplyExtractAirPanelDatabinding.ResultGridStatus
        Get
            ' The returned string is a key, not display text: INCOMPLETEINFORMATION maps to
            ' "CompleteVolumeFlowInformation" and every other status to
            ' "NoMatchingResultAvailable". A current item is required.
            If _CurrentSupplyExtractAirItem.ResultGridStatus.Equals(AbstractSupplyExtractAirData.ResultGridStatusType.INCOMPLETEINFORMATION) Then
                Return "CompleteVolumeFlowInformation"
            Else
                Return "NoMatchingResultAvailable"
            End If
        End Get
    End Property

    Public ReadOnly Property HasVariableVolumeFlow() As Boolean Implements ISupplyExtractAirPanelDatabinding.HasVariableVolumeFlow
        Get
            ' These four flags are False with no item, which drives the default labels and hides
            ' volume flow 3.
            Return _CurrentSupplyExtractAirItem IsNot Nothing AndAlso _CurrentSupplyExtractAirItem.HasVariableVolumeFlow
        End Get
    End Property

    Public ReadOnly Property HasConstantVolumeFlow() As Boolean Implements ISupplyExtractAirPanelDatabinding.HasConstantVolumeFlow
        Get
            Return _CurrentSupplyExtractAirItem IsNot Nothing AndAlso _CurrentSupplyExtractAirItem.HasConstantVolumeFlow
        End Get
    End Property

    ''' <summary>
    ''' Set true if the item selected is two point control. Used to set visibility accordingly.
    ''' </summary>
    Public ReadOnly Property IsTwoPointControl() As Boolean Implements ISupplyExtractAirPanelDatabinding.IsTwoPointControl
        Get
            Return _CurrentSupplyExtractAirItem IsNot Nothing AndAlso _CurrentSupplyExtractAirItem.IsTwoPointControl
        End Get
    End Property

    Public ReadOnly Property IsThreePointControl() As Boolean Implements ISupplyExtractAirPanelDatabinding.IsThreePointControl
        Get
            Return _CurrentSupplyExtractAirItem IsNot Nothing AndAlso _CurrentSupplyExtractAirItem.IsThreePointControl
        End Get
    End Property

    ''' <summary>
    ''' The defaults are False; derived classes override them where needed.
    ''' </summary>
    Public Overridable ReadOnly Property HasExtendedVolumeflowRange() As Boolean Implements ISupplyExtractAirPanelDatabinding.HasExtendedVolumeflowRange
        Get
            Return False
        End Get
    End Property

    Public Overridable ReadOnly Property KeepUnselectableOrdercode() As Boolean Implements ISupplyExtractAirPanelDatabinding.KeepUnselectableOrdercode
        Get
            Return False
        End Get
    End Property

#End Region

#End Region

    ''' <summary>
    ''' Set at the start of Dispose(True) so that repeated Dispose calls return at once.
    ''' </summary>
    Private myRessourcesDisposed As Boolean = False

	''' <summary>
	''' The wizard must not be Nothing. The overrides of SupplyExtractAirItems and
	''' createSupplyExtractAirData are called from here, before the derived class's own field
	''' initializers and constructor body run, so they may only rely on _WizardData and _RoomData.
	''' </summary>
	Public Sub New(ByVal wizard As LabControlWizardData)
		_WizardData = wizard
		' The room must be stored before the item is chosen, because createSupplyExtractAirData
		' receives it.
		_RoomData = wizard.Room

		' Initially: Create the first SupplyExtractAir item
		If (SupplyExtractAirItems.Count > 0) Then
			' With existing items the first one becomes current; the assignment goes through the
			' property setter, which raises a change before any outside listener can have
			' subscribed.
			CurrentSupplyExtractAirItem = SupplyExtractAirItems(0)
		Else
			' With an empty list a new item is made for the room and selected.
			CurrentSupplyExtractAirItem = createSupplyExtractAirData(_RoomData)
		End If
	End Sub

	''' <summary>
	''' Returns a new array of the non-NaN values in their original order; an empty input gives an
	''' empty array.
	''' </summary>
	Protected Function removeNaN(ByVal values As Double()) As Double()
		Dim result As List(Of Double) = New List(Of Double)()
		For Each value As Double In values
			If Not Double.IsNaN(value) Then
				result.Add(value)
			End If
		Next

		Return result.ToArray()
	End Function

    Public Overridable Function getOrdercode(ByVal serie As String) As IOrderCode Implements ISupplyExtractAirPanelDatabinding.getOrdercode
        ' Looks the series up in the shared order code service instance, passing True as its
        ' second argument; derived classes may override the lookup.
        Return OCService.GetInstance().GetOrdercode(serie, True)
    End Function

    Public Overridable Function getMappedSeries() As String Implements ISupplyExtractAirPanelDatabinding.getMappedSeries
        ' An empty string rather than Nothing when no order code is set, so callers can compare
        ' the result directly.
        If OrderCode Is Nothing Then
            Return String.Empty
        End If
        Return OrderCode.Serie
    End Function

    ''' <summary>
    ''' Activate, Deactivate and RemoveEventHandler are empty hooks that derived classes may
    ''' override.
    ''' </summary>
    Public Overridable Sub Activate() Implements ISupplyExtractAirPanelDatabinding.Activate
    End Sub
    Public Overridable Sub Deactivate() Implements ISupplyExtractAirPanelDatabinding.Deactivate
    End Sub

    Public Overridable Sub RemoveEventHandler() Implements ISupplyExtractAirPanelDatabinding.RemoveEventHandler
    End Sub

    ''' <summary>
    ''' Not overridable and does nothing in this class.
    ''' </summary>
    Public Sub cancelPriceTask() Implements ISupplyExtractAirPanelDatabinding.cancelPriceTask
    End Sub

    Public Sub UpdatePrices() Implements ISupplyExtractAirPanelDatabinding.UpdatePrices
        ' Does nothing without a current item; otherwise it logs the item and lets it update its
        ' own prices.
        If Not _CurrentSupplyExtractAirItem Is Nothing Then
            Log.Debug(String.Format(" UpdatePrices : '{0}'", _CurrentSupplyExtractAirItem.ToString()))
            _CurrentSupplyExtractAirItem.UpdatePrices()
        End If
    End Sub

	''' <summary>
	''' Returns the order code it receives in every case.
	''' </summary>
	Protected Function SetDefaultP1IfAvailable(ByVal localOrderCode As IOrderCode) As IOrderCode
		If localOrderCode IsNot Nothing AndAlso localOrderCode.GetPart("01") IsNot Nothing Then
		End If
		Return localOrderCode
	End Function

    ''' <summary>
    ''' Lets derived classes raise a change for any property name through the same wrapper, so it
    ''' reaches PropertyChanged listeners.
    ''' </summary>
    Protected Sub RaisePropertyChangedEvent(ByVal propertyName As String)
        RaiseEvent PropertyChangedWrapper(Me, New PropertyChangedEventArgs(propertyName))
    End Sub


#Region " Disposable interface "

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Standard pattern: release managed resources, then tell the garbage collector to skip
        ' finalization.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Dispose this model.
    ''' </summary>
    ''' <param name="disposing">Is true when this was called by the Dispose methode.</param>
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Any exception is logged and swallowed. Because the disposed flag is set first, a failure
        ' partway leaves the later objects undisposed and a second call returns at once.
        Try
            If Me.myRessourcesDisposed Then Exit Sub
            ' Called with False, nothing is released and the flag stays unset.
            If disposing Then
                myRessourcesDisposed = True

                ' This binding disposes the wizard and room it was given, so their owner must not
                ' use them after disposing the binding.
                If Not _WizardData Is Nothing Then _WizardData.Dispose()
                If Not _RoomData Is Nothing Then _RoomData.Dispose()
                If Not _PriceBroker Is Nothing Then _PriceBroker.Dispose()

                If Not _CurrentSupplyExtractAirItem Is Nothing Then _CurrentSupplyExtractAirItem.Dispose()

                ' Clearing the WithEvents fields also detaches OnWizardChanged, OnRoomDataChanged
                ' and OnSupplyExtractAirDataChanged from the released objects.
                _WizardData = Nothing
                _RoomData = Nothing
                _PriceBroker = Nothing

                ' Assigned to the field directly, not through the property, so no change
                ' notification is raised.
                _CurrentSupplyExtractAirItem = Nothing
            End If
        Catch ex As Exception
            Log.Error(ex)
        End Try
    End Sub

#End Region

End Class
