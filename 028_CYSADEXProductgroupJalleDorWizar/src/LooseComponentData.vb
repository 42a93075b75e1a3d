' A component ordered loose rather than inside a box, with two modes chosen by the controller
' number. A nonzero number makes it a controller item, whose ASi power, supply count and
' controller code come from ControlBoxDataGenerator. Zero makes it a relay-style item, whose order
' code is passed in by the caller. The line properties check this same condition, so an item
' yields either the controller, ASi power and switching supply lines or the Relaymodule line,
' never both. UpdateAsiPower refreshes only the ASi values of controller items.
Imports System.Runtime.Serialization
Imports CYSADEX.Core.ProductData.DataModel
Imports CYSADEX.Productgroup.JalleDor.Common

''' <summary>
''' Represents an option of mainfitting
''' </summary>
''' <remarks></remarks>
<Serializable>
<DataContract>
Public Class LooseComponentData
    Inherits AbstractFentarioNetData
    Implements IASiPowerUpdatetable

#Region "Enum"
    ''' <summary>
    ''' Kind of loose item, stored and serialized with the item; none of the line properties here
    ''' read it.
    ''' </summary>
    Public Enum eType
        none
        relay
        asep
        asemc
    End Enum
#End Region

#Region "Fields"

    <DataMember> Private _controllerNumber As ControllerNumber
    <DataMember> Private _ASiPowerNumber As Integer
    <DataMember> Private _ASiPower As String
    <DataMember> Private _IsInsertedManually As Boolean
    <DataMember> Private _ControlBoxName As String
    <DataMember> Private _controller As String
    <DataMember> Private _withProfiStecker As Boolean
    <DataMember> Private _looseComponentItem As LooseComponentItem
    <DataMember> Private _type As eType

    Private Const Str_relay As String = "ELNOLOR-Z0094"
#End Region

#Region "Constructors"

    ''' <summary>
    ''' The passed order code is used only when controllerNumber is zero. For a nonzero number it is
    ''' ignored, and CurrentOrdercode becomes the generated controller code.
    ''' </summary>
    Public Sub New(linking As CrossLinking, hasASEMModule As Boolean, controllerNumber As ControllerNumber, withProfiStecker As Boolean, quantity As Integer, _OrderCode As String, _etype As eType)

        Me._controllerNumber = controllerNumber
        Me.Quantity = quantity
        Me._withProfiStecker = withProfiStecker
        Me.Type = _etype


        If Me._controllerNumber <> 0 Then
            Me._ASiPower = ControlBoxDataGenerator.GetASiPower(hasASEMModule)
            Me._ASiPowerNumber = ControlBoxDataGenerator.GetNumberOfASiPower(controllerNumber)
            Me._controller = ControlBoxDataGenerator.GetControllerBy(linking, controllerNumber)
            CurrentOrdercode = _controller
        Else
            ' In zero mode the ASi and controller values stay empty, and UpdateAsiPower never
            ' fills them in.
            Me._ASiPower = String.Empty
            Me._ASiPowerNumber = 0
            Me._controller = String.Empty
            CurrentOrdercode = _OrderCode
        End If

    End Sub
#End Region

    Public Property Type As eType
        Set(value As eType)
            _type = value
        End Set
        Get
            Return _type
        End Get
    End Property

