' Builds per-variant component bindings for a lab-control model. Each Friend class derives from
' VariControlControlComponentBindingDataBase, passes the LabControlData model to the base
' constructor, and overrides the same set of hooks that tell the base which order-code option
' feeds size, control component, signal, resilience and air quality. Options are fetched from the
' model through the inherited GetOption or GetOptionSafe with a two-part string key, and a feature
' a variant lacks is answered with Nothing or a fixed Boolean. The classes share no state with
' each other, and the comparison hooks read the options' current selections each time they run, so
' results follow later changes to the model.
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Productgroup.LabControl.Data

''' <summary>
''' Variant with no signal option. Size, control component and air quality are read from the model,
''' and resilience is fetched with GetOptionSafe rather than the GetOption used for the other keys.
''' The signal-voltage comparison is fixed at False, while the resilience comparison maps option
''' codes to the resilience signature's string value.
''' </summary>
Friend Class AkExVariControlComponentBindingData
    Inherits VariControlControlComponentBindingDataBase

    ''' <summary>
    ''' The model is only forwarded. Every property below looks its option up again on each read,
    ''' and this class holds no fields, so nothing is cached between calls.
    ''' </summary>
    Public Sub New(Model As LabControlData)
        MyBase.New(Model)
    End Sub

    ''' <summary>
    ''' Nothing here means this variant supplies no signal option. The signalVoltageEquals override
    ''' below does not read it.
    ''' </summary>
    Protected Overrides ReadOnly Property SignalOption As IOrderCodeOption
        Get
            Return Nothing
        End Get
    End Property

    Protected Overrides ReadOnly Property ResilienceOption As IOrderCodeOption
        Get
            ' resilienceEquals reads this property on each call, so it always compares against the
            ' resilience option's selection at that moment.
            Return GetOptionSafe("07", "01")
        End Get
    End Property

    ''' <summary>
    ''' The option under key ("01", "02") is not returned as-is. It is passed to the inherited
    ''' GetRelevantSignatures, and the list offered is whatever that method returns for it.
    ''' </summary>
    Protected Overrides ReadOnly Property AirQualitySignatures As List(Of ISignature)
        Get
            Return GetRelevantSignatures(GetOption("01", "02"))
        End Get
    End Property

    ''' <summary>
    ''' The getter and the setter both go to the same ("01", "02") option that AirQualitySignatures
    ''' filters, so the current signature and the offered list come from one option.
    ''' </summary>
    Protected Overrides Property CurrentAirQualitySignature As ISignature
        Get
            Return GetOption("01", "02").CurrentSignature
        End Get
        Set(value As ISignature)
            ' The new signature is handed to SetCurrent on the option itself, so the selection is
            ' kept on the option and not in this class.
            GetOption("01", "02").SetCurrent(value)
        End Set
    End Property

    Protected Overrides ReadOnly Property ControlComponentOption As IOrderCodeOption
        Get
            ' The key pair ("04", "01") is used for the control component in every class here that
            ' binds one.
            Return GetOption("04", "01")
        End Get
    End Property

    Protected Overrides ReadOnly Property SizeOption As IOrderCodeOption
        Get
            Return GetOption("02", "01")
        End Get
    End Property

    ''' <summary>
    ''' Fixed False here, as in every class in this file.
    ''' </summary>
    Protected Overrides ReadOnly Property TorqueRelevant As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' With no signal option bound, no candidate signal voltage is ever reported as matching.
    ''' </summary>
    Protected Overrides Function signalVoltageEquals(opt As VariControlOption) As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Maps the candidate's code to the text expected in the resilience signature's value. With
    ''' code "NO" and a current value of "OPEN" the result is True; with code "NZ" against "OPEN" it
    ''' is False. Any other code leaves comparison as Nothing, and String.Equals with a Nothing
    ''' argument returns False, so unmapped codes never match.
    ''' </summary>
    Protected Overrides Function resilienceEquals(opt As VariControlOption) As Boolean
        Dim comparison As String = Nothing

        Select Case opt.Code
            Case "NO"
                comparison = "OPEN"
            Case "NZ"
                comparison = "CLOSED"
        End Select

        ' String.Equals compares ordinally and case-sensitively, so a stored value of "open" would
        ' not match the "OPEN" produced for code "NO".
        Return ResilienceOption.CurrentSignature.GetValue(Of String).Equals(comparison)
    End Function

End Class

