' Exposes the options of order-code part "06" of a lab control model as bindable lists of
' signatures with a current selection, one pair per option key "01" to "08". The constructor looks
' up each option with GetOptionSafe, seeds its signature list, and then calls
' AdjustOrdercodeChanges to fill the lists and current values. Each Current setter writes the
' chosen signature key to its option while notification routing is suspended. It then rebuilds all
' eight groups through AdjustOrdercodeChanges and raises PropertyChanged for itself. The boolean
' properties read the part and option access states, the series name and the list counts, so the
' view knows which groups to show, enable or offer as a choice.
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Productgroup.LabControl.Data

''' <summary>
''' Fields are Protected, so a subclass shares the same lists, options and selections that
''' AdjustOrdercodeChanges rebuilds.
''' </summary>
Friend Class LabControlModuleExpansionBindingData

    Inherits CommonBindingDataBase
    Implements ILabControlModuleExpansionBindingData

#Region "---Variable decleration---"

    ''' <summary>
    ''' Each list is assigned once, in the constructor. AdjustOrdercodeChanges only clears and
    ''' refills it in place, so a reference read through the matching Signatures property still
    ''' shows the refreshed contents.
    ''' </summary>
    Protected _automaticZeroBalanceSignatures As List(Of ISignature)
    Protected _communicationInterfaceSignatures As List(Of ISignature)
    Protected _lightingControlExpansionSignatures As List(Of ISignature)
    Protected _powerSupplySignatures As List(Of ISignature)
    Protected _iPExpModuleSignatures As List(Of ISignature)
    Protected _item1Signatures As List(Of ISignature)
    Protected _item2Signatures As List(Of ISignature)
    Protected _item3Signatures As List(Of ISignature)

    ''' <summary>
    ''' Options found under part "06" in the constructor. When GetOptionSafe returns Nothing, the
    ''' group keeps an empty list, and for the first five groups AdjustOrdercodeChanges sets the
    ''' selection to Nothing.
    ''' </summary>
    Protected _powerSupplyOption As IOrderCodeOption
    Protected _communicationInterfaceOption As IOrderCodeOption
    Protected _automaticZeroBalanceOption As IOrderCodeOption
    Protected _lightingControlExpansionOption As IOrderCodeOption
    Protected _IPExpModuleOption As IOrderCodeOption
    Protected _item1Option As IOrderCodeOption
    Protected _item2Option As IOrderCodeOption
    Protected _item3Option As IOrderCodeOption

    ''' <summary>
    ''' Current selections are assigned only in AdjustOrdercodeChanges, from the option and its
    ''' refreshed list. The setters never write these fields directly.
    ''' </summary>
    Protected _currentAutomaticZeroBalance As ISignature
    Protected _currentCommunicationInterface As ISignature
    Protected _currentLightingControlExpansion As ISignature
    Protected _currentPowerSupply As ISignature
    Protected _currentIPExpModule As ISignature
    Protected _currentItem1 As ISignature
    Protected _currentItem2 As ISignature
    Protected _currentItem3 As ISignature

#End Region

