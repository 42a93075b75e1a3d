' Lab control item data whose overrides switch off volume flow, drawing info, cladding,
' preliminary text and silencer support, and which keys its series data by the order code's series
' alias. AddAcccessoryData builds a control panel group and two further groups, FMS-LAB and
' FMS-CLR, and stores their ids in fields. SetDisabledGroupsAndAccessories and
' SetDefaultOrPreSelections then read those ids, so they rely on the groups having been added
' first. Photo media match by key against the series alias, the silencer series, or both joined
' with a plus sign.
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Service
Imports CYSADEX.Core.UI
Imports CYSADEX.Productgroup.LabControl.Common
Imports System.Runtime.Serialization

<Serializable(), DataContract()> Public Class FmsLabData
       Inherits SpezificLabControlDataBase
#Region " Constructors "
       Public Sub New(ByVal ordercode As Core.Model.IOC.IOrderCode, ByVal isSubPosition As Boolean,
         ByVal selectedTransducerOdercode As Core.Model.IOC.IOrderCode, ByVal selectedControlPanelOrdercode As Core.Model.IOC.IOrderCode,
         selectedAddDevOrdercode As Core.Model.IOC.IOrderCode, selectedFMSOrdercode As Core.Model.IOC.IOrderCode
)
           MyBase.New(ordercode, isSubPosition, selectedTransducerOdercode, selectedControlPanelOrdercode, selectedAddDevOrdercode,
                      selectedFMSOrdercode)

       End Sub
#End Region

