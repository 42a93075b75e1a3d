' A control panel entry that always describes one unit. The constructor fixes Quantity at 1 and
' builds CurrentOrdercode from the panel code, and every line property writes a count of 1 rather
' than reading Quantity. Whether the panel sits inside a control box decides both the order code
' and whether a ControlBox line appears. The DP flag decides whether a Profibus connector line is
' produced.
Imports System.Runtime.Serialization
Imports CYSADEX.Core.ProductData.DataModel
Imports CYSADEX.Core.Service
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Model
Imports CYSADEX.Productgroup.XAirControl.Wizards.Data
Imports CYSADEX.Productgroup.JalleDor.Common

''' <summary>
''' Represents the option of protection class control box
''' </summary>
''' <remarks></remarks>
<Serializable>
<DataContract>
Public Class ControlPanelData
    Inherits AbstractFentarioNetData

#Region "Members"

    <DataMember>
    Private _controlPanelOc As String
    ''' <summary>
    ''' Series prefix joined before the panel code when the panel is mounted in a box.
    ''' </summary>
    Private Shared serie As String = "ELNOLOR-SVD"

    <DataMember>
    Private _isInControlBox As Boolean

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Inside a control box, CurrentOrdercode is the serie joined to the panel code, giving
    ''' "ELNOLOR-SVD-&lt;panel code&gt;". Otherwise it is the panel code alone.
    ''' </summary>
    Public Sub New(isInControlBox As Boolean, bediengeraet As String, isDPLinking As Boolean)

        Me._isInControlBox = isInControlBox
        Me._controlPanelOc = bediengeraet
        Me._isDP = isDPLinking
        Quantity = 1
        If Me._isInControlBox Then
            CurrentOrdercode = serie & "-" & Me._controlPanelOc
        Else
            CurrentOrdercode = Me._controlPanelOc
        End If
    End Sub

#End Region

#Region "Properties"

    Public ReadOnly Property IsInControlBox As Boolean
        Get
            Return _isInControlBox
        End Get
    End Property

    ''' <summary>
    ''' Assigned in the constructor from isDPLinking and read only by ProfibusStecker.
    ''' </summary>
    <DataMember>
    Private _isDP As Boolean

    Public Overrides ReadOnly Property CountRelay As Integer
        Get
            Return 0
        End Get

    End Property
    Public Overrides ReadOnly Property ControllerNumber As ControllerNumber
        Get
            ' Returns the enum's zero value whatever the panel's settings.
            Return CType(0, ControllerNumber)
        End Get
    End Property

    Public Overrides ReadOnly Property ControlBox As String

        Get
            ' For panel code "X" inside a box, this gives "1 x ELNOLOR-SVD-X". Outside a box, no
            ' ControlBox line is produced.
            If Me._isInControlBox Then
                Return Str_Einmal & CurrentOrdercode
            End If

            Return String.Empty
        End Get

    End Property

    Public Overrides ReadOnly Property ASiNetzteil As String

        Get
            Return String.Empty
        End Get

    End Property

    Public Overrides ReadOnly Property Controller As String

        Get

            ' Uses the bare panel code rather than CurrentOrdercode, so the series prefix never
            ' appears in this line.
            Return Str_Einmal & Me._controlPanelOc

        End Get

    End Property

    Public Sub ConvertController(_oldOC As String, _newOC As String)
        ' Changes only the panel code behind the Controller line. CurrentOrdercode keeps the code
        ' built in the constructor, so the ControlBox line is not renamed.
        _controlPanelOc = _controlPanelOc.Replace(_oldOC, _newOC)
    End Sub

    Public Overrides ReadOnly Property ProfibusStecker As String

        Get
            ' The connector line depends only on the DP flag, not on whether the panel is in a
            ' box.
            If _isDP Then
                Return "1" & " x " & "ELNOLOR-DP Stecker"
            End If

            Return String.Empty
        End Get


    End Property

    Public Overrides ReadOnly Property Relaymodule As String

        Get
            Return String.Empty
        End Get

    End Property

    Public Overrides ReadOnly Property SwitchingPowerSupply As String

        Get
            ' A switching power supply line is produced for every panel, whether or not it is in a
            ' box.
            Return "1" & " x " & Str_SwitchingPowerSupply
        End Get

    End Property

    <DataMember>
    Private _controlPanelItem As ControlPanelItem
    Public Property ControlPanelItem As ControlPanelItem
        Set(value As ControlPanelItem)
            Me._controlPanelItem = value
        End Set
        Get
            Return Me._controlPanelItem
        End Get
    End Property

    <DataMember>
    Private _ControlBoxName As String
    Public Overrides Property ControlBoxName As String
        Get
            Return _ControlBoxName
        End Get
        Set(value As String)
            _ControlBoxName = value
        End Set
    End Property

    <DataMember>
    Private _IsInsertedManually As Boolean
    Public Overrides Property InsertedManually As Boolean
        Get
            Return _IsInsertedManually
        End Get
        Set(value As Boolean)
            _IsInsertedManually = value
        End Set
    End Property

#End Region

End Class
