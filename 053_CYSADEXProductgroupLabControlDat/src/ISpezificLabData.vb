' Declares what an implementation offers for one lab-control order position: the order code it is
' bound to, read-only flags and defaults that say which options apply (controller, volume flow,
' silencer, cladding, info pages), and operations to check a medium against silencer data, build
' an options table and keep accessory selections up to date. Through this contract only Ordercode
' and HasCladding can be set, and the preliminary text can be written.
Imports System.Data
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.UI
Imports CYSADEX.Data.DataConditions.Implementations
Imports CYSADEX.Productgroup.LabControl.Common

Public Interface ISpezificLabData

    Property Ordercode As IOrderCode
    ReadOnly Property IsSubPosition As Boolean
    ReadOnly Property DefaultSilencerFilter As String
    ReadOnly Property DefaultCladdingType As Integer
    ReadOnly Property KeyForSeriesDataRepository As String
    ReadOnly Property HasControllerComponent As Boolean
    ReadOnly Property HasVolumeFlow As Boolean
    ReadOnly Property Diameter As String
    ReadOnly Property CanHaveSilencer As Boolean
    ReadOnly Property HasConstantVolumeFlow As Boolean
    ReadOnly Property HasControllerOutput As Boolean
    ReadOnly Property HasProductInfo As Boolean
    ReadOnly Property HasDrawingInfo As Boolean
    ReadOnly Property HasOrderDetailsInfo As Boolean
    Property HasCladding As Boolean
    ReadOnly Property HasPreliminaryText As Boolean
    ReadOnly Property PreliminaryTextType As String
    ReadOnly Property PreliminaryText As String
    ''' <summary>
    ''' Write-only counterpart to PreliminaryText, which has no setter here, so text is assigned
    ''' only through this member.
    ''' </summary>
    WriteOnly Property SetPreliminaryText As String
    Function IsMediumValid(medium As MediaItem, silencerData As LabControlSilencerData) As Boolean
    Function CreateOptionsTable() As DataTable

#Region "Productdata and Accessories"
    ReadOnly Property Controller As String
    ReadOnly Property Actuator As String
    ReadOnly Property CanHaveAccessories As Boolean
    Function GetAccessoryData() As IAccessoryData
    Sub UpdateAccessorySelections()
#End Region 'Productdata and Accessories

    Sub SetSilencer(SilencerData As LabControlSilencerData)
    ReadOnly Property IsSelectable As Boolean
    ReadOnly Property ControlMode As String


End Interface