#Region "Properties"

    ''' <summary>
    ''' Quantity 3 with a controller gives 3; any item with controller number zero gives 0.
    ''' </summary>
    Public ReadOnly Property CountSwitchingPowerSupply As Integer
        Get
            Dim count As Integer = 0
            If Me._controllerNumber <> 0 Then
                count = Quantity
            End If
            Return count
        End Get

    End Property

    Public ReadOnly Property ASiPowerNumber As Integer
        Get
            Return _ASiPowerNumber
        End Get
    End Property

    Public ReadOnly Property ASiPower As String
        Get
            Return _ASiPower
        End Get
    End Property

    ''' <summary>
    ''' Returns 1 for a relay-mode item whatever its Quantity, and 0 for controller items.
    ''' </summary>
    Public Overrides ReadOnly Property CountRelay As Integer
        Get
            Dim result As Integer = 0
            If Me._controllerNumber = 0 Then
                result = 1

            End If

            Return result
        End Get

    End Property

    Public Overrides ReadOnly Property ControllerNumber As ControllerNumber
        Get
            Return _controllerNumber
        End Get
    End Property

    Public Overrides ReadOnly Property ControlBox As String
        Get
            Return String.Empty
        End Get

    End Property

    Public Overrides ReadOnly Property ASiNetzteil As String
        Get
            Dim value As String = String.Empty
            If Me._controllerNumber <> 0 Then
                ' With Quantity 3 and two ASi supplies per controller, this gives "6 x " followed
                ' by the ASi power code.
                value = (Quantity * _ASiPowerNumber).ToString() & " x " & Me._ASiPower
            End If
            Return value
        End Get

    End Property

    Public Overrides ReadOnly Property Controller As String
        Get
            Dim value As String = String.Empty
            If Me._controllerNumber <> 0 Then
                value = Quantity.ToString() & " x " & Me._controller
            End If
            Return value
        End Get

    End Property

    Public Sub ConvertController(_oldOC As String, _newOC As String)
        ' Changes only the code used by the Controller line; CurrentOrdercode keeps the value set
        ' in the constructor. In zero mode the field is empty, so the call changes nothing. An
        ' empty old code makes String.Replace throw ArgumentException.
        _controller = _controller.Replace(_oldOC, _newOC)

    End Sub


    Public Overrides ReadOnly Property ProfibusStecker As String
        Get
            Dim value As String = String.Empty
            If _withProfiStecker Then
                ' This flag is independent of the mode, so a relay-mode item can also list
                ' connectors, one per unit.
                value = Quantity & " x " & Str_ProfibusSteckerDP
            End If

            Return value
        End Get
    End Property

    Public Overrides ReadOnly Property Relaymodule As String
        Get
            Dim value As String = String.Empty
            If Me._controllerNumber = 0 Then
                ' Here CurrentOrdercode is the order code passed to the constructor, so relay mode
                ' with code "C" and Quantity 2 gives "2 x C".
                value = Quantity & " x " & CurrentOrdercode
            End If
            Return value
        End Get

    End Property

    Public Overrides ReadOnly Property SwitchingPowerSupply As String
        Get
            Dim value As String = String.Empty
            If Me._controllerNumber <> 0 Then
                value = Quantity & " x " & Str_SwitchingPowerSupply
            End If
            Return value
        End Get

    End Property

    Public Property LooseComponentItem As LooseComponentItem
        Set(value As LooseComponentItem)
            Me._looseComponentItem = value
        End Set
        Get
            Return Me._looseComponentItem
        End Get
    End Property

    Public Overrides Property InsertedManually As Boolean
        Set(value As Boolean)
            _IsInsertedManually = value
        End Set
        Get
            Return _IsInsertedManually
        End Get
    End Property

    Public Overrides Property ControlBoxName As String
        Get
            Return _ControlBoxName
        End Get
        Set(value As String)
            _ControlBoxName = value
        End Set
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' The controller code and CurrentOrdercode are left unchanged; only the ASi code and count
    ''' follow the new ASEM state. Relay-mode items ignore the call.
    ''' </summary>
    Public Sub UpdateAsiPower(hasASEMModules As Boolean) Implements IASiPowerUpdatetable.UpdateAsiPower

        If Me._controllerNumber <> 0 Then
            Me._ASiPower = ControlBoxDataGenerator.GetASiPower(hasASEMModules)
            Me._ASiPowerNumber = ControlBoxDataGenerator.GetNumberOfASiPower(ControllerNumber)
        End If
    End Sub

#End Region


End Class