''' <summary>
''' Same bindings as the AkEx variant: the same keys, the same GetOptionSafe lookup for resilience
''' and the same two comparison rules. A change meant for both has to be made in each class.
''' </summary>
Friend Class AkkVariControlComponentBindingData
    Inherits VariControlControlComponentBindingDataBase

    Public Sub New(Model As LabControlData)
        MyBase.New(Model)
    End Sub

    Protected Overrides ReadOnly Property SignalOption As IOrderCodeOption
        Get
            Return Nothing
        End Get
    End Property

    Protected Overrides ReadOnly Property ResilienceOption As IOrderCodeOption
        Get
            ' Same lookup as in the AkEx variant. The key pair ("07", "01") is the resilience key
            ' in every class here that binds resilience.
            Return GetOptionSafe("07", "01")
        End Get
    End Property

    Protected Overrides ReadOnly Property AirQualitySignatures As List(Of ISignature)
        Get
            ' As in the other variants, the air-quality list is the filtered result of
            ' GetRelevantSignatures and not the option's full signature set.
            Return GetRelevantSignatures(GetOption("01", "02"))
        End Get
    End Property

    Protected Overrides Property CurrentAirQualitySignature As ISignature
        Get
            Return GetOption("01", "02").CurrentSignature
        End Get
        Set(value As ISignature)
            GetOption("01", "02").SetCurrent(value)
        End Set
    End Property

    Protected Overrides ReadOnly Property ControlComponentOption As IOrderCodeOption
        Get
            Return GetOption("04", "01")
        End Get
    End Property

    Protected Overrides ReadOnly Property SizeOption As IOrderCodeOption
        Get
            Return GetOption("02", "01")
        End Get
    End Property

    Protected Overrides ReadOnly Property TorqueRelevant As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Fixed False, in line with the Nothing returned by SignalOption above.
    ''' </summary>
    Protected Overrides Function signalVoltageEquals(opt As VariControlOption) As Boolean
        Return False
    End Function

    Protected Overrides Function resilienceEquals(opt As VariControlOption) As Boolean
        Dim comparison As String = Nothing

        ' Only "NO" and "NZ" are translated. A new resilience code needs a Case here and in every
        ' other class that carries this same mapping.
        Select Case opt.Code
            Case "NO"
                comparison = "OPEN"
            Case "NZ"
                comparison = "CLOSED"
        End Select

        Return ResilienceOption.CurrentSignature.GetValue(Of String).Equals(comparison)
    End Function

End Class

''' <summary>
''' A third variant with bindings identical to AkEx and Akk: size, control component, air quality,
''' resilience through GetOptionSafe, and no signal option.
''' </summary>
Friend Class AkVariControlComponentBindingData
    Inherits VariControlControlComponentBindingDataBase

    Public Sub New(Model As LabControlData)
        MyBase.New(Model)
    End Sub

    Protected Overrides ReadOnly Property SignalOption As IOrderCodeOption
        Get
            Return Nothing
        End Get
    End Property

    Protected Overrides ReadOnly Property ResilienceOption As IOrderCodeOption
        Get
            ' Resilience is the only option in this class fetched through GetOptionSafe; all other
            ' keys go through GetOption.
            Return GetOptionSafe("07", "01")
        End Get
    End Property

    Protected Overrides ReadOnly Property AirQualitySignatures As List(Of ISignature)
        Get
            Return GetRelevantSignatures(GetOption("01", "02"))
        End Get
    End Property

    Protected Overrides Property CurrentAirQualitySignature As ISignature
        Get
            Return GetOption("01", "02").CurrentSignature
        End Get
        Set(value As ISignature)
            GetOption("01", "02").SetCurrent(value)
        End Set
    End Property

    Protected Overrides ReadOnly Property ControlComponentOption As IOrderCodeOption
        Get
            Return GetOption("04", "01")
        End Get
    End Property

    Protected Overrides ReadOnly Property SizeOption As IOrderCodeOption
        Get
            Return GetOption("02", "01")
        End Get
    End Property

    Protected Overrides ReadOnly Property TorqueRelevant As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Always False, so no signal-voltage candidate matches for this variant.
    ''' </summary>
    Protected Overrides Function signalVoltageEquals(opt As VariControlOption) As Boolean
        Return False

    End Function

    ''' <summary>
    ''' The same code-to-value mapping as above. For example, code "NZ" is True only when the
    ''' current resilience signature's value reads exactly "CLOSED".
    ''' </summary>
    Protected Overrides Function resilienceEquals(opt As VariControlOption) As Boolean
        Dim comparison As String = Nothing

        Select Case opt.Code
            Case "NO"
                comparison = "OPEN"
            Case "NZ"
                comparison = "CLOSED"
        End Select

        Return ResilienceOption.CurrentSignature.GetValue(Of String).Equals(comparison)
    End Function

End Class

