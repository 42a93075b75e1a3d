' A control box entry whose parts all come from one signature key. The constructor derives the
' controller and ASi power codes through ControlBoxDataGenerator and asks the shared mapper for
' the box's order code. It then selects that code in the "ELNOLOR-SV" order code from OCService
' and reads the power, controller and relay options back out of it. UpdateAsiPower repeats the
' same chain when the ASEM state changes, reusing the stored linking, controller number and module
' count. The line properties scale those options by Quantity to produce parts-list text.
Imports System.Runtime.Serialization
Imports CYSADEX.Core.ProductData.DataModel
Imports CYSADEX.Core.Service
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Model
Imports CYSADEX.Productgroup.JalleDor.Common

''' <summary>
''' Represents an option of control box without asi power 
''' and switching power supply
''' </summary>
''' <remarks></remarks>
<Serializable>
<DataContract>
Public Class ControlBoxData
    Inherits AbstractFentarioNetData
    Implements IASiPowerUpdatetable

#Region "Consts"

    ''' <summary>
    ''' One mapper instance is shared by every ControlBoxData. It turns the three codes into a
    ''' signature key and reads options out of a prepared order code.
    ''' </summary>
    Private Shared mapper As ControlBoxMapper = New ControlBoxMapper
    Private Shared serie As String = "ELNOLOR-SV"

#End Region

#Region "Fields"

    <DataMember> Private _IsInsertedManually As Boolean
    <DataMember> Private _ControlBoxName As String
    <DataMember> Private _Controller As PanelOptionItem
    <DataMember> Private _ASI_Netzteil As PanelOptionItem
    <DataMember> Private _Relay As PanelOptionItem
    <DataMember> Private _ASiPowerNumber As Integer
    <DataMember> Private _NumberModule As Integer
    <DataMember> Private _Linking As CrossLinking
    <DataMember> Private _controllerNumberItem As ControllerNumberItem
    <DataMember> Private _RelayOptionItem As RelayOptionItem
    <DataMember> Private _controllerNumber As ControllerNumber

#End Region

#Region "Constructors"

    ''' <summary>
    ''' The order of steps matters: CurrentOrdercode has to be set before the option is selected at
    ''' SetCurrent, and the three mapper reads come after that selection on the same oc object.
    ''' </summary>
    Public Sub New(linking As CrossLinking, hasASEMModule As Boolean, controllerNumber As ControllerNumber, numberModules As Integer, quantity As Integer)

        Dim asiPower As String = ControlBoxDataGenerator.GetASiPower(hasASEMModule)
        Dim controller As String = ControlBoxDataGenerator.GetControllerBy(linking, controllerNumber)

        ControlBoxName = ""
        _Linking = linking
        _controllerNumber = controllerNumber
        ' The module count is passed as its decimal text, so 2 modules gives the key input "2".
        CurrentOrdercode = mapper.GetSignatureKeyBy(controller, asiPower, numberModules.ToString)

        ' Number of ASi power supplies per box for this controller number; ASiNetzteil multiplies
        ' it by Quantity.
        _ASiPowerNumber = ControlBoxDataGenerator.GetNumberOfASiPower(controllerNumber)

        Dim oc As IOrderCode = OCService.GetInstance.GetOrdercode(serie, True)

        ' Part "01", option "01" is set to this box's order code, so the mapper calls that follow
        ' read the options belonging to it.
        oc.GetPart("01").GetOption("01").SetCurrent(CurrentOrdercode)
        _ASI_Netzteil = mapper.GetPowerOption(oc)
        _Controller = mapper.GetTypeOption(oc)
        _Relay = mapper.GetRelayOption(oc)

        _NumberModule = numberModules
        Me.Quantity = quantity
    End Sub

#End Region

#Region "Properties"

    Public Overrides Property InsertedManually As Boolean
        Get
            Return _IsInsertedManually
        End Get
        Set(value As Boolean)
            _IsInsertedManually = value
        End Set
    End Property

    Public Overrides Property ControlBoxName As String
        Get
            Return _ControlBoxName
        End Get
        Set(value As String)
            _ControlBoxName = value
        End Set
    End Property

    Public Property RelayOptionItem As RelayOptionItem
        Get
            Return _RelayOptionItem
        End Get
        Set(value As RelayOptionItem)
            _RelayOptionItem = value
        End Set
    End Property

    Public Property ControllerItemNumber As ControllerNumberItem
        Get
            Return _controllerNumberItem
        End Get
        Set(value As ControllerNumberItem)
            _controllerNumberItem = value
        End Set
    End Property

    ''' <summary>
    ''' This is the raw module count per box, not multiplied by Quantity, unlike the Relaymodule
    ''' line.
    ''' </summary>
    Public Overrides ReadOnly Property CountRelay As Integer
        Get
            Return _NumberModule
        End Get
    End Property
    Public Overrides ReadOnly Property ControllerNumber As ControllerNumber
        Get
            Return _controllerNumber
        End Get
    End Property

    ''' <summary>
    ''' Always listed, one switching power supply per box, for example Quantity 2 gives "2 x
    ''' ELNOLOR-D1030".
    ''' </summary>
    Public Overrides ReadOnly Property SwitchingPowerSupply As String
        Get
            Return Quantity.ToString & " x " & Str_SwitchingPowerSupply
        End Get
    End Property

    Public Overrides ReadOnly Property ControlBox As String
        Get
            Return Quantity.ToString & " x " & CurrentOrdercode
        End Get
    End Property


    Public Overrides ReadOnly Property ASiNetzteil As String
        Get
            ' With Quantity 2 and two ASi supplies per box, this gives "4 x " followed by the
            ' mapped option's InternalValue.
            Return (Quantity * _ASiPowerNumber).ToString & " x " & _ASI_Netzteil.InternalValue
        End Get
    End Property

    Public Overrides ReadOnly Property Controller As String
        Get
            Return Quantity.ToString & " x " & _Controller.InternalValue
        End Get
    End Property

    Public ReadOnly Property ControllerInternalValue As String
        Get
            Return _Controller.InternalValue
        End Get
    End Property

    Public Sub ConvertController(_oldOC As String, _newOC As String)
        ' Edits the mapped controller option in place, replacing every occurrence of the old code.
        ' CurrentOrdercode stays as it was. The next UpdateAsiPower rebuilds _Controller from the
        ' mapper, which drops this edit.
        _Controller.InternalValue = _Controller.InternalValue.Replace(_oldOC, _newOC)

    End Sub

    Public Overrides ReadOnly Property ProfibusStecker As String
        Get
            Dim value As String = String.Empty
            ' A Profibus connector per box is listed only when there is no cross linking; any
            ' other linking gives an empty string.
            If _Linking = CrossLinking.None Then
                value = Quantity.ToString() & " x " & Str_ProfibusSteckerDP

            End If
            Return value
        End Get
    End Property

    Public Overrides ReadOnly Property Relaymodule As String
        Get
            Dim value As String = String.Empty
            ' Module count times Quantity, so 2 modules with Quantity 3 gives "6 x ELNOLOR-Z0094".
            ' No line is produced when there are no modules.
            If _NumberModule <> 0 Then
                value = (Quantity * _NumberModule).ToString() & " x " & "ELNOLOR-Z0094"
            End If
            Return value
        End Get
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Only the order code, the ASi supply count and the three mapped options are recomputed.
    ''' Quantity, ControlBoxName, InsertedManually and the module count are kept.
    ''' </summary>
    Public Sub UpdateAsiPower(hasASEMModules As Boolean) Implements IASiPowerUpdatetable.UpdateAsiPower

        Dim asiPower As String = ControlBoxDataGenerator.GetASiPower(hasASEMModules)
        Dim controller As String = ControlBoxDataGenerator.GetControllerBy(_Linking, ControllerNumber)

        Me.CurrentOrdercode = mapper.GetSignatureKeyBy(controller, asiPower, _NumberModule.ToString)

        _ASiPowerNumber = ControlBoxDataGenerator.GetNumberOfASiPower(ControllerNumber)

        Dim oc As IOrderCode = OCService.GetInstance.GetOrdercode(serie, True)

        oc.GetPart("01").GetOption("01").SetCurrent(CurrentOrdercode)
        _ASI_Netzteil = mapper.GetPowerOption(oc)
        _Controller = mapper.GetTypeOption(oc)
        _Relay = mapper.GetRelayOption(oc)

    End Sub

    ''' <summary>
    ''' Determines whether the specified Object is equal to the current object.
    ''' </summary>
    ''' <param name="obj">The Object to compare with the current object.</param>
    ''' <returns>True if the specified Object is equal to the current object;otherwise,false</returns>
    ''' <remarks></remarks>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean

        ' Equality rests on CurrentOrdercode alone, so boxes that differ in Quantity or name still
        ' compare equal. List lookups and removals in the collections match the first box with
        ' that code.
        Dim otherCbs As ControlBoxData = TryCast(obj, ControlBoxData)

        If otherCbs Is Nothing Then
            Return False
        End If

        Return ((otherCbs.CurrentOrdercode = Me.CurrentOrdercode))

    End Function

#End Region

End Class
