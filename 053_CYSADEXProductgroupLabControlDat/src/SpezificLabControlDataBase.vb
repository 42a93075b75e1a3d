' Builds and maintains the accessory choices for a lab control position and lists its order code
' options as a table. The constructors store up to four preselected order codes. They then build
' an accessory data object with groups for control panels, transducers, additional devices,
' silencers and two TAM groups, filled with "Without" entries and catalog order codes.
' UpdateAccessorySelections reads the position's own order code to decide which groups and entries
' are invalid, marks them, and then restores or defaults each group's selection. When a selection
' changes, the PropertyChanged handler copies the valid order codes back into the stored fields
' and runs the update again.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.UI
Imports CYSADEX.Core.Services.Prices.Accessories
Imports CYSADEX.Core.Services.SpecificationText
Imports CYSADEX.Core.Service
Imports CommonServiceLocator
Imports CYSADEX.Core

<Serializable>
<DataContract>
Public MustInherit Class SpezificLabControlDataBase
    Inherits SpezificLabDataBase

#Region "Members"

    ''' <summary>
    ''' Declared WithEvents, so OnAccessoryDataChanged is wired to whichever object this field
    ''' holds; assigning Nothing unhooks the handler until a new object is assigned.
    ''' </summary>
    Protected WithEvents _AccessoryData As IAccessoryData

#Region "fields"

    ''' <summary>
    ''' Group handles returned by AddGroup; the same values are used to index Groups and are
    ''' compared with group.Index when groups are disabled.
    ''' </summary>
    Protected _ControlPanelId As Integer
    Protected _TransducerId As Integer
    Protected _AdditionalDeviceId As Integer
    Protected _SilencerId As Integer
    Protected _TAMLABID As Integer
    Protected _TAMCLRID As Integer

    ''' <summary>
    ''' Accessory handles returned by AddAccessory; they are assigned to a group's SelectedIndex and
    ''' compared with accessory.Index, so each must match the index of its entry inside its group.
    ''' </summary>
    Protected _ControlPanelNoControllerId As Integer
    Protected _ControlPanelBeSeg01Id As Integer
    Protected _ControlPanelBeSeg02Id As Integer
    Protected _ControlPanelBeSeg03Id As Integer
    Protected _ControlPanelBeSeg21Id As Integer
    Protected _ControlPanelCpTouch43Id As Integer
    Protected _ControlPanelBtTcuLonIIId As Integer
    ''' <summary>
    ''' The four TAM entry handles are assigned only when part "10" option "01" reads "yes";
    ''' otherwise they keep the Integer default of 0.
    ''' </summary>
    Protected _ControlPanelTamLab As Integer
    Protected _ControlPanelTamClr As Integer
    Protected _ControlPanelTamLabNone As Integer
    Protected _ControlPanelTamClrNone As Integer

    Protected _TransducerNoTransducerId As Integer
    Protected _TransducerTbsId As Integer
    Protected _TransducerPtDps50Id As Integer
    Protected _TransducerPtDps100Id As Integer
    Protected _TransducerPt699Id As Integer
    Protected _TransducerPt699LcdId As Integer
    Protected _TransducerPtGb604Id As Integer
    Protected _TransducerPtGb604CalId As Integer

    Protected _AdditionalDeviceNoControllerId As Integer
    Protected _ControlPanelBeAdp21Id As Integer

    ''' <summary>
    ''' Handle of the single silencer entry; SetSilencer rewrites that entry in place instead of
    ''' adding new ones.
    ''' </summary>
    Protected _SilencerSelectionId As Integer

    ''' <summary>
    ''' Only these four stored selections are marked for data-contract serialization in this class;
    ''' the group and accessory handles are not.
    ''' </summary>
    <DataMember>
    Protected _SelectedTAMOrdercode As IOrderCode
    <DataMember>
    Protected _SelectedControlPanelOrdercode As IOrderCode
    <DataMember>
    Protected _SelectedTransducerOrdercode As IOrderCode
    <DataMember>
    Protected _SelectedAdditionalDeviceOrdercode As IOrderCode

#End Region 'fields

#End Region 'Members