''' <summary>
''' Variant that binds a signal option under key ("05", "01") but no resilience option. Its
''' signal-voltage comparison reads live model state, and its resilience comparison is fixed at
''' False.
''' </summary>
Friend Class TvlkVariControlComponentBindingData
    Inherits VariControlControlComponentBindingDataBase

    Public Sub New(Model As LabControlData)
        MyBase.New(Model)

    End Sub

    Protected Overrides ReadOnly Property AirQualitySignatures As List(Of ISignature)
        Get
            ' Air quality follows the same filtered lookup on key ("01", "02") as the variants
            ' above.
            Return GetRelevantSignatures(GetOption("01", "02"))
        End Get
    End Property

    Protected Overrides Property CurrentAirQualitySignature As ISignature
        Get
            Return GetOption("01", "02").CurrentSignature
        End Get
        Set(value As ISignature)
            GetOption("01", "02").SetCurrent(value)
        End Set
    End Property

    Protected Overrides ReadOnly Property ControlComponentOption As IOrderCodeOption
        Get
            Return GetOption("04", "01")
        End Get
    End Property

    Protected Overrides ReadOnly Property SignalOption As IOrderCodeOption
        Get
            ' signalVoltageEquals below reads this option on each call, so the key here decides
            ' what the comparison checks against.
            Return GetOption("05", "01")
        End Get
    End Property

    Protected Overrides ReadOnly Property SizeOption As IOrderCodeOption
        Get
            Return GetOption("02", "01")
        End Get
    End Property

    Protected Overrides ReadOnly Property ResilienceOption As IOrderCodeOption
        Get
            ' No resilience option is bound, and resilienceEquals below does not read it.
            Return Nothing
        End Get
    End Property

    Protected Overrides ReadOnly Property TorqueRelevant As Boolean
        Get
            Return False
        End Get
    End Property

    Protected Overrides Function signalVoltageEquals(opt As VariControlOption) As Boolean
        ' Compares CurrentPresentation(1) of the signal option with Display(0) of the candidate
        ' using VB's = operator. Both sides are read at call time, so the result changes as soon
        ' as the signal option's current selection changes.
        Return SignalOption.CurrentPresentation(1) = opt.Display(0)
    End Function

    Protected Overrides Function resilienceEquals(opt As VariControlOption) As Boolean
        ' Fixed False, so no resilience candidate matches for this variant.
        Return False
    End Function

End Class

''' <summary>
''' Variant whose air quality does not come from the model. Both AirQualitySignatures and
''' CurrentAirQualitySignature are served from the private sigAirquality field, while signal, size,
''' control component and resilience use plain GetOption lookups.
''' </summary>
Friend Class TvmVariControlComponentBindingData
    Inherits VariControlControlComponentBindingDataBase

    Public Sub New(Model As LabControlData)
        MyBase.New(Model)
    End Sub

    ''' <summary>
    ''' The single air-quality signature this instance works with. The list property and the
    ''' current-signature getter both hand out this same reference.
    ''' </summary>
    Private sigAirquality As ISignature

    Protected Overrides ReadOnly Property AirQualitySignatures As List(Of ISignature)
        Get
            ' The list is built by GetAirQualityList from the field, not fetched through
            ' GetRelevantSignatures as in the other variants.
            Return GetAirQualityList()
        End Get
    End Property

    Protected Overrides Property CurrentAirQualitySignature As ISignature
        Get
            Return sigAirquality
        End Get
        Set(value As ISignature)
        End Set
    End Property

    Protected Overrides ReadOnly Property ControlComponentOption As IOrderCodeOption
        Get
            Return GetOption("04", "01")
        End Get
    End Property

    Protected Overrides ReadOnly Property SignalOption As IOrderCodeOption
        Get
            ' Same signal key as the Tvlk variant, so signalVoltageEquals here uses the same
            ' comparison against the same option.
            Return GetOption("05", "01")
        End Get
    End Property

    Protected Overrides ReadOnly Property SizeOption As IOrderCodeOption
        Get
            Return GetOption("02", "01")
        End Get
    End Property

    Protected Overrides ReadOnly Property ResilienceOption As IOrderCodeOption
        Get
            ' Uses GetOption for resilience, whereas the Ak-family classes use GetOptionSafe for
            ' the same key pair.
            Return GetOption("07", "01")
        End Get
    End Property

    Protected Overrides ReadOnly Property TorqueRelevant As Boolean
        Get
            Return False
        End Get
    End Property

    Protected Overrides Function signalVoltageEquals(opt As VariControlOption) As Boolean
        ' The current presentation entry at index 1 is compared with the candidate's display entry
        ' at index 0, in the same way as in the Tvlk variant.
        Return SignalOption.CurrentPresentation(1) = opt.Display(0)
    End Function

    ''' <summary>
    ''' Uses the same "NO"/"NZ" translation as the Ak-family classes, but checks the result against
    ''' the resilience signature's SignaturKey rather than its value read through GetValue(Of
    ''' String).
    ''' </summary>
    Protected Overrides Function resilienceEquals(opt As VariControlOption) As Boolean
        Dim comparison As String = Nothing

        Select Case opt.Code
            Case "NO"
                comparison = "OPEN"
            Case "NZ"
                comparison = "CLOSED"
        End Select

        ' Example: code "NO" gives True only if the current resilience signature's key is exactly
        ' "OPEN". Codes outside the two cases leave comparison as Nothing and give False.
        Return ResilienceOption.CurrentSignature.SignaturKey.Equals(comparison)
    End Function

    ''' <summary>
    ''' Builds a fresh one-element list on each call, so a caller that changes the returned list
    ''' does not alter the field or the lists returned by later calls.
    ''' </summary>
    Private Function GetAirQualityList() As List(Of ISignature)

        Dim list As New List(Of ISignature) From {sigAirquality}
        Return list

    End Function


End Class

''' <summary>
''' Variant with control component, size and air quality bound to the model. Signal and resilience
''' options are Nothing, and both comparisons are fixed at False.
''' </summary>
Friend Class VfrVariControlComponentBindingData
    Inherits VariControlControlComponentBindingDataBase

    Public Sub New(Model As LabControlData)
        MyBase.New(Model)

    End Sub

    Protected Overrides ReadOnly Property SignalOption As IOrderCodeOption
        Get
            Return Nothing
        End Get
    End Property

    Protected Overrides ReadOnly Property ResilienceOption As IOrderCodeOption
        Get
            ' Nothing, so this variant supplies no resilience option, and resilienceEquals below
            ' returns False without reading it.
            Return Nothing
        End Get
    End Property

    Protected Overrides ReadOnly Property AirQualitySignatures As List(Of ISignature)
        Get
            Return GetRelevantSignatures(GetOption("01", "02"))
        End Get
    End Property

    Protected Overrides Property CurrentAirQualitySignature As ISignature
        Get
            Return GetOption("01", "02").CurrentSignature
        End Get
        Set(value As ISignature)
            ' Selecting an air-quality signature is passed to the model option through SetCurrent,
            ' the same as in the variants above.
            GetOption("01", "02").SetCurrent(value)
        End Set
    End Property

    Protected Overrides ReadOnly Property ControlComponentOption As IOrderCodeOption
        Get
            ' The control component is the only optional binding this variant keeps, next to size
            ' and air quality.
            Return GetOption("04", "01")
        End Get
    End Property

    Protected Overrides ReadOnly Property SizeOption As IOrderCodeOption
        Get
            Return GetOption("02", "01")
        End Get
    End Property

    Protected Overrides ReadOnly Property TorqueRelevant As Boolean
        Get
            Return False
        End Get
    End Property

    Protected Overrides Function signalVoltageEquals(opt As VariControlOption) As Boolean
        Return False
    End Function

    Protected Overrides Function resilienceEquals(opt As VariControlOption) As Boolean
        Return False
    End Function

End Class

''' <summary>
''' Bindings identical to the Vfr variant, with the members declared in a different order.
''' Declaration order has no effect on behaviour.
''' </summary>
Friend Class VmrVariControlComponentBindingData
    Inherits VariControlControlComponentBindingDataBase

    Public Sub New(Model As LabControlData)
        MyBase.New(Model)

    End Sub

    Protected Overrides ReadOnly Property AirQualitySignatures As List(Of ISignature)
        Get
            Return GetRelevantSignatures(GetOption("01", "02"))
        End Get
    End Property

    Protected Overrides Property CurrentAirQualitySignature As ISignature
        Get
            Return GetOption("01", "02").CurrentSignature
        End Get
        Set(value As ISignature)
            GetOption("01", "02").SetCurrent(value)
        End Set
    End Property

    Protected Overrides ReadOnly Property ControlComponentOption As IOrderCodeOption
        Get
            ' Same control-component key as in the Vfr variant.
            Return GetOption("04", "01")
        End Get
    End Property

    Protected Overrides ReadOnly Property SignalOption As IOrderCodeOption
        Get
            ' No signal option, matching the fixed False from signalVoltageEquals.
            Return Nothing
        End Get
    End Property

    Protected Overrides ReadOnly Property SizeOption As IOrderCodeOption
        Get
            Return GetOption("02", "01")
        End Get
    End Property

    Protected Overrides ReadOnly Property ResilienceOption As IOrderCodeOption
        Get
            Return Nothing
        End Get
    End Property

    Protected Overrides ReadOnly Property TorqueRelevant As Boolean
        Get
            Return False
        End Get
    End Property


    Protected Overrides Function signalVoltageEquals(opt As VariControlOption) As Boolean
        Return False
    End Function

    Protected Overrides Function resilienceEquals(opt As VariControlOption) As Boolean
        Return False
    End Function

End Class

''' <summary>
''' Same binding set as the Vmr variant: control component, size and air quality from the model,
''' with no signal or resilience option.
''' </summary>
Friend Class VmeVariControlComponentBindingData
    Inherits VariControlControlComponentBindingDataBase

    Public Sub New(Model As LabControlData)
        MyBase.New(Model)
    End Sub

    Protected Overrides ReadOnly Property AirQualitySignatures As List(Of ISignature)
        Get
            ' The air-quality list again goes through GetRelevantSignatures on key ("01", "02").
            Return GetRelevantSignatures(GetOption("01", "02"))
        End Get
    End Property

    Protected Overrides Property CurrentAirQualitySignature As ISignature
        Get
            Return GetOption("01", "02").CurrentSignature
        End Get
        Set(value As ISignature)
            GetOption("01", "02").SetCurrent(value)
        End Set
    End Property

    Protected Overrides ReadOnly Property ControlComponentOption As IOrderCodeOption
        Get
            Return GetOption("04", "01")
        End Get
    End Property

    Protected Overrides ReadOnly Property SignalOption As IOrderCodeOption
        Get
            Return Nothing
        End Get
    End Property

    Protected Overrides ReadOnly Property SizeOption As IOrderCodeOption
        Get
            Return GetOption("02", "01")
        End Get
    End Property

    Protected Overrides ReadOnly Property ResilienceOption As IOrderCodeOption
        Get
            Return Nothing
        End Get
    End Property

    Protected Overrides ReadOnly Property TorqueRelevant As Boolean
        Get
            Return False
        End Get
    End Property

    Protected Overrides Function signalVoltageEquals(opt As VariControlOption) As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Fixed False, consistent with the Nothing resilience option above.
    ''' </summary>
    Protected Overrides Function resilienceEquals(opt As VariControlOption) As Boolean
        Return False
    End Function

