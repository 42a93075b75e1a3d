' Base class for the ELNOLOR items that make up a configuration. Control boxes, control panels and
' loose components derive from it and turn their state into parts-list lines such as "2 x
' ELNOLOR-D1030". It holds the state the items share, the current order code and the quantity, as
' DataContract members so that they survive serialization. Every line-producing property is left
' to the derived class, which reads the protected order-code constants and multiplies by Quantity
' where its lines need it.
Imports System.Runtime.Serialization
Imports CYSADEX.Core.ProductData.DataModel
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.UI
Imports CYSADEX.Productgroup.XAirControl.Wizards.Data
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.Configuration
Imports CYSADEX.Productgroup.JalleDor.Common

''' <summary>
''' Represents the abstract option of ControlBox
''' </summary> 
''' <remarks></remarks>
<Serializable>
<DataContract>
Public MustInherit Class AbstractFentarioNetData
    Implements IFentarioNetData

#Region "Consts"

    ''' <summary>
    ''' Order codes shared by all derived items when they build parts-list lines, for example "2
    ''' x ELNOLOR-D1030".
    ''' </summary>
    Protected Const Str_SwitchingPowerSupply As String = "ELNOLOR-D1030"
    Protected Const Str_ProfibusSteckerDP As String = "ELNOLOR-DP Stecker"
    ''' <summary>
    ''' Prefix for lines that count exactly one item, joined directly before an order code to give
    ''' "1 x &lt;code&gt;".
    ''' </summary>
    Protected Const Str_Einmal As String = "1" & " x "

#End Region

#Region "Fields"

    ''' <summary>
    ''' These private fields are serialized because each carries DataMember; the public properties
    ''' themselves carry no DataMember.
    ''' </summary>
    <DataMember>
    Private _currentOrdercode As String
    <DataMember>
    Private _quantity As Integer
    <DataMember>
    Private _index As Integer

#End Region

#Region "Properties"

    Public MustOverride ReadOnly Property Controller As String Implements IFentarioNetData.Controller
    Public MustOverride Property InsertedManually As Boolean Implements IFentarioNetData.InsertedManually
    Public MustOverride Property ControlBoxName As String Implements IFentarioNetData.ControlBoxName
    Public MustOverride ReadOnly Property ASiNetzteil As String Implements IFentarioNetData.ASiNetzteil
    Public MustOverride ReadOnly Property Relaymodule As String Implements IFentarioNetData.Relaymodule
    Public MustOverride ReadOnly Property ControlBox As String Implements IFentarioNetData.ControlBox
    Public MustOverride ReadOnly Property ProfibusStecker As String Implements IFentarioNetData.ProfibusStecker
    Public MustOverride ReadOnly Property SwitchingPowerSupply As String Implements IFentarioNetData.SwitchingPowerSupply
    Public MustOverride ReadOnly Property ControllerNumber As ControllerNumber Implements IFentarioNetData.ControllerNumber
    Public MustOverride ReadOnly Property CountRelay As Integer Implements IFentarioNetData.CountRelay

#End Region

    Public ReadOnly Property SwitchingPowerOC As String
        Get
            Return Str_SwitchingPowerSupply
        End Get
    End Property

    Public ReadOnly Property ProfiBusSteckerOC As String
        Get
            Return Str_ProfibusSteckerDP
        End Get
    End Property

    Public Property CurrentOrdercode As String
        Set
            ' The setter writes only when the value differs. VB string comparison treats Nothing
            ' and "" as equal, so assigning "" while the field is Nothing leaves it Nothing.
            If Value <> _currentOrdercode Then
                _currentOrdercode = Value
            End If
        End Set
        Get
            Return _currentOrdercode
        End Get
    End Property

    Public Property Quantity As Integer Implements IFentarioNetData.Quantity
        Set(value As Integer)
            _quantity = value
        End Set
        Get
            Return _quantity
        End Get
    End Property

End Class