#Region "Constructors"

    ''' <summary>
    ''' Either constructor runs the base constructor first and then Init, so the base part of the
    ''' position is set up before the accessory data is built.
    ''' </summary>
    Public Sub New(ordercode As IOrderCode,
                   isSubPosition As Boolean,
                   selectedTransducerOdercode As IOrderCode,
                   selectedControlPanelOrdercode As IOrderCode,
                   selectedAddDevOrdercode As IOrderCode,
                   selectedTAMOrdercode As IOrderCode)
        MyBase.New(ordercode, isSubPosition)
        Init(selectedTransducerOdercode, selectedControlPanelOrdercode, selectedAddDevOrdercode, selectedTAMOrdercode)
    End Sub

    Public Sub New(ordercode As IOrderCode, isSubPosition As Boolean, selectedTransducerOdercode As IOrderCode, selectedControlPanelOrdercode As IOrderCode, selectedAddDevOrdercode As IOrderCode, selectedTAMOrdercode As IOrderCode, defaultVmin As Double, defaultVmax As Double)
        MyBase.New(ordercode, isSubPosition, defaultVmin, defaultVmax)
        Init(selectedTransducerOdercode, selectedControlPanelOrdercode, selectedAddDevOrdercode, selectedTAMOrdercode)
    End Sub

    ''' <summary>
    ''' The selections must be stored before CreateAcccessoryData runs, because that call ends in
    ''' UpdateAccessorySelections, which reads them for preselection and, in one branch, to decide
    ''' which entries are disabled.
    ''' </summary>
    Private Sub Init(selectedTransducerOdercode As IOrderCode,
                   selectedControlPanelOrdercode As IOrderCode, selectedAddDevOrdercode As IOrderCode,
                   selectedTAMOrdercode As IOrderCode)
        _SelectedControlPanelOrdercode = selectedControlPanelOrdercode
        _SelectedTransducerOrdercode = selectedTransducerOdercode
        _SelectedTAMOrdercode = selectedTAMOrdercode
        _SelectedAdditionalDeviceOrdercode = selectedAddDevOrdercode

        ' Erstellen eines neuen Zubehördatenelements.
        CreateAcccessoryData()

    End Sub

#End Region 'Constructors

#Region "Properties"

    ''' <summary>
    ''' Controller and Actuator are always empty for this type, and CanHaveAccessories is always
    ''' True, so callers will ask GetAccessoryData for the groups built below.
    ''' </summary>
    Public Overrides ReadOnly Property Controller As String
        Get
            Return String.Empty
        End Get
    End Property
    Public Overrides ReadOnly Property Actuator As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Overrides ReadOnly Property CanHaveAccessories As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Returns the live accessory object; it is Nothing only while UpdateAccessorySelections has it
    ''' detached.
    ''' </summary>
    Public Overrides Function GetAccessoryData() As IAccessoryData

        Return _AccessoryData

    End Function

    Public Overrides ReadOnly Property HasConstantVolumeFlow As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property HasControllerOutput As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Volume flow counts as present whenever part "08" is not Invisible; CreateOptionsTable treats
    ''' the same part specially.
    ''' </summary>
    Public Overrides ReadOnly Property HasVolumeFlow As Boolean
        Get
            Return _newOrdercode.GetPart("08").AccessState <> AccessState.Invisible
        End Get
    End Property

    Public Overrides ReadOnly Property HasPreliminaryText As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' "ELAB".Equals is called on the literal, so a Nothing presentation simply yields "LON" rather
    ''' than failing.
    ''' </summary>
    Public Overrides ReadOnly Property PreliminaryTextType As String
        Get
            Dim transducer = _newOrdercode.GetPart("04").CurrentPresentation
            If "ELAB".Equals(transducer) Then
                Return "ELAB"
            End If

            Return "LON"
        End Get
    End Property

    ''' <summary>
    ''' Uses the same ELAB/LON choice as PreliminaryTextType: for example, a part "04" presentation
    ''' of "ELAB" gives the key "/PreliminaryText/ELAB", and any other value gives
    ''' "/PreliminaryText/LON".
    ''' </summary>
    Public Overrides ReadOnly Property PreliminaryText As String
        Get
            Dim transducer = _newOrdercode.GetPart("04").CurrentPresentation
            Dim textKey As String
            If "ELAB".Equals(transducer) Then
                textKey = "/PreliminaryText/ELAB"
            Else
                textKey = "/PreliminaryText/LON"
            End If
            Return ServiceLocator.Current.GetInstance(Of ISpecificationTextService).GetPreliminaryText(textKey, "ELABLONPRELIMINARYTEXT")
        End Get
    End Property

#End Region 'Properties