End Class

''' <summary>
''' Variant that binds only size and air quality. It also returns Nothing for the control component,
''' which the En variant below does bind.
''' </summary>
Friend Class EnExConstControlComponentBindingData
    Inherits VariControlControlComponentBindingDataBase

    Public Sub New(Model As LabControlData)
        MyBase.New(Model)

    End Sub

    Protected Overrides ReadOnly Property SignalOption As IOrderCodeOption
        Get
            Return Nothing
        End Get
    End Property

    Protected Overrides ReadOnly Property ResilienceOption As IOrderCodeOption
        Get
            Return Nothing
        End Get
    End Property

    Protected Overrides ReadOnly Property AirQualitySignatures As List(Of ISignature)
        Get
            Return GetRelevantSignatures(GetOption("01", "02"))
        End Get
    End Property

    Protected Overrides Property CurrentAirQualitySignature As ISignature
        Get
            Return GetOption("01", "02").CurrentSignature
        End Get
        Set(value As ISignature)
            GetOption("01", "02").SetCurrent(value)
        End Set
    End Property

    Protected Overrides ReadOnly Property ControlComponentOption As IOrderCodeOption
        Get
            ' Nothing here, unlike most variants, so the base receives no control-component option
            ' for this variant.
            Return Nothing
        End Get
    End Property

    Protected Overrides ReadOnly Property SizeOption As IOrderCodeOption
        Get
            ' Size is the same ("02", "01") lookup in every class in this file.
            Return GetOption("02", "01")
        End Get
    End Property

    Protected Overrides ReadOnly Property TorqueRelevant As Boolean
        Get
            Return False
        End Get
    End Property

    Protected Overrides Function signalVoltageEquals(opt As VariControlOption) As Boolean
        Return False
    End Function

    Protected Overrides Function resilienceEquals(opt As VariControlOption) As Boolean
        Return False
    End Function
