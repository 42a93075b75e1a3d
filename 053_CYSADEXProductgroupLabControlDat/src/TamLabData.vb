' Describes a lab-control position with no silencer, volume flow, diameter, drawing data or
' cladding, using the "ELAB" specification text. It builds a translated options table, decides
' which photos match, and sets up the control-panel and TAM accessory groups. AddAcccessoryData
' stores group and accessory ids in fields that SetDisabledGroupsAndAccessories and
' SetDefaultOrPreSelections read later, so it has to run before them. Whether the control-panel
' group is usable depends on whether the presentation of part 07 ends in "-RMF".
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.UI
Imports System.Data
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Resources
Imports CYSADEX.Core.Service
Imports System.Runtime.Serialization
Imports CYSADEX.Core.Model.Media
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Services.SpecificationText

<Serializable, DataContract()>
Public Class TamLabData

    Inherits SpezificLabControlDataBase

    Public Sub New(ordercode As IOrderCode, isSubPosition As Boolean, selectedTransducerOdercode As IOrderCode, selectedControlPanelOrdercode As IOrderCode, selectedAddDevOrdercode As IOrderCode, selectedTAMOrdercode As IOrderCode)
        MyBase.New(ordercode, isSubPosition, selectedTransducerOdercode, selectedControlPanelOrdercode, selectedAddDevOrdercode, selectedTAMOrdercode)
    End Sub

    Public Overrides ReadOnly Property DefaultSilencerFilter As String
        Get
            Return String.Empty 'disabled control
        End Get
    End Property

    Public Overrides ReadOnly Property KeyForSeriesDataRepository As String
        Get
            Return _newOrdercode.SerieAlias
        End Get
    End Property

    Public Overrides ReadOnly Property HasVolumeFlow As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property Diameter As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Overrides ReadOnly Property CanHaveSilencer As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property HasDrawingInfo As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' The setter ignores its value, so this position always reports no cladding.
    ''' </summary>
    Public Overrides Property HasCladding As Boolean
        Get
            Return False
        End Get
        Set(value As Boolean)

        End Set
    End Property

    Public Overrides ReadOnly Property PreliminaryTextType() As String
        Get
            'For Elab position -> only specificationtext E-Lab
            Return "ELAB"
        End Get
    End Property

    Public Overrides ReadOnly Property PreliminaryText() As String
        Get
            ' Fetched from the specification text service on every read, using a fixed path and
            ' key that match the "ELAB" type above.
            Return ServiceLocator.Current.GetInstance(Of ISpecificationTextService).GetPreliminaryText("/PreliminaryText/ELAB", "ELABLONPRELIMINARYTEXT")
        End Get
    End Property


    Public Overrides Function IsMediumValid(medium As CYSADEX.Core.Model.Media.MediaItem, silencerData As LabControlSilencerData) As Boolean
        Dim visible As Boolean = False

        Select Case medium.Type

            Case MediaType.Photo

                ' A photo is shown when its key equals the presentation of the first part or the
                ' silencer series. Other media types are never shown.
                If medium.PhotoKey = _newOrdercode.GetPart(0).CurrentPresentation Then visible = True

                If silencerData IsNot Nothing Then
                    If medium.PhotoKey = silencerData.Series Then visible = True
                End If

        End Select

        Return visible
    End Function

    Public Overrides Function CreateOptionsTable() As DataTable

        Dim t As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)

        Dim tbl As New DataTable("OCOptionsTable")

        With tbl.Columns
            .Add("Titel", Type.GetType("System.String"))
            .Add("Part", Type.GetType("System.String"))
            .Add("Text", Type.GetType("System.String"))
            .Add("OrderCodePart", Type.GetType("System.Int32"))
        End With

        For Each part As IOrderCodePart In _newOrdercode.GetParts
            ' Unlike the other data classes here, this one skips whole parts whose access state is
            ' Invisible.
            If part.AccessState <> AccessState.Invisible Then
                Select Case part.Key
                    Case "06"
                        'Temperature sensor mounting material
                        Dim isPartAdded As Boolean = False

                        ' Part 06 is written as a header row followed by one row per qualifying
                        ' option, with the signature title in Text. The header holds the
                        ' translated part title and the untranslated part presentation. It is
                        ' added once, just before the first qualifying option, so a part with no
                        ' such option produces no rows.
                        For Each opt As IOrderCodeOption In part.GetOptions

                            If opt.AccessState <> AccessState.Invisible AndAlso opt.CurrentSignature IsNot Nothing AndAlso opt.CurrentSignature.State <> AccessStateSignature.Invisible Then

                                If Not String.IsNullOrEmpty(opt.CurrentSignature.Presentation) Then

                                    If Not isPartAdded Then
                                        tbl.Rows.Add(t.Translate(part.Title), part.CurrentPresentation, "", 0)
                                        isPartAdded = True
                                    End If

                                    tbl.Rows.Add(t.Translate(opt.Title), "", t.Translate(opt.CurrentSignature.Title), 0)
                                End If
                            End If
                        Next


                    Case Else
                        ' Default rows check the signature's state but not the option's own
                        ' AccessState, and they leave out the option titled "Showoperatingvalues".
                        For Each opt As IOrderCodeOption In part.GetOptions

                            If opt.CurrentSignature IsNot Nothing Then

                                If opt.Title <> "Showoperatingvalues" Then
                                    If opt.CurrentSignature.State <> AccessStateSignature.Invisible Then
                                        If Not String.IsNullOrEmpty(opt.CurrentSignature.Presentation) Then

                                            tbl.Rows.Add(t.Translate(opt.Title), t.Translate(opt.CurrentSignature.Presentation), t.Translate(opt.CurrentSignature.Title), 0)
                                        End If
                                    End If
                                End If
                            End If
                        Next

                End Select
            End If
        Next


        Return tbl
    End Function

    Protected Overrides Sub AddAcccessoryData(accessoryData As IAccessoryData)
        Dim t As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)

        ' The returned group ids are kept in fields so the disabling and selection methods address
        ' the same groups.
        _ControlPanelId = accessoryData.AddGroup("Control panels", False)

        _TAMLABID = accessoryData.AddGroup("TAM-LAB", True)
        _TAMCLRID = accessoryData.AddGroup("TAM-CLR", True)

        Dim oc1 As IOrderCode = OCService.GetInstance.GetOrdercode("TAM-Lab", True, True, False)
        Dim oc2 As IOrderCode = OCService.GetInstance.GetOrdercode("TAM-Lab", True, True, False)

        _ControlPanelTamLab = accessoryData.AddAccessory("ControlPanelTamLab", New OrderCodeWrapper(oc1), _TAMLABID, IAccessory.InfoType.None, 1)
        _ControlPanelTamClr = accessoryData.AddAccessory("ControlPanelTamClr", New OrderCodeWrapper(oc2), _TAMCLRID, IAccessory.InfoType.None, 1)

        ' Part 01 option 01 of the BE-Lab order code is set to "CpTouch43" before the code is
        ' wrapped, so the control-panel accessory carries that selection.
        Dim beLabOc As IOrderCode = OCService.GetInstance.GetOrdercode("BE-Lab", True, True, False)
        beLabOc.GetPart("01").GetOption("01").SetCurrent("CpTouch43")
        Dim oc3 As IOrderCode = OCService.GetInstance.GetOrdercode("BE-Lab", True, True, False)
        oc3.GetPart("01").GetOption("01").SetCurrent("BE-ADP-21")

        ' The "Without" entry has no order code. Its id is what SetDefaultOrPreSelections selects
        ' by default.
        _ControlPanelNoControllerId = accessoryData.AddAccessory(t.Translate("Without"), Nothing, _ControlPanelId, IAccessory.InfoType.None, 1)
        _ControlPanelCpTouch43Id = accessoryData.AddAccessory("ControllerCpTouch43", New OrderCodeWrapper(beLabOc), _ControlPanelId, IAccessory.InfoType.None, 1)

    End Sub


    Protected Overrides Sub SetDisabledGroupsAndAccessories(ByRef disabledGroups() As Integer, ByRef disabledAccessories(,) As Integer, ByRef uneditableSubpositionGroups() As Integer)

        ' The control-panel group is disabled unless part 07's presentation ends in "-RMF". If it
        ' does, disabledGroups keeps whatever the caller passed in. disabledAccessories is never
        ' changed here.
        If Not _newOrdercode.GetPart("07").CurrentPresentation.EndsWith("-RMF") Then
            disabledGroups = New Integer() {_ControlPanelId}
        End If

        ' In subpositions the control-panel group is always read-only, whatever part 07 holds.
        uneditableSubpositionGroups = New Integer() {_ControlPanelId}


    End Sub

    Protected Overrides Sub SetDefaultOrPreSelections(accessoryData As CYSADEX.Core.UI.IAccessoryData)
        Dim o As String = _newOrdercode.GetPart("07").CurrentPresentation

        ' With no control panel handed in, a default is set only when IsDefaultToBeSet allows it
        ' and part 07 ends in "-RMF", the only case where the group is enabled. In that case
        ' "Without" is selected. A handed-in control-panel order code is applied through
        ' SetPreselection instead.
        If _SelectedControlPanelOrdercode Is Nothing Then

            If IsDefaultToBeSet(accessoryData, _ControlPanelId) Then
                If o.EndsWith("-RMF") Then
                    accessoryData.Groups(_ControlPanelId).SelectedIndex = _ControlPanelNoControllerId
                End If
            End If
        Else
            SetPreselection(accessoryData, _ControlPanelId, _SelectedControlPanelOrdercode)
        End If

    End Sub

    Public Overrides Sub SetSilencer(silencerData As LabControlSilencerData)
        'Not needed for TAM Control
    End Sub

End Class