#Region " Properties "

       Public Overrides ReadOnly Property DefaultSilencerFilter() As String
           Get
               Return String.Empty
           End Get
       End Property

       Public Overrides ReadOnly Property HasVolumeFlow() As Boolean
           Get
               Return False
           End Get
       End Property

       Public Overrides ReadOnly Property Diameter() As String
           Get
               Return String.Empty
           End Get
       End Property

       Public Overrides ReadOnly Property HasDrawingInfo() As Boolean
           Get
               Return False
           End Get
       End Property

       ''' <summary>
       ''' Cladding is always reported as absent, and any value assigned is discarded.
       ''' </summary>
       Public Overrides Property HasCladding() As Boolean
           Get
               Return False
           End Get
           Set(ByVal value As Boolean)
               'nothing to do
           End Set
       End Property

       ''' <summary>
       ''' Both preliminary text properties return Nothing rather than an empty string, in line with
       ''' HasPreliminaryText being False.
       ''' </summary>
       Public Overrides ReadOnly Property PreliminaryTextType() As String
           Get
               Return Nothing
           End Get
       End Property

       Public Overrides ReadOnly Property PreliminaryText() As String
           Get
               Return Nothing
           End Get
       End Property

       Public Overrides ReadOnly Property HasPreliminaryText() As Boolean
           Get
               Return False
           End Get
       End Property

       Public Overrides ReadOnly Property CanHaveSilencer() As Boolean
           Get
               Return False
           End Get
       End Property

       Public Overrides ReadOnly Property KeyForSeriesDataRepository() As String
           Get
               ' Unlike the dummy item's fixed key, this key follows the current order code's
               ' series alias.
               Return _newOrdercode.SerieAlias
           End Get
       End Property

#End Region

#Region " Public Methods "

       ''' <summary>
       ''' Only photo media can match; any other type returns False. medium must not be Nothing,
       ''' since its Type is read first. The checks are independent and any hit sets True: with
       ''' series alias A and silencer series S, the keys A, S and A+S all match, while S+A does
       ''' not. Without silencer data only A matches.
       ''' </summary>
       Public Overrides Function IsMediumValid(ByVal medium As Core.Model.Media.MediaItem, ByVal silencerData As LabControlSilencerData) As Boolean
           Dim result As Boolean = False

           Select Case medium.Type
               Case Core.Model.Media.MediaType.Photo
                   If medium.PhotoKey = _newOrdercode.SerieAlias Then
                       result = True
                   End If

                   If Not silencerData Is Nothing Then
                       If medium.PhotoKey = silencerData.Series Then
                           result = True
                       End If
                       If medium.PhotoKey = _newOrdercode.SerieAlias & "+" & silencerData.Series Then
                           result = True
                       End If
                   End If
           End Select
           Return result
       End Function

       Protected Overrides Sub AddAcccessoryData(ByVal accessoryData As Core.UI.IAccessoryData)
           ' Resolved from the service locator on each call and used only for the label of the
           ' no-controller entry.
           Dim translatingService As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)
           ' The returned group ids are kept in fields so the later disabling and preselection
           ' steps can refer to these groups.
           _ControlPanelId = accessoryData.AddGroup("Control panels", False)
           _TAMLABID = accessoryData.AddGroup("FMS-LAB", True)
           _TAMCLRID = accessoryData.AddGroup("FMS-CLR", True)

           Dim ocFmsLab As Core.Model.IOC.IOrderCode = OCService.GetInstance.GetOrdercode("FMS-Lab", True, True, False)
           Dim ocFmsClr As Core.Model.IOC.IOrderCode = OCService.GetInstance.GetOrdercode("FMS-Lab", True, True, False)
           ' Each panel accessory gets its own order-code wrapper and goes into its own group,
           ' FMS-LAB or FMS-CLR respectively.
           _ControlPanelTamLab = accessoryData.AddAccessory("ControlPanelTamLab", New Core.ProductData.OrderCodeWrapper(ocFmsLab),
                                                            _TAMLABID, Core.UI.IAccessory.InfoType.PlainText, 1)
           _ControlPanelTamClr = accessoryData.AddAccessory("ControlPanelTamClr", New Core.ProductData.OrderCodeWrapper(ocFmsClr),
                                                            _TAMCLRID, Core.UI.IAccessory.InfoType.PlainText, 1)

           ' Two BE-Lab order codes are fetched, and option 01 of part 01 is set on them to
           ' BE-SEG-02 and BE-SEG-03. This gives two controller choices for the control panel
           ' group.
           Dim ocBeSeg02 As Core.Model.IOC.IOrderCode = OCService.GetInstance.GetOrdercode("BE-Lab", True, True, False)
           Dim ocBeSeg03 As Core.Model.IOC.IOrderCode = OCService.GetInstance.GetOrdercode("BE-Lab", True, True, False)
           ocBeSeg02.GetPart("01").GetOption("01").SetCurrent("BE-SEG-02")
           ocBeSeg03.GetPart("01").GetOption("01").SetCurrent("BE-SEG-03")

           ' The translated no-controller entry carries no order code; its id is what
           ' SetDefaultOrPreSelections selects when no control panel was preselected.
           _ControlPanelNoControllerId = accessoryData.AddAccessory(translatingService.Translate("Without"), Nothing, _ControlPanelId,
                                                                    Core.UI.IAccessory.InfoType.PlainText, 1)

           _ControlPanelBeSeg03Id = accessoryData.AddAccessory("ControllerBeSeg03", New Core.ProductData.OrderCodeWrapper(ocBeSeg03),
                                                            _ControlPanelId, Core.UI.IAccessory.InfoType.PlainText, 1)

           _ControlPanelBeSeg02Id = accessoryData.AddAccessory("ControllerBeSeg02", New Core.ProductData.OrderCodeWrapper(ocBeSeg02),
                                                            _ControlPanelId, Core.UI.IAccessory.InfoType.PlainText, 1)

       End Sub

       Protected Overrides Sub SetDisabledGroupsAndAccessories(ByRef disabledGroups() As Integer, ByRef disabledAccessories As Integer(,), ByRef uneditableSubpositionGroups() As Integer)

           ' Only the control panel group is marked uneditable for sub-positions; disabledGroups
           ' and disabledAccessories are left as the caller passed them.
           uneditableSubpositionGroups = New Integer() {_ControlPanelId}
       End Sub

       Protected Overrides Sub SetDefaultOrPreSelections(ByVal accessoryData As Core.UI.IAccessoryData)
           ' With no preselected control panel order code, the no-controller entry becomes the
           ' default, but only if IsDefaultToBeSet agrees. In that case the accessory id returned
           ' by AddAccessory is used directly as the group's SelectedIndex. Otherwise the given
           ' order code is preselected through SetPreselection.
           If _SelectedControlPanelOrdercode Is Nothing Then
               If IsDefaultToBeSet(accessoryData, _ControlPanelId) Then
                   accessoryData.Groups.ElementAtOrDefault(_ControlPanelId).SelectedIndex = _ControlPanelNoControllerId
               End If
           Else
               SetPreselection(accessoryData, _ControlPanelId, _SelectedControlPanelOrdercode)
           End If
       End Sub

       ''' <summary>
       ''' Silencer data is ignored, consistent with CanHaveSilencer being False.
       ''' </summary>
       Public Overrides Sub SetSilencer(ByVal silencerData As LabControlSilencerData)
           'do nothing
       End Sub

#End Region

   End Class