End Class


''' <summary>
''' Differs from the EnEx variant only in binding the control component to key ("04", "01"). Signal
''' and resilience are still absent, and both comparisons return False.
''' </summary>
Friend Class EnConstControlComponentBindingData
    Inherits VariControlControlComponentBindingDataBase


    Public Sub New(Model As LabControlData)
        MyBase.New(Model)

    End Sub

    Protected Overrides ReadOnly Property SignalOption As IOrderCodeOption
        Get
            Return Nothing
        End Get
    End Property

    Protected Overrides ReadOnly Property ResilienceOption As IOrderCodeOption
        Get
            Return Nothing
        End Get
    End Property

    Protected Overrides ReadOnly Property AirQualitySignatures As List(Of ISignature)
        Get
            Return GetRelevantSignatures(GetOption("01", "02"))
        End Get
    End Property

    Protected Overrides Property CurrentAirQualitySignature As ISignature
        Get
            Return GetOption("01", "02").CurrentSignature
        End Get
        Set(value As ISignature)
            GetOption("01", "02").SetCurrent(value)
        End Set
    End Property

    Protected Overrides ReadOnly Property ControlComponentOption As IOrderCodeOption
        Get
            ' This binding is the one difference from the EnEx variant above.
            Return GetOption("04", "01")
        End Get
    End Property

    Protected Overrides ReadOnly Property SizeOption As IOrderCodeOption
        Get
            Return GetOption("02", "01")
        End Get
    End Property

    Protected Overrides ReadOnly Property TorqueRelevant As Boolean
        Get
            Return False
        End Get
    End Property

    Protected Overrides Function signalVoltageEquals(opt As VariControlOption) As Boolean
        Return False
    End Function

    Protected Overrides Function resilienceEquals(opt As VariControlOption) As Boolean
        Return False
    End Function
End Class


''' <summary>
''' Variant with size, control component and air quality from the model. Signal and resilience are
''' Nothing, and both comparisons are fixed at False.
''' </summary>
Friend Class VfcConstControlComponentBindingData
    Inherits VariControlControlComponentBindingDataBase

    Public Sub New(Model As LabControlData)
        MyBase.New(Model)

    End Sub

    Protected Overrides ReadOnly Property AirQualitySignatures As List(Of ISignature)
        Get
            Return GetRelevantSignatures(GetOption("01", "02"))
        End Get
    End Property

    Protected Overrides Property CurrentAirQualitySignature As ISignature
        Get
            Return GetOption("01", "02").CurrentSignature
        End Get
        Set(value As ISignature)
            GetOption("01", "02").SetCurrent(value)
        End Set
    End Property

    Protected Overrides ReadOnly Property ControlComponentOption As IOrderCodeOption
        Get
            ' Control component is bound here, while the Vfl variant below leaves it out.
            Return GetOption("04", "01")
        End Get
    End Property

    Protected Overrides ReadOnly Property SignalOption As IOrderCodeOption
        Get
            Return Nothing
        End Get
    End Property

    Protected Overrides ReadOnly Property SizeOption As IOrderCodeOption
        Get
            Return GetOption("02", "01")
        End Get
    End Property

    Protected Overrides ReadOnly Property ResilienceOption As IOrderCodeOption
        Get
            Return Nothing
        End Get
    End Property

    Protected Overrides ReadOnly Property TorqueRelevant As Boolean
        Get
            Return False
        End Get
    End Property

    Protected Overrides Function signalVoltageEquals(opt As VariControlOption) As Boolean
        Return False
    End Function

    Protected Overrides Function resilienceEquals(opt As VariControlOption) As Boolean
        Return False
    End Function
End Class

''' <summary>
''' Variant that binds only size and air quality; control component, signal and resilience are all
''' Nothing.
''' </summary>
Friend Class VflConstControlComponentBindingData
    Inherits VariControlControlComponentBindingDataBase

    Public Sub New(Model As LabControlData)
        MyBase.New(Model)

    End Sub

    Protected Overrides ReadOnly Property AirQualitySignatures As List(Of ISignature)
        Get
            Return GetRelevantSignatures(GetOption("01", "02"))
        End Get
    End Property

    Protected Overrides Property CurrentAirQualitySignature As ISignature
        Get
            Return GetOption("01", "02").CurrentSignature
        End Get
        Set(value As ISignature)
            GetOption("01", "02").SetCurrent(value)
        End Set
    End Property

    Protected Overrides ReadOnly Property ControlComponentOption As IOrderCodeOption
        Get
            ' Nothing, so of the optional bindings this variant keeps only size and air quality.
            Return Nothing
        End Get
    End Property

    Protected Overrides ReadOnly Property SignalOption As IOrderCodeOption
        Get
            Return Nothing
        End Get
    End Property

    Protected Overrides ReadOnly Property SizeOption As IOrderCodeOption
        Get
            Return GetOption("02", "01")
        End Get
    End Property

    Protected Overrides ReadOnly Property ResilienceOption As IOrderCodeOption
        Get
            Return Nothing
        End Get
    End Property

    Protected Overrides ReadOnly Property TorqueRelevant As Boolean
        Get
            Return False
        End Get
    End Property

    Protected Overrides Function signalVoltageEquals(opt As VariControlOption) As Boolean
        Return False
    End Function

    Protected Overrides Function resilienceEquals(opt As VariControlOption) As Boolean
        Return False
    End Function