#Region "Methods"

    ''' <summary>
    ''' Produces one table with the columns Titel, Part, Text and OrderCodePart; OrderCodePart is
    ''' filled with 0 in every row added here.
    ''' </summary>
    Public Overrides Function CreateOptionsTable() As DataTable
        Dim localizer = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim table As New DataTable("OCOptionsTable")

        With table.Columns
            .Add("Titel", Type.GetType("System.String"))
            .Add("Part", Type.GetType("System.String"))
            .Add("Text", Type.GetType("System.String"))
            .Add("OrderCodePart", Type.GetType("System.Int32"))
        End With

        ' Parts whose AccessState is Invisible contribute no rows at all; each visible part is
        ' then handled according to its key.
        For Each part In _newOrdercode.GetParts
            If part.AccessState = AccessState.Invisible Then
                Continue For
            End If

            Select Case part.Key
                ' For part "05", each visible option with a visible, non-empty signature adds one
                ' row: the translated part title, the translated signature presentation and the
                ' translated signature title.
                Case "05"
                    For Each opt In part.GetOptions
                        If opt.AccessState = AccessState.Invisible Then Continue For
                        If opt.CurrentSignature Is Nothing Then Continue For
                        If opt.CurrentSignature.State = AccessStateSignature.Invisible Then Continue For
                        If String.IsNullOrEmpty(opt.CurrentSignature.Presentation) Then Continue For

                        table.Rows.Add(New Object() {localizer.Translate(part.Title),
                                                     localizer.Translate(opt.CurrentSignature.Presentation),
                                                     localizer.Translate(opt.CurrentSignature.Title), 0})
                    Next

                ' For part "06", a heading row with the translated part title and the untranslated
                ' part presentation is added once, before the first qualifying option; if no
                ' option qualifies, the part adds nothing.
                Case "06"
                    Dim isCustomizedSilencerAdded As Boolean = False
                    For Each opt In part.GetOptions

                        If opt.AccessState = AccessState.Invisible Then Continue For
                        If opt.CurrentSignature Is Nothing Then Continue For
                        If opt.CurrentSignature.State = AccessStateSignature.Invisible Then Continue For
                        If String.IsNullOrEmpty(opt.CurrentSignature.Presentation) Then Continue For

                        If isCustomizedSilencerAdded = False Then
                            table.Rows.Add(New Object() {localizer.Translate(part.Title),
                                                            part.CurrentPresentation,
                                                            "", 0})
                            isCustomizedSilencerAdded = True
                        End If

                        ' Option rows under the heading leave the Part column empty and carry only
                        ' the option title and the signature title.
                        table.Rows.Add(New Object() {localizer.Translate(opt.Title),
                                                     "",
                                                     localizer.Translate(opt.CurrentSignature.Title), 0})
                    Next

                ' For part "08", all qualifying presentations are merged into a single row:
                ' options presenting "A" and "B" give the Part text "A/B"; the presentations are
                ' not translated, and no row is added when none qualify.
                Case "08"
                    ' nur die Werte anzeigen, bei denen Volumenstrom sichtbar ist.
                    Dim meaningfulValues As New List(Of String)()
                    For Each opt In part.GetOptions()
                        If opt.AccessState = AccessState.Invisible Then Continue For
                        If opt.CurrentSignature Is Nothing Then Continue For
                        If opt.CurrentSignature.State = AccessStateSignature.Invisible Then Continue For
                        If String.IsNullOrEmpty(opt.CurrentSignature.Presentation) Then Continue For
                        meaningfulValues.Add(opt.CurrentSignature.Presentation)
                    Next

                    If meaningfulValues.Count > 0 Then
                        table.Rows.Add(New Object() {localizer.Translate(part.Title),
                                                     String.Join("/", meaningfulValues),
                                                     "", 0})
                    End If

                ' Other parts do not check the option's AccessState, only its signature's state
                ' and presentation; options titled "Showoperatingvalues" are always skipped.
                Case Else

                    For Each opt In part.GetOptions()
                        If opt.CurrentSignature IsNot Nothing Then
                            If opt.Title <> "Showoperatingvalues" Then
                                If opt.CurrentSignature.State <> AccessStateSignature.Invisible Then
                                    If Not String.IsNullOrEmpty(opt.CurrentSignature.Presentation) Then
                                        table.Rows.Add(New Object() {localizer.Translate(opt.Title),
                                                                        localizer.Translate(opt.CurrentSignature.Presentation),
                                                                        localizer.Translate(opt.CurrentSignature.Title), 0})
                                    End If
                                End If
                            End If
                        End If

                    Next
            End Select

        Next

        Return table
    End Function

    ''' <summary>
    ''' The object is filled before it is assigned to the WithEvents field, so building it raises
    ''' nothing into OnAccessoryDataChanged; UpdateAccessorySelections then applies the first
    ''' validity pass and selections.
    ''' </summary>
    Protected Overridable Sub CreateAcccessoryData()
        Dim AToM = New AccessoryDataBase()

        ' Hinzufügen eines Zubehörs zum AccessoryData-Objekt.
        AddAcccessoryData(AToM)

        _AccessoryData = AToM

        UpdateAccessorySelections()
    End Sub

    ''' <summary>
    ''' Overrides may add more groups or entries, but the handles stored here are used by
    ''' SetDisabledGroupsAndAccessories, SetDefaultOrPreSelections and SetSilencer, so they must
    ''' stay assigned.
    ''' </summary>
    Protected Overridable Sub AddAcccessoryData(accessoryData As IAccessoryData)

        Dim localizer = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        ' Hinzufügen einer Steuertafel-Gruppe.
        _ControlPanelId = accessoryData.AddGroup("Control panels", False)
        ' Hinzufügen einer Transducer-Gruppe.
        _TransducerId = accessoryData.AddGroup("Transducer", False)
        ' Hinzufügen einer Additional devices-Gruppe.
        _AdditionalDeviceId = accessoryData.AddGroup("Additional devices", False)
        ' Hinzufügen einer Silencer-Gruppe.
        _SilencerId = accessoryData.AddGroup("Silencers", False)

        ' The two TAM groups are the only ones added with True as the second argument; that value
        ' is passed straight to AddGroup.
        _TAMLABID = accessoryData.AddGroup("TAM-LAB", True)

        _TAMCLRID = accessoryData.AddGroup("TAM-CLR", True)

        ' Erstellen aller verfügbaren Bestellcodes
        Dim ControlPanelBeSeg01Ordercode = OCService.GetInstance().GetOrdercode("BE-Lab", True, True, False)
        ' Each catalog accessory gets its own GetOrdercode call and then has option "01" of part
        ' "01" set to its type. The TAM order code is the exception: one variable is wrapped for
        ' both TAM groups, and no option is set on it.
        Dim ControlPanelBeSeg02Ordercode = OCService.GetInstance().GetOrdercode("BE-Lab", True, True, False)
        Dim ControlPanelBeSeg03Ordercode = OCService.GetInstance().GetOrdercode("BE-Lab", True, True, False)
        Dim ControlPanelBeSeg21Ordercode = OCService.GetInstance().GetOrdercode("BE-Lab", True, True, False)
        Dim ControlPanelCpTouch43Ordercode = OCService.GetInstance().GetOrdercode("BE-Lab", True, True, False)
        Dim ControlPanelBtTcuLonIIOrdercode = OCService.GetInstance().GetOrdercode("BE-Lab", True, True, False)
        Dim TamOrderCode = OCService.GetInstance().GetOrdercode("TAM-Lab", True, True, False)
        ControlPanelBeSeg01Ordercode.GetPart("01").GetOption("01").SetCurrent("BeSeg01")
        ControlPanelBeSeg02Ordercode.GetPart("01").GetOption("01").SetCurrent("BE-SEG-02")
        ControlPanelBeSeg03Ordercode.GetPart("01").GetOption("01").SetCurrent("BE-SEG-03")
        ControlPanelBeSeg21Ordercode.GetPart("01").GetOption("01").SetCurrent("BeSeg21")
        ControlPanelCpTouch43Ordercode.GetPart("01").GetOption("01").SetCurrent("CpTouch43")
        ControlPanelBtTcuLonIIOrdercode.GetPart("01").GetOption("01").SetCurrent("BtTcuLon2")

        Dim TransducerTbsOrdercode = OCService.GetInstance().GetOrdercode("SE-Lab", True, True, False)
        Dim TransducerPtDps50Ordercode = OCService.GetInstance().GetOrdercode("SE-Lab", True, True, False)
        Dim TransducerPtDps100Ordercode = OCService.GetInstance().GetOrdercode("SE-Lab", True, True, False)
        Dim TransducerPt699Ordercode = OCService.GetInstance().GetOrdercode("SE-Lab", True, True, False)
        Dim TransducerPt699LcdOrdercode = OCService.GetInstance().GetOrdercode("SE-Lab", True, True, False)
        Dim TransducerPtGb604Ordercode = OCService.GetInstance().GetOrdercode("SE-Lab", True, True, False)
        Dim TransducerPtGb604CalOrdercode = OCService.GetInstance().GetOrdercode("SE-Lab", True, True, False)
        TransducerTbsOrdercode.GetPart("01").GetOption("01").SetCurrent("TBS")
        TransducerPtDps50Ordercode.GetPart("01").GetOption("01").SetCurrent("PT-DPS 50")
        TransducerPtDps100Ordercode.GetPart("01").GetOption("01").SetCurrent("PT-DPS 100")
        TransducerPt699Ordercode.GetPart("01").GetOption("01").SetCurrent("PT-699")
        TransducerPt699LcdOrdercode.GetPart("01").GetOption("01").SetCurrent("PT-699 LCD")
        TransducerPtGb604Ordercode.GetPart("01").GetOption("01").SetCurrent("PT-GB604")
        TransducerPtGb604CalOrdercode.GetPart("01").GetOption("01").SetCurrent("PT-GB604-CAL")

        Dim ControlPanelBeAdp21Ordercode = OCService.GetInstance().GetOrdercode("BE-Lab", True, True, False)
        ControlPanelBeAdp21Ordercode.GetPart("01").GetOption("01").SetCurrent("BE-ADP-21")


        ' In each group the "Without" entry is added first and carries no order code. It is the
        ' entry SetDefaultOrPreSelections falls back to.
        _ControlPanelNoControllerId = accessoryData.AddAccessory(localizer.Translate("Without"), Nothing, _ControlPanelId)
        _ControlPanelBeSeg01Id = accessoryData.AddAccessory("ControllerBeSeg01", New OrderCodeWrapper(ControlPanelBeSeg01Ordercode), _ControlPanelId)
        _ControlPanelBeSeg02Id = accessoryData.AddAccessory("ControllerBeSeg02", New OrderCodeWrapper(ControlPanelBeSeg02Ordercode), _ControlPanelId)
        _ControlPanelBeSeg03Id = accessoryData.AddAccessory("ControllerBeSeg03", New OrderCodeWrapper(ControlPanelBeSeg03Ordercode), _ControlPanelId)
        _ControlPanelBeSeg21Id = accessoryData.AddAccessory("ControllerBeSeg21", New OrderCodeWrapper(ControlPanelBeSeg21Ordercode), _ControlPanelId)
        _ControlPanelCpTouch43Id = accessoryData.AddAccessory("ControllerCpTouch43", New OrderCodeWrapper(ControlPanelCpTouch43Ordercode), _ControlPanelId)
        _ControlPanelBtTcuLonIIId = accessoryData.AddAccessory("ControllerBtTcuLonII", New OrderCodeWrapper(ControlPanelBtTcuLonIIOrdercode), _ControlPanelId)

        ' The TAM groups are always created but are filled only when this option reads "yes";
        ' otherwise they stay empty.
        If Ordercode.GetPart("10").GetOption("01").CurrentPresentation = "yes" Then

            _ControlPanelTamLabNone = accessoryData.AddAccessory(localizer.Translate("Without"), Nothing, _TAMLABID)
            _ControlPanelTamLab = accessoryData.AddAccessory("ControlPanelTam", New OrderCodeWrapper(TamOrderCode), _TAMLABID)

            _ControlPanelTamClrNone = accessoryData.AddAccessory(localizer.Translate("Without"), Nothing, _TAMCLRID)
            _ControlPanelTamClr = accessoryData.AddAccessory("ControlPanelTam", New OrderCodeWrapper(TamOrderCode), _TAMCLRID)

        End If
        _TransducerNoTransducerId = accessoryData.AddAccessory(localizer.Translate("Without"), Nothing, _TransducerId)
        _TransducerTbsId = accessoryData.AddAccessory("TransducerTbs", New OrderCodeWrapper(TransducerTbsOrdercode), _TransducerId)
        _TransducerPtDps50Id = accessoryData.AddAccessory("TransducerPtDps50", New OrderCodeWrapper(TransducerPtDps50Ordercode), _TransducerId)
        _TransducerPtDps100Id = accessoryData.AddAccessory("TransducerPtDps100", New OrderCodeWrapper(TransducerPtDps100Ordercode), _TransducerId)
        _TransducerPt699Id = accessoryData.AddAccessory("TransducerPt699", New OrderCodeWrapper(TransducerPt699Ordercode), _TransducerId)
        _TransducerPt699LcdId = accessoryData.AddAccessory("TransducerPt699Lcd", New OrderCodeWrapper(TransducerPt699LcdOrdercode), _TransducerId)
        _TransducerPtGb604Id = accessoryData.AddAccessory("TransducerPtGb604", New OrderCodeWrapper(TransducerPtGb604Ordercode), _TransducerId)
        _TransducerPtGb604CalId = accessoryData.AddAccessory("TransducerPtGb604Cal", New OrderCodeWrapper(TransducerPtGb604CalOrdercode), _TransducerId)

        _AdditionalDeviceNoControllerId = accessoryData.AddAccessory(localizer.Translate("Without"), Nothing, _AdditionalDeviceId)
        _ControlPanelBeAdp21Id = accessoryData.AddAccessory("ControllerBeAdp21", New OrderCodeWrapper(ControlPanelBeAdp21Ordercode), _AdditionalDeviceId)

        ' The silencer group holds a single placeholder marked Unassigned. SetSilencer later
        ' renames it and gives it the chosen silencer's order code.
        _SilencerSelectionId = accessoryData.AddAccessory(localizer.Translate("Without"), Nothing, _SilencerId, IAccessory.InfoType.Unassigned)

    End Sub

    ''' <summary>
    ''' Setting the field to Nothing unhooks the WithEvents handler, so the SelectedIndex and
    ''' IsValidSelection changes made below do not re-enter OnAccessoryDataChanged. That handler
    ''' calls this method, so without the detach it would call itself recursively.
    ''' </summary>
    Public Overrides Sub UpdateAccessorySelections()
        Dim currentData = _AccessoryData
        _AccessoryData = Nothing

        ' Abrufen der deaktivierten Gruppen und Zubehörteile aus den 
        ' Produktspezifikationen.
        Dim disabledGroups(-1) As Integer
        ' The arrays start empty (upper bound -1). Any of them not replaced by
        ' SetDisabledGroupsAndAccessories disables nothing, because Contains finds no rows in an
        ' empty array.
        Dim disabledAccessories(-1, -1) As Integer
        Dim uneditableSubpositionGroups(-1) As Integer
        SetDisabledGroupsAndAccessories(disabledGroups, disabledAccessories, uneditableSubpositionGroups)
        ' Alle ungültigen Gruppen und Zubehörelemente ausblenden.
        HideCurrentlyInvalidGroupsAndAccessories(currentData, disabledGroups, disabledAccessories, uneditableSubpositionGroups)
        'Vorauswahl setzen oder default
        SetDefaultOrPreSelections(currentData)

        ' Reassigning the field rewires the PropertyChanged handler for later user changes.
        _AccessoryData = currentData
    End Sub

    ''' <summary>
    ''' Validity must already be set by HideCurrentlyInvalidGroupsAndAccessories, because both
    ''' IsOrdercodeSelectionValid and IsDefaultToBeSet depend on it.
    ''' </summary>
    Protected Overridable Sub SetDefaultOrPreSelections(accessoryData As IAccessoryData)

        'PreSelecting Control Panel
        If _SelectedControlPanelOrdercode Is Nothing OrElse Not accessoryData.IsOrdercodeSelectionValid("Control panels", New OrderCodeWrapper(_SelectedControlPanelOrdercode)) Then
            ' A group falls back to its "Without" entry only when the group itself is valid and
            ' has no valid current selection, so a still-valid choice is kept and disabled groups
            ' are left untouched.
            If IsDefaultToBeSet(accessoryData, _ControlPanelId) Then
                accessoryData.Groups(_ControlPanelId).SelectedIndex = _ControlPanelNoControllerId
            End If

        Else
            ' The stored order code is matched by comparing each accessory's OrderCodeAsString
            ' with the stored code's CurrentPresentation.
            SetPreselection(accessoryData, _ControlPanelId, _SelectedControlPanelOrdercode)
        End If

        'PreSelecting Transducer
        If _SelectedTransducerOrdercode Is Nothing OrElse Not accessoryData.IsOrdercodeSelectionValid("Transducer", New OrderCodeWrapper(_SelectedTransducerOrdercode)) Then
            If IsDefaultToBeSet(accessoryData, _TransducerId) Then
                accessoryData.Groups(_TransducerId).SelectedIndex = _TransducerNoTransducerId
            End If
        Else
            SetPreselection(accessoryData, _TransducerId, _SelectedTransducerOrdercode)
        End If

        'PreSelecting Additional device
        If _SelectedAdditionalDeviceOrdercode Is Nothing OrElse Not accessoryData.IsOrdercodeSelectionValid("Additional devices", New OrderCodeWrapper(_SelectedAdditionalDeviceOrdercode)) Then
            If IsDefaultToBeSet(accessoryData, _AdditionalDeviceId) Then
                accessoryData.Groups(_AdditionalDeviceId).SelectedIndex = _AdditionalDeviceNoControllerId
            End If
        Else
            SetPreselection(accessoryData, _AdditionalDeviceId, _SelectedAdditionalDeviceOrdercode)
        End If

        ' Only TAM-LAB is preselected from the stored TAM order code; its default is index 0, and
        ' TAM-CLR is never set here.
        If _SelectedTAMOrdercode Is Nothing OrElse Not accessoryData.IsOrdercodeSelectionValid("TAM-LAB", New OrderCodeWrapper(_SelectedTAMOrdercode)) Then
            If IsDefaultToBeSet(accessoryData, _TAMLABID) Then
                accessoryData.Groups(_TAMLABID).SelectedIndex = 0
            End If
        Else
            SetPreselection(accessoryData, _TAMLABID, _SelectedTAMOrdercode)
        End If

        ' Standardmäßig wird eine Vorauswahl getroffen, um "Ohne Schalldämpfer" anzuzeigen
        accessoryData.Groups(_SilencerId).SelectedIndex = _SilencerSelectionId

    End Sub

    ''' <summary>
    ''' The three arrays are passed ByRef so each branch can replace them with new literals; a
    ''' branch that does not assign one leaves it empty. The result depends on part "04" (compared
    ''' with "ELAB"), part "05" and part "07".
    ''' </summary>
    Protected Overridable Sub SetDisabledGroupsAndAccessories(ByRef disabledGroups As Integer(), ByRef disabledAccessories As Integer(,), ByRef uneditableSubpositionGroups As Integer())
        Dim transducer = _newOrdercode.GetPart("04").CurrentPresentation
        Dim controlType = _newOrdercode.GetPart("05").CurrentPresentation
        Dim tamType = _newOrdercode.GetPart("07").CurrentPresentation

        If "ELAB".Equals(transducer) Then
            ' ELAB with a control type starting "FH-": only BE-SEG-02 and CP-Touch-43 remain among
            ' the control panels, and only TBS remains among the transducers. BE-ADP-21 is allowed
            ' only when the stored control panel shows "BE-SEG-02".
            If controlType.StartsWith("FH-") Then
                'kein TAM-LAB oder TAM-CLR, BE-Lab ohne Controller, kein BE-ADP
                'Prüfung, ob zusätzliches Kommunikationsmodul verwendet werden kann.
                If _SelectedControlPanelOrdercode Is Nothing OrElse _SelectedControlPanelOrdercode.CurrentPresentation <> "BE-SEG-02" Then
                    disabledAccessories = {{_ControlPanelId, _ControlPanelBtTcuLonIIId},
                                            {_ControlPanelId, _ControlPanelBeSeg01Id},
                                            {_ControlPanelId, _ControlPanelBeSeg03Id},
                                            {_ControlPanelId, _ControlPanelBeSeg21Id},
                                             {_AdditionalDeviceId, _ControlPanelBeAdp21Id},
                                             {_TransducerId, _TransducerPtDps50Id},
                                             {_TransducerId, _TransducerPtDps100Id},
                                             {_TransducerId, _TransducerPt699Id},
                                             {_TransducerId, _TransducerPt699LcdId},
                                             {_TransducerId, _TransducerPtGb604Id},
                                              {_TransducerId, _TransducerPtGb604CalId}}
                Else
                    disabledAccessories = {{_ControlPanelId, _ControlPanelBtTcuLonIIId},
                                            {_ControlPanelId, _ControlPanelBeSeg01Id},
                                            {_ControlPanelId, _ControlPanelBeSeg03Id},
                                            {_ControlPanelId, _ControlPanelBeSeg21Id},
                                            {_TransducerId, _TransducerPtDps50Id},
                                             {_TransducerId, _TransducerPtDps100Id},
                                             {_TransducerId, _TransducerPt699Id},
                                             {_TransducerId, _TransducerPt699LcdId},
                                             {_TransducerId, _TransducerPtGb604Id},
                                             {_TransducerId, _TransducerPtGb604CalId}}
                End If

            Else
                ' tempType is True only for the exact control type "PC". A TAM counts as selected
                ' when part "07" ends in "-RMF" or a TAM order code was stored, giving four
                ' exhaustive cases.
                Dim tempType = "PC".Equals(controlType)
                Dim tamSelected = tamType.EndsWith("-RMF") OrElse _SelectedTAMOrdercode IsNot Nothing
                If tempType AndAlso tamSelected Then
                    ' PC with TAM: control panels are limited to CP-Touch-43, and the TBS
                    ' transducer is disabled.
                    disabledAccessories = {{_TransducerId, _TransducerTbsId},
                                        {_ControlPanelId, _ControlPanelBtTcuLonIIId},
                                        {_ControlPanelId, _ControlPanelBeSeg01Id},
                                        {_ControlPanelId, _ControlPanelBeSeg02Id},
                                         {_ControlPanelId, _ControlPanelBeSeg03Id},
                                         {_ControlPanelId, _ControlPanelBeSeg21Id}}

                ElseIf tempType AndAlso Not tamSelected Then
                    ' PC without TAM: TBS and both PT-DPS transducers are disabled, both TAM
                    ' entries are disabled, and the whole control panel and additional device
                    ' groups are disabled.
                    disabledAccessories = {{_TransducerId, _TransducerTbsId},
                                            {_TransducerId, _TransducerPtDps50Id},
                                            {_TransducerId, _TransducerPtDps100Id},
                                            {_TAMLABID, _ControlPanelTamLab},
                                             {_TAMCLRID, _ControlPanelTamClr}}
                    disabledGroups = {_ControlPanelId, _AdditionalDeviceId}
                ElseIf Not tempType AndAlso tamSelected Then
                    ' TAM without PC: the transducer group is disabled, and control panels are
                    ' limited to BE-SEG-03 and CP-Touch-43.
                    disabledGroups = {_TransducerId}
                    disabledAccessories = {{_ControlPanelId, _ControlPanelBtTcuLonIIId},
                                           {_ControlPanelId, _ControlPanelBeSeg01Id},
                                            {_ControlPanelId, _ControlPanelBeSeg02Id},
                                            {_ControlPanelId, _ControlPanelBeSeg21Id}}
                ElseIf Not tempType AndAlso Not tamSelected Then
                    disabledGroups = {_TransducerId, _ControlPanelId, _AdditionalDeviceId}
                End If

            End If

        ElseIf "FH".Equals(controlType) Then
            ' Not ELAB with control type exactly "FH": control panels are limited to BE-SEG-02 and
            ' BT-TCU-LON-II, and transducers to TBS.
            disabledAccessories = {{_ControlPanelId, _ControlPanelBeSeg01Id},
                                    {_ControlPanelId, _ControlPanelBeSeg03Id},
                                     {_ControlPanelId, _ControlPanelBeSeg21Id},
                                     {_ControlPanelId, _ControlPanelCpTouch43Id},
                                     {_TransducerId, _TransducerPtDps50Id},
                                     {_TransducerId, _TransducerPtDps100Id},
                                     {_TransducerId, _TransducerPt699Id},
                                     {_TransducerId, _TransducerPt699LcdId},
                                     {_TransducerId, _TransducerPtGb604Id},
                                     {_TransducerId, _TransducerPtGb604CalId}}
        Else
            ' Any other combination disables the control panel, transducer and additional device
            ' groups. Silencer and TAM groups are never disabled as whole groups by this method.
            disabledGroups = {_ControlPanelId, _TransducerId, _AdditionalDeviceId}
        End If

        ' In every case only the control panel group is protected from editing on subpositions.
        uneditableSubpositionGroups = {_ControlPanelId}
    End Sub

    ''' <summary>
    ''' Every group and entry is re-evaluated, so an earlier invalid mark is cleared once its
    ''' condition no longer holds.
    ''' </summary>
    Private Sub HideCurrentlyInvalidGroupsAndAccessories(accessoryData As IAccessoryData, disabledGroups As Integer(), disabledAccessories As Integer(,), uneditableSubpositionGroups As Integer())
        For Each group In accessoryData.Groups
            group.IsValidSelection = Not disabledGroups.Contains(group.Index)
            ' Groups on a top-level position are always editable. On a subposition, a group is
            ' editable only when it is not listed, so with the default list the control panel
            ' group is locked.
            group.IsEditable = Not _isSubPosition OrElse Not uneditableSubpositionGroups.Contains(group.Index)

            For Each accessory In group.Accessories
                ' An entry is invalid when its (group index, accessory index) pair appears as a
                ' row of disabledAccessories; the same accessory index in another group is
                ' unaffected.
                accessory.IsValidSelection = Not Contains(disabledAccessories, New Integer() {group.Index, accessory.Index})
            Next
        Next
    End Sub

    ''' <summary>
    ''' Passing Nothing turns the placeholder into "SilencerNone" with no order code. Otherwise the
    ''' placeholder takes the silencer's order code text as its name and a wrapper of the nested
    ''' silencer order code.
    ''' </summary>
    Public Overrides Sub SetSilencer(silencerData As LabControlSilencerData)
        If silencerData Is Nothing Then
            _AccessoryData.Groups(_SilencerId).Accessories(_SilencerSelectionId).Name = "SilencerNone"
            _AccessoryData.Groups(_SilencerId).Accessories(_SilencerSelectionId).Ordercode = Nothing
        Else
            _AccessoryData.Groups(_SilencerId).Accessories(_SilencerSelectionId).Name = silencerData.OrderCode
            _AccessoryData.Groups(_SilencerId).Accessories(_SilencerSelectionId).Ordercode = New OrderCodeWrapper(silencerData.SilencerData.OrderCode)
        End If
    End Sub

    ''' <summary>
    ''' True when the group may be selected and either nothing is selected or the selected entry has
    ''' since been marked invalid.
    ''' </summary>
    Protected Function IsDefaultToBeSet(accessoryData As IAccessoryData, groupIndex As Integer) As Boolean
        Return accessoryData.Groups(groupIndex).IsValidSelection AndAlso
               (accessoryData.Groups(groupIndex).SelectedAccessory Is Nothing OrElse
                Not accessoryData.Groups(groupIndex).SelectedAccessory.IsValidSelection)
    End Function

    ''' <summary>
    ''' Row-wise search of a two-column table. For {{3,5},{4,2}} and row {4,2}, the first row fails
    ''' at column 0 and the second matches, giving True; an empty table gives False. row must have
    ''' at least as many elements as the table has columns.
    ''' </summary>
    Protected Function Contains(array As Integer(,), row As Integer()) As Boolean
        For i = array.GetLowerBound(0) To array.GetUpperBound(0)
            Dim found As Boolean = True

            For j = array.GetLowerBound(1) To array.GetUpperBound(1)
                If array(i, j) <> row(j) Then
                    found = False
                    Exit For
                End If
            Next

            If found Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Selects the single entry whose order code text equals the stored code's presentation;
    ''' "Without" entries are skipped because they have no order code.
    ''' </summary>
    Protected Sub SetPreselection(accessoryData As IAccessoryData, groupId As Integer, selectedOrderCode As IOrderCode)
        Dim matchedAccessory = accessoryData.Groups(groupId).
                Accessories.SingleOrDefault(Function(x) Not x.Ordercode Is Nothing AndAlso x.Ordercode.OrderCodeAsString.Equals(selectedOrderCode.CurrentPresentation))
        accessoryData.Groups(groupId).SelectedIndex = matchedAccessory.Index
    End Sub

    ''' <summary>
    ''' Only selection and validity changes trigger a refresh. The stored TAM order code is not
    ''' refreshed here and keeps the value given to the constructor.
    ''' </summary>
    Private Sub OnAccessoryDataChanged(sender As Object, e As PropertyChangedEventArgs) _
                                                            Handles _AccessoryData.PropertyChanged
        ' Sicherstellen, dass ein gültiges Zubehör ausgewählt wurde und ungültige Zubehöre keine Bestellcodes zurückliefern.  
        If "SelectedIndex".Equals(e.PropertyName) OrElse "IsValidSelection".Equals(e.PropertyName) Then
            ' Abrufen des aktuellen Zubehörbestellcodes.
            _SelectedControlPanelOrdercode = _AccessoryData.GetValidOrdercodeSelection(Of IOrderCode)("Control panels")
            ' GetValidOrdercodeSelection is called by group name; the names must match those used
            ' in AddAcccessoryData.
            _SelectedTransducerOrdercode = _AccessoryData.GetValidOrdercodeSelection(Of IOrderCode)("Transducer")
            _SelectedAdditionalDeviceOrdercode = _AccessoryData.GetValidOrdercodeSelection(Of IOrderCode)("Additional devices")
            ' Rerunning the update lets the new selections change which entries are disabled. For
            ' example, choosing BE-SEG-02 in the "FH-" case enables BE-ADP-21.
            UpdateAccessorySelections()
        End If
    End Sub

#End Region 'Methods

End Class