#Region "---Ctor---"

    ''' <summary>
    ''' Each group follows the same two steps: look up the option under part "06" with its own key,
    ''' then take its relevant signatures. When the lookup gives Nothing, the group gets a new empty
    ''' list instead, which the Has properties count as zero.
    ''' </summary>
    Public Sub New(ByVal model As LabControlData)
        MyBase.New(model)

        _powerSupplyOption = GetOptionSafe("06", "01")
        _powerSupplySignatures = If(_powerSupplyOption IsNot Nothing,
                                    GetRelevantSignatures(_powerSupplyOption),
                                    New List(Of ISignature))

        _communicationInterfaceOption = GetOptionSafe("06", "02")
        _communicationInterfaceSignatures = If(_communicationInterfaceOption IsNot Nothing,
                                               GetRelevantSignatures(_communicationInterfaceOption),
                                               New List(Of ISignature))

        _automaticZeroBalanceOption = GetOptionSafe("06", "03")
        _automaticZeroBalanceSignatures = If(_automaticZeroBalanceOption IsNot Nothing,
                                             GetRelevantSignatures(_automaticZeroBalanceOption),
                                             New List(Of ISignature))

        _lightingControlExpansionOption = GetOptionSafe("06", "04")
        _lightingControlExpansionSignatures = If(_lightingControlExpansionOption IsNot Nothing,
                                                 GetRelevantSignatures(_lightingControlExpansionOption),
                                                 New List(Of ISignature))

        _IPExpModuleOption = GetOptionSafe("06", "05")
        _iPExpModuleSignatures = If(_IPExpModuleOption IsNot Nothing,
                                    GetRelevantSignatures(_IPExpModuleOption),
                                    New List(Of ISignature))

        _item1Option = GetOptionSafe("06", "06")
        _item1Signatures = If(_item1Option IsNot Nothing,
                              GetRelevantSignatures(_item1Option),
                              New List(Of ISignature))

        _item2Option = GetOptionSafe("06", "07")
        _item2Signatures = If(_item2Option IsNot Nothing,
                              GetRelevantSignatures(_item2Option),
                              New List(Of ISignature))

        _item3Option = GetOptionSafe("06", "08")
        _item3Signatures = If(_item3Option IsNot Nothing,
                              GetRelevantSignatures(_item3Option),
                              New List(Of ISignature))

        ' Runs last because it reads every option and list field assigned above. Before this call
        ' every current field is still Nothing.
        AdjustOrdercodeChanges()

    End Sub

#End Region

#Region "---Bindingdata---"

    ''' <summary>
    ''' True only for the series "TAM-Lab" or "FMS-Lab", compared case-insensitively with the
    ''' invariant culture. For example "tam-lab" also expands the panel, while any other series
    ''' gives False.
    ''' </summary>
    Public Overrides ReadOnly Property IsPanelExpanded As Boolean
        Get
            Return String.Compare(_model.OrderCode.Serie, "TAM-Lab", StringComparison.InvariantCultureIgnoreCase) = 0 OrElse
                   String.Compare(_model.OrderCode.Serie, "FMS-Lab", StringComparison.InvariantCultureIgnoreCase) = 0
        End Get
    End Property

    ''' <summary>
    ''' True when part "06" exists and its access state is anything other than NotRelevant; a
    ''' missing part gives False. HideMe still counts as relevant here.
    ''' </summary>
    Public ReadOnly Property AreModuleExpansionOptionsRelevant As Boolean Implements ILabControlModuleExpansionBindingData.AreModuleExpansionOptionsRelevant
        Get

            Dim part As IOrderCodePart
            Dim retVal As Boolean = False
            part = _ordercode.GetPart("06")
            If part IsNot Nothing Then
                retVal = part.AccessState <> CYSADEX.Core.Model.Enumeration.AccessState.NotRelevant
            End If

            Return retVal

        End Get
    End Property

    ''' <summary>
    ''' Same check as the part "06" properties, applied to part "02".
    ''' </summary>
    Public ReadOnly Property ArePart02Relevant As Boolean Implements ILabControlModuleExpansionBindingData.ArePart02Relevant
        Get

            Dim part As IOrderCodePart
            Dim retVal As Boolean = False
            part = _ordercode.GetPart("02")
            If part IsNot Nothing Then
                retVal = part.AccessState <> CYSADEX.Core.Model.Enumeration.AccessState.NotRelevant
            End If

            Return retVal

        End Get
    End Property

    ''' <summary>
    ''' Computes the same value as AreModuleExpansionOptionsRelevant. The IsItems properties use
    ''' this one, while the lighting and IP expansion checks use the other.
    ''' </summary>
    Public ReadOnly Property ArePart06Relevant As Boolean Implements ILabControlModuleExpansionBindingData.ArePart06Relevant
        Get

            Dim part As IOrderCodePart
            Dim retVal As Boolean = False
            part = _ordercode.GetPart("06")
            If part IsNot Nothing Then
                retVal = part.AccessState <> CYSADEX.Core.Model.Enumeration.AccessState.NotRelevant
            End If

            Return retVal

        End Get
    End Property

    ''' <summary>
    ''' Requires the part to be relevant and option "04" to exist with a state other than
    ''' NotRelevant. AndAlso stops before AccessState is read when the option is Nothing, and a
    ''' HideMe option still counts as relevant.
    ''' </summary>
    Public ReadOnly Property IsLightingControlExpansionRelevant As Boolean Implements ILabControlModuleExpansionBindingData.IsLightingControlExpansionRelevant
        Get

            Dim [option] As IOrderCodeOption
            Dim retVal As Boolean

            [option] = GetOptionSafe("06", "04")

            retVal = AreModuleExpansionOptionsRelevant AndAlso
                     [option] IsNot Nothing AndAlso
                     [option].AccessState <> CYSADEX.Core.Model.Enumeration.AccessState.NotRelevant

            Return retVal

        End Get
    End Property

    ''' <summary>
    ''' Count &gt; 1 means there is a real choice to offer. With exactly one signature,
    ''' HasAnyLightingControlExpansions is True but this is False.
    ''' </summary>
    Public ReadOnly Property HasSomeRelevantLightingControlExpansions As Boolean Implements ILabControlModuleExpansionBindingData.HasSomeRelevantLightingControlExpansions
        Get

            Dim retVal As Boolean

            retVal = LightingControlExpansionSignatures IsNot Nothing AndAlso
                     LightingControlExpansionSignatures.Count > 1

            Return retVal

        End Get
    End Property

    ''' <summary>
    ''' True for one or more signatures. An empty list, such as the one created when option "04" was
    ''' not found, gives False.
    ''' </summary>
    Public ReadOnly Property HasAnyLightingControlExpansions As Boolean Implements ILabControlModuleExpansionBindingData.HasAnyLightingControlExpansions
        Get

            Dim retVal As Boolean

            retVal = LightingControlExpansionSignatures IsNot Nothing AndAlso
                     LightingControlExpansionSignatures.Count > 0

            Return retVal

        End Get
    End Property

    ''' <summary>
    ''' Same one-or-more rule, applied to the communication interface list of option "02".
    ''' </summary>
    Public ReadOnly Property HasAnyCommunicationInterfaceSignatures As Boolean Implements ILabControlModuleExpansionBindingData.HasAnyCommunicationInterfaceSignatures
        Get

            Dim retVal As Boolean

            retVal = CommunicationInterfaceSignatures IsNot Nothing AndAlso
                     CommunicationInterfaceSignatures.Count > 0

            Return retVal

        End Get
    End Property

    ''' <summary>
    ''' Same one-or-more rule for the option "01" list.
    ''' </summary>
    Public ReadOnly Property HasAnyPowerSupply As Boolean Implements ILabControlModuleExpansionBindingData.HasAnyPowerSupply
        Get

            Dim retVal As Boolean

            retVal = PowerSupplySignatures IsNot Nothing AndAlso
                     PowerSupplySignatures.Count > 0

            Return retVal

        End Get
    End Property

    ''' <summary>
    ''' Same one-or-more rule for the option "05" list.
    ''' </summary>
    Public ReadOnly Property HasAnyIPExpModule As Boolean Implements ILabControlModuleExpansionBindingData.HasAnyIPExpModule
        Get

            Dim retVal As Boolean

            retVal = IPExpModuleSignatures IsNot Nothing AndAlso
                     IPExpModuleSignatures.Count > 0

            Return retVal

        End Get
    End Property

    ''' <summary>
    ''' Same one-or-more rule for the option "06" list.
    ''' </summary>
    Public ReadOnly Property HasAnyItems1 As Boolean Implements ILabControlModuleExpansionBindingData.HasAnyItems1
        Get

            Dim retVal As Boolean

            retVal = Item1Signatures IsNot Nothing AndAlso
                     Item1Signatures.Count > 0

            Return retVal

        End Get
    End Property

    Public ReadOnly Property HasAnyItems2 As Boolean Implements ILabControlModuleExpansionBindingData.HasAnyItems2
        Get

            Dim retVal As Boolean

            retVal = Item2Signatures IsNot Nothing AndAlso
                     Item2Signatures.Count > 0

            Return retVal

        End Get
    End Property

    ''' <summary>
    ''' The count read here is that of Item3Signatures.
    ''' </summary>
    Public ReadOnly Property HasAnyItems3 As Boolean Implements ILabControlModuleExpansionBindingData.HasAnyItems3
        Get

            Dim retVal As Boolean


            retVal = Item2Signatures IsNot Nothing AndAlso
                     Item3Signatures.Count > 0

            Return retVal

        End Get
    End Property

    ''' <summary>
    ''' Same choice rule as for lighting: two item signatures give True, one gives False.
    ''' </summary>
    Public ReadOnly Property HasSomeRelevantItems1 As Boolean Implements ILabControlModuleExpansionBindingData.HasSomeRelevantItems1
        Get

            Dim retVal As Boolean

            retVal = Item1Signatures IsNot Nothing AndAlso
                     Item1Signatures.Count > 1

            Return retVal

        End Get
    End Property

    Public ReadOnly Property HasSomeRelevantItems2 As Boolean Implements ILabControlModuleExpansionBindingData.HasSomeRelevantItems2
        Get

            Dim retVal As Boolean

            retVal = Item2Signatures IsNot Nothing AndAlso
                     Item2Signatures.Count > 1

            Return retVal

        End Get
    End Property

    Public ReadOnly Property HasSomeRelevantItems3 As Boolean Implements ILabControlModuleExpansionBindingData.HasSomeRelevantItems3
        Get

            Dim retVal As Boolean

            retVal = Item3Signatures IsNot Nothing AndAlso
                     Item3Signatures.Count > 1

            Return retVal

        End Get
    End Property

    ''' <summary>
    ''' Same rule as IsLightingControlExpansionRelevant, applied to option "05".
    ''' </summary>
    Public ReadOnly Property IsIPExpModuleRelevant As Boolean Implements ILabControlModuleExpansionBindingData.IsIPExpModuleRelevant
        Get

            Dim [option] As IOrderCodeOption
            Dim retVal As Boolean

            [option] = GetOptionSafe("06", "05")

            retVal = AreModuleExpansionOptionsRelevant AndAlso
                     [option] IsNot Nothing AndAlso
                     [option].AccessState <> CYSADEX.Core.Model.Enumeration.AccessState.NotRelevant

            Return retVal

        End Get
    End Property

    ''' <summary>
    ''' Pairs ArePart06Relevant with option "06". The result matches an
    ''' AreModuleExpansionOptionsRelevant-based check, because both read part "06" the same way.
    ''' </summary>
    Public ReadOnly Property IsItems1Relevant As Boolean Implements ILabControlModuleExpansionBindingData.IsItems1Relevant
        Get

            Dim [option] As IOrderCodeOption
            Dim retVal As Boolean

            [option] = GetOptionSafe("06", "06")

            retVal = ArePart06Relevant AndAlso
                     [option] IsNot Nothing AndAlso
                     [option].AccessState <> CYSADEX.Core.Model.Enumeration.AccessState.NotRelevant

            Return retVal

        End Get
    End Property

    ''' <summary>
    ''' Same rule with option "07".
    ''' </summary>
    Public ReadOnly Property IsItems2Relevant As Boolean Implements ILabControlModuleExpansionBindingData.IsItems2Relevant
        Get

            Dim [option] As IOrderCodeOption
            Dim retVal As Boolean

            [option] = GetOptionSafe("06", "07")

            retVal = ArePart06Relevant AndAlso
                     [option] IsNot Nothing AndAlso
                     [option].AccessState <> CYSADEX.Core.Model.Enumeration.AccessState.NotRelevant

            Return retVal

        End Get
    End Property

    ''' <summary>
    ''' Same rule with option "08".
    ''' </summary>
    Public ReadOnly Property IsItems3Relevant As Boolean Implements ILabControlModuleExpansionBindingData.IsItems3Relevant
        Get

            Dim [option] As IOrderCodeOption
            Dim retVal As Boolean

            [option] = GetOptionSafe("06", "08")

            retVal = ArePart06Relevant AndAlso
                     [option] IsNot Nothing AndAlso
                     [option].AccessState <> CYSADEX.Core.Model.Enumeration.AccessState.NotRelevant

            Return retVal

        End Get
    End Property

    ''' <summary>
    ''' Any series other than TAM-Lab and FMS-Lab returns True at once, so part and option states
    ''' matter only for those two series. For them, part "06" and option "01" must both exist, and
    ''' neither may be NotRelevant or HideMe. For example, a TAM-Lab code whose option "01" is
    ''' HideMe gives False, while another series in the same state gives True.
    ''' </summary>
    Public ReadOnly Property IsPowerSupplyEnabled As Boolean Implements ILabControlModuleExpansionBindingData.IsPowerSupplyEnabled
        Get

            Dim [option] As IOrderCodeOption
            Dim part As IOrderCodePart

            [option] = GetOptionSafe("06", "01")

            part = _ordercode.GetPart("06")
            If Not String.Equals(_model.OrderCode.Serie, "TAM-Lab", StringComparison.InvariantCultureIgnoreCase) AndAlso
                Not String.Equals(_model.OrderCode.Serie, "FMS-Lab", StringComparison.InvariantCultureIgnoreCase) Then
                Return True
            End If

            Return part IsNot Nothing AndAlso
            (part.AccessState <> CYSADEX.Core.Model.Enumeration.AccessState.NotRelevant AndAlso
             part.AccessState <> CYSADEX.Core.Model.Enumeration.AccessState.HideMe) AndAlso
            ([option] IsNot Nothing AndAlso
             ([option].AccessState <> CYSADEX.Core.Model.Enumeration.AccessState.NotRelevant AndAlso
              [option].AccessState <> CYSADEX.Core.Model.Enumeration.AccessState.HideMe))

        End Get
    End Property

    ''' <summary>
    ''' Only the TAM-Lab series goes on to the state checks; every other series returns True at
    ''' once, FMS-Lab included, unlike IsPowerSupplyEnabled. For TAM-Lab, part "06" and option "02"
    ''' must both exist with states other than NotRelevant and HideMe.
    ''' </summary>
    Public ReadOnly Property IsCommunicationInterfaceEnabled As Boolean Implements ILabControlModuleExpansionBindingData.IsCommunicationInterfaceEnabled
        Get


            Dim [option] As IOrderCodeOption
            Dim part As IOrderCodePart

            [option] = GetOptionSafe("06", "02")

            part = _ordercode.GetPart("06")
            If Not String.Equals(_model.OrderCode.Serie, "TAM-Lab", StringComparison.InvariantCultureIgnoreCase) Then
                Return True
            End If

            Return part IsNot Nothing AndAlso
            (part.AccessState <> CYSADEX.Core.Model.Enumeration.AccessState.NotRelevant AndAlso
             part.AccessState <> CYSADEX.Core.Model.Enumeration.AccessState.HideMe) AndAlso
            ([option] IsNot Nothing AndAlso
             ([option].AccessState <> CYSADEX.Core.Model.Enumeration.AccessState.NotRelevant AndAlso
              [option].AccessState <> CYSADEX.Core.Model.Enumeration.AccessState.HideMe))

        End Get
    End Property

    ''' <summary>
    ''' Same one-or-more rule for the option "03" list.
    ''' </summary>
    Public ReadOnly Property HasAnyAutomaticZeroBalanceSignatures As Boolean Implements ILabControlModuleExpansionBindingData.HasAnyAutomaticZeroBalanceSignatures
        Get

            Dim retVal As Boolean

            retVal = AutomaticZeroBalanceSignatures IsNot Nothing AndAlso
                    AutomaticZeroBalanceSignatures.Count > 0

            Return retVal

        End Get
    End Property

#Region "---Create bindingdata collecions---"

    ''' <summary>
    ''' Returns the same list instance on every call. Its contents change whenever
    ''' AdjustOrdercodeChanges refills it.
    ''' </summary>
    Public ReadOnly Property PowerSupplySignatures As List(Of ISignature) Implements ILabControlModuleExpansionBindingData.PowerSupplySignatures
        Get
            Return _powerSupplySignatures
        End Get
    End Property

    ''' <summary>
    ''' The guard applies any value while nothing is selected, or a value whose SignaturKey differs
    ''' from the current one. For example, with current key "A", setting a signature with key "B"
    ''' writes "B" to option "01", rebuilds all groups and raises PropertyChanged. Setting "A" again
    ''' does nothing and raises no event.
    ''' </summary>
    Public Property CurrentPowerSupply As ISignature Implements ILabControlModuleExpansionBindingData.CurrentPowerSupply
        Get
            Return _currentPowerSupply
        End Get
        Set(value As ISignature)

            If _currentPowerSupply Is Nothing OrElse
               value.SignaturKey <> _currentPowerSupply.SignaturKey Then
                ' Routing is suspended only around SetCurrent and resumed before the rebuild, so
                ' AdjustOrdercodeChanges and the event below run with routing active again.
                SuspendRoutingOfOrderCodeNotifications()
                _powerSupplyOption.SetCurrent(value.SignaturKey)
                ResumeRoutingOfOrderCodeNotifications()

                ' The backing field is not written here. The new selection is read back from the
                ' option after the rebuild, and every other group's list and selection is rebuilt
                ' in the same call.
                AdjustOrdercodeChanges()

                ' Only this property's name is raised, even though the rebuild may also have
                ' changed other lists and selections.
                raisePropertyChangedEvent(NameOf(CurrentPowerSupply))
            End If

        End Set
    End Property

    Public ReadOnly Property CommunicationInterfaceSignatures As List(Of ISignature) Implements ILabControlModuleExpansionBindingData.CommunicationInterfaceSignatures
        Get
            Return _communicationInterfaceSignatures
        End Get
    End Property

    ''' <summary>
    ''' Same pattern as CurrentPowerSupply, writing to option "02".
    ''' </summary>
    Public Property CurrentCommunicationInterface As ISignature Implements ILabControlModuleExpansionBindingData.CurrentCommunicationInterface
        Get
            Return _currentCommunicationInterface
        End Get
        Set(value As ISignature)

            If _currentCommunicationInterface Is Nothing OrElse
               value.SignaturKey <> _currentCommunicationInterface.SignaturKey Then
                SuspendRoutingOfOrderCodeNotifications()
                _communicationInterfaceOption.SetCurrent(value.SignaturKey)
                ResumeRoutingOfOrderCodeNotifications()

                AdjustOrdercodeChanges()

                raisePropertyChangedEvent(NameOf(CurrentCommunicationInterface))
            End If

        End Set
    End Property

    Public ReadOnly Property AutomaticZeroBalanceSignatures As List(Of ISignature) Implements ILabControlModuleExpansionBindingData.AutomaticZeroBalanceSignatures
        Get
            Return _automaticZeroBalanceSignatures
        End Get
    End Property

    ''' <summary>
    ''' Same pattern as CurrentPowerSupply, writing to option "03".
    ''' </summary>
    Public Property CurrentAutomaticZeroBalance As ISignature Implements ILabControlModuleExpansionBindingData.CurrentAutomaticZeroBalance
        Get
            Return _currentAutomaticZeroBalance
        End Get
        Set(value As ISignature)

            If _currentAutomaticZeroBalance Is Nothing OrElse
               value.SignaturKey <> _currentAutomaticZeroBalance.SignaturKey Then
                SuspendRoutingOfOrderCodeNotifications()
                _automaticZeroBalanceOption.SetCurrent(value.SignaturKey)
                ResumeRoutingOfOrderCodeNotifications()

                AdjustOrdercodeChanges()

                raisePropertyChangedEvent(NameOf(CurrentAutomaticZeroBalance))
            End If

        End Set
    End Property

    Public ReadOnly Property LightingControlExpansionSignatures As List(Of ISignature) Implements ILabControlModuleExpansionBindingData.LightingControlExpansionSignatures
        Get
            Return _lightingControlExpansionSignatures
        End Get
    End Property

    ''' <summary>
    ''' Same pattern as CurrentPowerSupply, writing to option "04".
    ''' </summary>
    Public Property CurrentLightingControlExpansion As ISignature Implements ILabControlModuleExpansionBindingData.CurrentLightingControlExpansion
        Get
            Return _currentLightingControlExpansion
        End Get
        Set(value As ISignature)

            If _currentLightingControlExpansion Is Nothing OrElse
               value.SignaturKey <> _currentLightingControlExpansion.SignaturKey Then
                SuspendRoutingOfOrderCodeNotifications()
                _lightingControlExpansionOption.SetCurrent(value.SignaturKey)
                ResumeRoutingOfOrderCodeNotifications()

                AdjustOrdercodeChanges()

                raisePropertyChangedEvent(NameOf(CurrentLightingControlExpansion))
            End If

        End Set
    End Property

    ''' <summary>
    ''' Hands the base class the name of the CurrentLightingControlExpansion property.
    ''' </summary>
    Protected Overrides ReadOnly Property ExistingPropertyName As String
        Get
            Return NameOf(CurrentLightingControlExpansion)
        End Get
    End Property

    Public ReadOnly Property IPExpModuleSignatures As List(Of ISignature) Implements ILabControlModuleExpansionBindingData.IPExpModuleSignatures
        Get
            Return _iPExpModuleSignatures
        End Get
    End Property

    ''' <summary>
    ''' Same pattern as CurrentPowerSupply, writing to option "05". The event name below is a string
    ''' literal rather than NameOf, so renaming the property means changing that text by hand.
    ''' </summary>
    Public Property CurrentIPExpModule As ISignature Implements ILabControlModuleExpansionBindingData.CurrentIPExpModule
        Get
            Return _currentIPExpModule
        End Get
        Set(value As ISignature)

            If _currentIPExpModule Is Nothing OrElse
               value.SignaturKey <> _currentIPExpModule.SignaturKey Then
                SuspendRoutingOfOrderCodeNotifications()
                _IPExpModuleOption.SetCurrent(value.SignaturKey)
                ResumeRoutingOfOrderCodeNotifications()

                AdjustOrdercodeChanges()

                raisePropertyChangedEvent("CurrentIPExpModule")
            End If

        End Set
    End Property

    Public ReadOnly Property Item1Signatures As List(Of ISignature) Implements ILabControlModuleExpansionBindingData.Item1Signatures
        Get
            Return _item1Signatures
        End Get
    End Property

    ''' <summary>
    ''' Same pattern as CurrentPowerSupply, writing to option "06".
    ''' </summary>
    Public Property CurrentItem1 As ISignature Implements ILabControlModuleExpansionBindingData.CurrentItem1
        Get
            Return _currentItem1
        End Get
        Set(value As ISignature)

            If _currentItem1 Is Nothing OrElse
               value.SignaturKey <> _currentItem1.SignaturKey Then
                SuspendRoutingOfOrderCodeNotifications()
                _item1Option.SetCurrent(value.SignaturKey)
                ResumeRoutingOfOrderCodeNotifications()

                AdjustOrdercodeChanges()

                raisePropertyChangedEvent(NameOf(CurrentItem1))
            End If

        End Set
    End Property

    Public ReadOnly Property Item2Signatures As List(Of ISignature) Implements ILabControlModuleExpansionBindingData.Item2Signatures
        Get
            Return _item2Signatures
        End Get
    End Property

    ''' <summary>
    ''' Same pattern as CurrentPowerSupply, writing to option "07".
    ''' </summary>
    Public Property CurrentItem2 As ISignature Implements ILabControlModuleExpansionBindingData.CurrentItem2
        Get
            Return _currentItem2
        End Get
        Set(value As ISignature)

            If _currentItem2 Is Nothing OrElse
               value.SignaturKey <> _currentItem2.SignaturKey Then
                SuspendRoutingOfOrderCodeNotifications()
                _item2Option.SetCurrent(value.SignaturKey)
                ResumeRoutingOfOrderCodeNotifications()

                AdjustOrdercodeChanges()

                raisePropertyChangedEvent(NameOf(CurrentItem2))
            End If

        End Set
    End Property

    Public ReadOnly Property Item3Signatures As List(Of ISignature) Implements ILabControlModuleExpansionBindingData.Item3Signatures
        Get
            Return _item3Signatures
        End Get
    End Property

    ''' <summary>
    ''' Same pattern as CurrentPowerSupply, writing to option "08".
    ''' </summary>
    Public Property CurrentItem3 As ISignature Implements ILabControlModuleExpansionBindingData.CurrentItem3
        Get
            Return _currentItem3
        End Get
        Set(value As ISignature)

            If _currentItem3 Is Nothing OrElse
               value.SignaturKey <> _currentItem3.SignaturKey Then
                SuspendRoutingOfOrderCodeNotifications()
                _item3Option.SetCurrent(value.SignaturKey)
                ResumeRoutingOfOrderCodeNotifications()

                AdjustOrdercodeChanges()

                raisePropertyChangedEvent(NameOf(CurrentItem3))
            End If

        End Set
    End Property

    ''' <summary>
    ''' Rebuilds the eight groups one after another, each on its own. For each group it clears the
    ''' list, refills it from the option's relevant signatures, then picks the current signature
    ''' from the option against the refreshed list. It runs at the end of the constructor and after
    ''' every accepted Current setter, so lists and selections follow the option state after each
    ''' change.
    ''' </summary>
    Protected Overrides Sub AdjustOrdercodeChanges()

        ' The check uses the option, not the list as it is before the refresh, so a list that is
        ' empty at this point is queried again and refills once signatures become relevant.
        If _powerSupplyOption IsNot Nothing Then
            ' Clearing before AddRange keeps the single list instance; without it, each rebuild
            ' would append the same signatures again.
            _powerSupplySignatures.Clear()
            _powerSupplySignatures.AddRange(GetRelevantSignatures(_powerSupplyOption))

            ' Must come after the refill, because the current signature is chosen from the list
            ' just rebuilt.
            _currentPowerSupply = GetCurrentSignatureFromOption(_powerSupplyOption, _powerSupplySignatures)
        Else
            ' With no option there is nothing to select, so the selection is set to Nothing.
            _currentPowerSupply = Nothing
        End If

        If _communicationInterfaceOption IsNot Nothing Then
            _communicationInterfaceSignatures.Clear()
            _communicationInterfaceSignatures.AddRange(GetRelevantSignatures(_communicationInterfaceOption))

            _currentCommunicationInterface = GetCurrentSignatureFromOption(_communicationInterfaceOption, _communicationInterfaceSignatures)
        Else
            _currentCommunicationInterface = Nothing
        End If

        If _automaticZeroBalanceOption IsNot Nothing Then
            _automaticZeroBalanceSignatures.Clear()
            _automaticZeroBalanceSignatures.AddRange(GetRelevantSignatures(_automaticZeroBalanceOption))

            _currentAutomaticZeroBalance = GetCurrentSignatureFromOption(_automaticZeroBalanceOption, _automaticZeroBalanceSignatures)
        Else
            _currentAutomaticZeroBalance = Nothing
        End If

        ' Same clear, refill and select steps, for option "04".
        If _lightingControlExpansionOption IsNot Nothing Then
            _lightingControlExpansionSignatures.Clear()
            If _lightingControlExpansionOption IsNot Nothing Then
                _lightingControlExpansionSignatures.AddRange(GetRelevantSignatures(_lightingControlExpansionOption))

                _currentLightingControlExpansion = GetCurrentSignatureFromOption(_lightingControlExpansionOption, _lightingControlExpansionSignatures)
            End If
        Else
            _currentLightingControlExpansion = Nothing
        End If

        ' Same steps for option "05".
        If _IPExpModuleOption IsNot Nothing Then
            _iPExpModuleSignatures.Clear()
            If _IPExpModuleOption IsNot Nothing Then
                _iPExpModuleSignatures.AddRange(GetRelevantSignatures(_IPExpModuleOption))

                _currentIPExpModule = GetCurrentSignatureFromOption(_IPExpModuleOption, _iPExpModuleSignatures)
            End If
        Else
            _currentIPExpModule = Nothing
        End If

        ' The three item groups have no Else branch, so a Nothing option leaves the current item
        ' field as it was; after the constructor that value is Nothing.
        If _item1Option IsNot Nothing Then
            ' Item1Signatures returns the _item1Signatures field, so this clears the same list
            ' that is refilled below.
            Item1Signatures.Clear()
            If _item1Option IsNot Nothing Then
                _item1Signatures.AddRange(GetRelevantSignatures(_item1Option))

                _currentItem1 = GetCurrentSignatureFromOption(_item1Option, _item1Signatures)
            End If
        End If

        ' Same steps for option "07".
        If _item2Option IsNot Nothing Then
            Item2Signatures.Clear()
            If _item2Option IsNot Nothing Then
                _item2Signatures.AddRange(GetRelevantSignatures(_item2Option))

                _currentItem2 = GetCurrentSignatureFromOption(_item2Option, _item2Signatures)
            End If
        End If

        ' Same steps for option "08".
        If _item3Option IsNot Nothing Then
            Item3Signatures.Clear()
            If _item3Option IsNot Nothing Then
                _item3Signatures.AddRange(GetRelevantSignatures(_item3Option))

                _currentItem3 = GetCurrentSignatureFromOption(_item3Option, _item3Signatures)
            End If
        End If

    End Sub

#End Region

#End Region

End Class