End Class

''' <summary>
''' Binds only size and air quality, but its comparison hooks differ from the other size-only
''' variants. signalVoltageEquals uses the presentation-to-display comparison seen in the Tvlk
''' variant, and resilienceEquals accepts every candidate.
''' </summary>
Friend Class RnExConstControlComponentBindingData
    Inherits VariControlControlComponentBindingDataBase

    Public Sub New(Model As LabControlData)
        MyBase.New(Model)

    End Sub

    Protected Overrides ReadOnly Property AirQualitySignatures As List(Of ISignature)
        Get
            Return GetRelevantSignatures(GetOption("01", "02"))
        End Get
    End Property

    Protected Overrides Property CurrentAirQualitySignature As ISignature
        Get
            Return GetOption("01", "02").CurrentSignature
        End Get
        Set(value As ISignature)
            GetOption("01", "02").SetCurrent(value)
        End Set
    End Property

    Protected Overrides ReadOnly Property ControlComponentOption As IOrderCodeOption
        Get
            Return Nothing
        End Get
    End Property

    Protected Overrides ReadOnly Property SignalOption As IOrderCodeOption
        Get
            ' SignalOption is Nothing for this variant, and signalVoltageEquals below reads this
            ' property.
            Return Nothing
        End Get
    End Property

    Protected Overrides ReadOnly Property SizeOption As IOrderCodeOption
        Get
            Return GetOption("02", "01")
        End Get
    End Property

    Protected Overrides ReadOnly Property ResilienceOption As IOrderCodeOption
        Get
            Return Nothing
        End Get
    End Property

    Protected Overrides ReadOnly Property TorqueRelevant As Boolean
        Get
            Return False
        End Get
    End Property

    Protected Overrides Function signalVoltageEquals(opt As VariControlOption) As Boolean
        ' The same index pair as in the Tvlk variant: entry 1 of the current presentation against
        ' entry 0 of the candidate's display.
        Return SignalOption.CurrentPresentation(1) = opt.Display(0)
    End Function

    Protected Overrides Function resilienceEquals(opt As VariControlOption) As Boolean
        ' True for any candidate, so every resilience option counts as matching here, the opposite
        ' of the fixed False in the other variants without a resilience option.
        Return True
    End Function
End Class

''' <summary>
''' The first of the Easy variants. It binds size and air quality only, with no control component,
''' signal or resilience option, and both comparisons return False.
''' </summary>
Friend Class TvzEasyVariControlComponentBindingData
    Inherits VariControlControlComponentBindingDataBase

    Public Sub New(Model As LabControlData)
        MyBase.New(Model)

    End Sub

    Protected Overrides ReadOnly Property AirQualitySignatures As List(Of ISignature)
        Get
            ' The air-quality list and the current signature both go through key ("01", "02"), as
            ' in every variant except Tvm.
            Return GetRelevantSignatures(GetOption("01", "02"))
        End Get
    End Property

    Protected Overrides Property CurrentAirQualitySignature As ISignature
        Get
            Return GetOption("01", "02").CurrentSignature
        End Get
        Set(value As ISignature)
            GetOption("01", "02").SetCurrent(value)
        End Set
    End Property

    Protected Overrides ReadOnly Property ControlComponentOption As IOrderCodeOption
        Get
            Return Nothing
        End Get
    End Property

    Protected Overrides ReadOnly Property SignalOption As IOrderCodeOption
        Get
            Return Nothing
        End Get
    End Property

    Protected Overrides ReadOnly Property SizeOption As IOrderCodeOption
        Get
            Return GetOption("02", "01")
        End Get
    End Property

    Protected Overrides ReadOnly Property ResilienceOption As IOrderCodeOption
        Get
            Return Nothing
        End Get
    End Property

    Protected Overrides ReadOnly Property TorqueRelevant As Boolean
        Get
            Return False
        End Get
    End Property

    Protected Overrides Function signalVoltageEquals(opt As VariControlOption) As Boolean
        Return False
    End Function

    Protected Overrides Function resilienceEquals(opt As VariControlOption) As Boolean
        Return False
    End Function
End Class


''' <summary>
''' Bindings identical to the TvzEasy variant.
''' </summary>
Friend Class TvaEasyVariControlComponentBindingData
    Inherits VariControlControlComponentBindingDataBase

    Public Sub New(Model As LabControlData)
        MyBase.New(Model)

    End Sub

    Protected Overrides ReadOnly Property AirQualitySignatures As List(Of ISignature)
        Get
            Return GetRelevantSignatures(GetOption("01", "02"))
        End Get
    End Property

    Protected Overrides Property CurrentAirQualitySignature As ISignature
        Get
            Return GetOption("01", "02").CurrentSignature
        End Get
        Set(value As ISignature)
            GetOption("01", "02").SetCurrent(value)
        End Set
    End Property

    Protected Overrides ReadOnly Property ControlComponentOption As IOrderCodeOption
        Get
            ' No control component is bound for this Easy variant.
            Return Nothing
        End Get
    End Property

    Protected Overrides ReadOnly Property SignalOption As IOrderCodeOption
        Get
            Return Nothing
        End Get
    End Property

    Protected Overrides ReadOnly Property SizeOption As IOrderCodeOption
        Get
            Return GetOption("02", "01")
        End Get
    End Property

    Protected Overrides ReadOnly Property ResilienceOption As IOrderCodeOption
        Get
            Return Nothing
        End Get
    End Property

    Protected Overrides ReadOnly Property TorqueRelevant As Boolean
        Get
            Return False
        End Get
    End Property

    Protected Overrides Function signalVoltageEquals(opt As VariControlOption) As Boolean
        Return False
    End Function

    Protected Overrides Function resilienceEquals(opt As VariControlOption) As Boolean
        Return False
    End Function
End Class

''' <summary>
''' Same bindings as the other Easy variants: size and air quality from the model, everything else
''' absent or False.
''' </summary>
Friend Class TvtEasyVariControlComponentBindingData
    Inherits VariControlControlComponentBindingDataBase

    Public Sub New(Model As LabControlData)
        MyBase.New(Model)

    End Sub

    Protected Overrides ReadOnly Property AirQualitySignatures As List(Of ISignature)
        Get
            Return GetRelevantSignatures(GetOption("01", "02"))
        End Get
    End Property

    Protected Overrides Property CurrentAirQualitySignature As ISignature
        Get
            Return GetOption("01", "02").CurrentSignature
        End Get
        Set(value As ISignature)
            ' Setting the current air-quality signature passes it to the option's SetCurrent.
            GetOption("01", "02").SetCurrent(value)
        End Set
    End Property

    Protected Overrides ReadOnly Property ControlComponentOption As IOrderCodeOption
        Get
            Return Nothing
        End Get
    End Property

    Protected Overrides ReadOnly Property SignalOption As IOrderCodeOption
        Get
            Return Nothing
        End Get
    End Property

    Protected Overrides ReadOnly Property SizeOption As IOrderCodeOption
        Get
            Return GetOption("02", "01")
        End Get
    End Property

    Protected Overrides ReadOnly Property ResilienceOption As IOrderCodeOption
        Get
            Return Nothing
        End Get
    End Property

    Protected Overrides ReadOnly Property TorqueRelevant As Boolean
        Get
            Return False
        End Get
    End Property

    Protected Overrides Function signalVoltageEquals(opt As VariControlOption) As Boolean
        Return False
    End Function

    Protected Overrides Function resilienceEquals(opt As VariControlOption) As Boolean
        Return False
    End Function
End Class

''' <summary>
''' Another Easy variant with exactly the TvzEasy bindings.
''' </summary>
Friend Class TvjEasyVariControlComponentBindingData
    Inherits VariControlControlComponentBindingDataBase

    Public Sub New(Model As LabControlData)
        MyBase.New(Model)

    End Sub

    Protected Overrides ReadOnly Property AirQualitySignatures As List(Of ISignature)
        Get
            Return GetRelevantSignatures(GetOption("01", "02"))
        End Get
    End Property

    Protected Overrides Property CurrentAirQualitySignature As ISignature
        Get
            Return GetOption("01", "02").CurrentSignature
        End Get
        Set(value As ISignature)
            GetOption("01", "02").SetCurrent(value)
        End Set
    End Property

    Protected Overrides ReadOnly Property ControlComponentOption As IOrderCodeOption
        Get
            Return Nothing
        End Get
    End Property

    Protected Overrides ReadOnly Property SignalOption As IOrderCodeOption
        Get
            ' No signal option, so signal-voltage matching stays off for this variant.
            Return Nothing
        End Get
    End Property

    Protected Overrides ReadOnly Property SizeOption As IOrderCodeOption
        Get
            Return GetOption("02", "01")
        End Get
    End Property

    Protected Overrides ReadOnly Property ResilienceOption As IOrderCodeOption
        Get
            Return Nothing
        End Get
    End Property

    Protected Overrides ReadOnly Property TorqueRelevant As Boolean
        Get
            Return False
        End Get
    End Property

    Protected Overrides Function signalVoltageEquals(opt As VariControlOption) As Boolean
        Return False
    End Function

    Protected Overrides Function resilienceEquals(opt As VariControlOption) As Boolean
        Return False
    End Function
End Class

''' <summary>
''' Last of the Easy variants, again with only size and air quality bound.
''' </summary>
Friend Class TvrEasyVariControlComponentBindingData
    Inherits VariControlControlComponentBindingDataBase

    Public Sub New(Model As LabControlData)
        MyBase.New(Model)

    End Sub

    Protected Overrides ReadOnly Property AirQualitySignatures As List(Of ISignature)
        Get
            Return GetRelevantSignatures(GetOption("01", "02"))
        End Get
    End Property

    Protected Overrides Property CurrentAirQualitySignature As ISignature
        Get
            Return GetOption("01", "02").CurrentSignature
        End Get
        Set(value As ISignature)
            GetOption("01", "02").SetCurrent(value)
        End Set
    End Property

    Protected Overrides ReadOnly Property ControlComponentOption As IOrderCodeOption
        Get
            Return Nothing
        End Get
    End Property

    Protected Overrides ReadOnly Property SignalOption As IOrderCodeOption
        Get
            Return Nothing
        End Get
    End Property

    Protected Overrides ReadOnly Property SizeOption As IOrderCodeOption
        Get
            Return GetOption("02", "01")
        End Get
    End Property

    Protected Overrides ReadOnly Property ResilienceOption As IOrderCodeOption
        Get
            ' No resilience option is bound for this variant.
            Return Nothing
        End Get
    End Property

    Protected Overrides ReadOnly Property TorqueRelevant As Boolean
        Get
            Return False
        End Get
    End Property

    Protected Overrides Function signalVoltageEquals(opt As VariControlOption) As Boolean
        Return False
    End Function

    Protected Overrides Function resilienceEquals(opt As VariControlOption) As Boolean
        Return False
    End Function
End Class

''' <summary>
''' Variant that binds every option the base exposes: air quality, control component, signal, size
''' and resilience all come from the model through GetOption. It combines the Tvlk signal comparison
''' with the Tvm resilience comparison on SignaturKey.
''' </summary>
Friend Class TZSilenzioVariControlComponentBindingData
    Inherits VariControlControlComponentBindingDataBase

    Public Sub New(Model As LabControlData)
        MyBase.New(Model)

    End Sub

    Protected Overrides ReadOnly Property AirQualitySignatures As List(Of ISignature)
        Get
            Return GetRelevantSignatures(GetOption("01", "02"))
        End Get
    End Property

    Protected Overrides Property CurrentAirQualitySignature As ISignature
        Get
            Return GetOption("01", "02").CurrentSignature
        End Get
        Set(value As ISignature)
            GetOption("01", "02").SetCurrent(value)
        End Set
    End Property

    Protected Overrides ReadOnly Property ControlComponentOption As IOrderCodeOption
        Get
            Return GetOption("04", "01")
        End Get
    End Property

    Protected Overrides ReadOnly Property SignalOption As IOrderCodeOption
        Get
            ' The signal key matches the Tvlk and Tvm variants, so signalVoltageEquals below reads
            ' the same option those classes do.
            Return GetOption("05", "01")
        End Get
    End Property

    Protected Overrides ReadOnly Property SizeOption As IOrderCodeOption
        Get
            Return GetOption("02", "01")
        End Get
    End Property

    Protected Overrides ReadOnly Property ResilienceOption As IOrderCodeOption
        Get
            ' Resilience is fetched with GetOption, as in the Tvm variant, not with GetOptionSafe.
            Return GetOption("07", "01")
        End Get
    End Property

    Protected Overrides ReadOnly Property TorqueRelevant As Boolean
        Get
            Return False
        End Get
    End Property

    Protected Overrides Function signalVoltageEquals(opt As VariControlOption) As Boolean
        ' True only when the signal option's current presentation entry 1 equals the candidate's
        ' display entry 0 at the moment of the call.
        Return SignalOption.CurrentPresentation(1) = opt.Display(0)
    End Function

    ''' <summary>
    ''' Code "NO" maps to "OPEN" and "NZ" to "CLOSED", checked against SignaturKey. For example,
    ''' with a current key of "CLOSED", code "NZ" gives True, code "NO" gives False, and any other
    ''' code also gives False because comparison stays Nothing.
    ''' </summary>
    Protected Overrides Function resilienceEquals(opt As VariControlOption) As Boolean
        Dim comparison As String = Nothing

        Select Case opt.Code
            Case "NO"
                comparison = "OPEN"
            Case "NZ"
                comparison = "CLOSED"
        End Select

        Return ResilienceOption.CurrentSignature.SignaturKey.Equals(comparison)
    End Function
End Class

''' <summary>
''' Bindings match the Easy variants: only size and air quality come from the model, and both
''' comparison hooks return False.
''' </summary>
Friend Class LvcVariControlComponentBindingData
    Inherits VariControlControlComponentBindingDataBase

    Public Sub New(Model As LabControlData)
        MyBase.New(Model)

    End Sub

    Protected Overrides ReadOnly Property AirQualitySignatures As List(Of ISignature)
        Get
            Return GetRelevantSignatures(GetOption("01", "02"))
        End Get
    End Property

    Protected Overrides Property CurrentAirQualitySignature As ISignature
        Get
            Return GetOption("01", "02").CurrentSignature
        End Get
        Set(value As ISignature)
            GetOption("01", "02").SetCurrent(value)
        End Set
    End Property

    Protected Overrides ReadOnly Property ControlComponentOption As IOrderCodeOption
        Get
            ' No control component is bound for this variant.
            Return Nothing
        End Get
    End Property

    Protected Overrides ReadOnly Property SignalOption As IOrderCodeOption
        Get
            Return Nothing
        End Get
    End Property

    Protected Overrides ReadOnly Property SizeOption As IOrderCodeOption
        Get
            Return GetOption("02", "01")
        End Get
    End Property

    Protected Overrides ReadOnly Property ResilienceOption As IOrderCodeOption
        Get
            Return Nothing
        End Get
    End Property

    Protected Overrides ReadOnly Property TorqueRelevant As Boolean
        Get
            Return False
        End Get
    End Property

    Protected Overrides Function signalVoltageEquals(opt As VariControlOption) As Boolean
        Return False
    End Function

    Protected Overrides Function resilienceEquals(opt As VariControlOption) As Boolean
        ' Fixed False, matching the Nothing resilience option above.
        Return False
    End Function
End Class
