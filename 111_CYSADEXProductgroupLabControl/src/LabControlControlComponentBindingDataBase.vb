''' <summary>
''' Keeps the selectable signature lists and current selections of a lab-control component in groups
''' (modules, device functions, additional functions, external flow-rate specifications and three
''' item slots) and exposes them with show, enable and visibility flags for binding. Each subclass
''' constructor picks the order-code options that feed the groups, creates the option and signature
''' lists, and then calls AdjustOrdercodeChanges. That method clears and refills the four non-item
''' lists in place and reads each current selection back from the merged options. Choices travel the
''' other way through the Current setters, which push the signature into the options while
''' order-code notification routing is suspended and then raise a property change. SetDescription
''' and AdaptExtFlowRatesSignatures rewrite signature descriptions into translated display text
''' before the lists are filled.
''' </summary>
Friend MustInherit Class LabControlControlComponentBindingDataBase

    Inherits CommonBindingDataBase
    Implements ILabControlControlComponentBindingData

#Region "Fields"

#Region "Signatures"

    ''' <summary>
    ''' Signature lists handed out by the list properties. For the first four groups, each subclass
    ''' constructor creates them and AdjustOrdercodeChanges refills the same instances.
    ''' </summary>
    Protected _modulesSignatures As List(Of Core.Model.IOC.ISignature)
    Protected _deviceFunctionsSignatures As List(Of Core.Model.IOC.ISignature)
    Protected _additionalFunctionsSignatures As List(Of Core.Model.IOC.ISignature)
    Protected _extFlowRateSignatures As List(Of Core.Model.IOC.ISignature)
    Protected _iPExpModuleSignatures As List(Of Core.Model.IOC.ISignature)
    Protected _item1Signatures As List(Of Core.Model.IOC.ISignature)
    Protected _item2Signatures As List(Of Core.Model.IOC.ISignature)
    Protected _item3Signatures As List(Of Core.Model.IOC.ISignature)

#End Region ' Signatures

#Region "Options"

    ''' <summary>
    ''' Order-code options that each group draws its signatures from. One group can merge several
    ''' options, such as the two module options most subclasses add.
    ''' </summary>
    Protected _modulesOptions As List(Of Core.Model.IOC.IOrderCodeOption)
    Protected _deviceFunctionsOptions As List(Of Core.Model.IOC.IOrderCodeOption)
    Protected _additionalFunctionsOptions As List(Of Core.Model.IOC.IOrderCodeOption)
    Protected _extFlowRateOptions As List(Of Core.Model.IOC.IOrderCodeOption)
    Protected _IPExpModuleOption As List(Of Core.Model.IOC.IOrderCodeOption)
    Protected _item1Options As List(Of Core.Model.IOC.IOrderCodeOption)
    Protected _item2Options As List(Of Core.Model.IOC.IOrderCodeOption)
    Protected _item3Options As List(Of Core.Model.IOC.IOrderCodeOption)

#End Region ' Options

    ''' <summary>
    ''' Current selection per group. AdjustOrdercodeChanges reassigns these from the options, while
    ''' the Current setters never write them directly.
    ''' </summary>
    Protected _currentModule As Core.Model.IOC.ISignature
    Protected _currentDeviceFunction As Core.Model.IOC.ISignature
    Protected _currentAdditionalFunction As Core.Model.IOC.ISignature
    Protected _currentExtFlowRateSpecification As Core.Model.IOC.ISignature
    Protected _currentItem1 As Core.Model.IOC.ISignature
    Protected _currentItem2 As Core.Model.IOC.ISignature
    Protected _currentItem3 As Core.Model.IOC.ISignature

    Private _deviceFunctionSelectionVisibility As Boolean

#End Region ' Fields

#Region "Constructor"

    ''' <summary>
    ''' Only passes the model on. Subclasses must create the option and signature lists before
    ''' AdjustOrdercodeChanges or any list property runs, since those dereference them.
    ''' </summary>
    Public Sub New(model As Data.LabControlData)
        MyBase.New(model)
    End Sub

#End Region ' Constructor

#Region "Properties"

    '= Module

    Public ReadOnly Property Modules As List(Of Core.Model.IOC.ISignature) Implements ILabControlControlComponentBindingData.Modules
        Get
            ' Returns the live list, not a copy, so a bound control sees the refills that
            ' AdjustOrdercodeChanges makes to this same instance.
            Return _modulesSignatures
        End Get
    End Property

    Public Property CurrentModule As Core.Model.IOC.ISignature Implements ILabControlControlComponentBindingData.CurrentModule
        Get
            Return _currentModule
        End Get
        Set(ByVal value As Core.Model.IOC.ISignature)
            ' Selections are compared by SignaturKey only, so assigning another object with the
            ' same key does nothing and raises no event, while the first assignment with nothing
            ' selected always passes. The setter stores nothing in _currentModule; that field
            ' changes when AdjustOrdercodeChanges reads the selection back.
            If _currentModule Is Nothing OrElse value.SignaturKey <> _currentModule.SignaturKey Then
                ' Routing is suspended just for the option update and resumed before the change
                ' event, so listeners are notified after routing is active again.
                SuspendRoutingOfOrderCodeNotifications()
                SetCurrentSignatureForMergedOptions(value, _modulesOptions)
                ResumeRoutingOfOrderCodeNotifications()
                raisePropertyChangedEvent("CurrentModule")
            End If
        End Set
    End Property

    '= DeviceFunctions

    Public ReadOnly Property DeviceFunctions As List(Of Core.Model.IOC.ISignature) Implements ILabControlControlComponentBindingData.DeviceFunctions
        Get
            Return _deviceFunctionsSignatures
        End Get
    End Property

    Public Property CurrentDeviceFunction As Core.Model.IOC.ISignature Implements ILabControlControlComponentBindingData.CurrentDeviceFunction
        Get
            Return _currentDeviceFunction
        End Get
        Set(ByVal value As Core.Model.IOC.ISignature)
            ' Same key comparison and suspend, update, resume, notify order as CurrentModule,
            ' applied to the device-function options.
            If _currentDeviceFunction Is Nothing OrElse value.SignaturKey <> _currentDeviceFunction.SignaturKey Then
                SuspendRoutingOfOrderCodeNotifications()
                SetCurrentSignatureForMergedOptions(value, _deviceFunctionsOptions)
                ResumeRoutingOfOrderCodeNotifications()
                raisePropertyChangedEvent("CurrentDeviceFunction")
            End If
        End Set
    End Property

    '= AdditionalFunctions

    Public ReadOnly Property HasAnyDeviceFunctions As Boolean Implements ILabControlControlComponentBindingData.HasAnyDeviceFunctions
        Get
            Return DeviceFunctions.Count > 0
        End Get
    End Property

    Public ReadOnly Property AdditionalFunctions As List(Of Core.Model.IOC.ISignature) Implements ILabControlControlComponentBindingData.AdditionalFunctions
        Get
            Return _additionalFunctionsSignatures
        End Get
    End Property

    Public Property CurrentAdditionalFunction As Core.Model.IOC.ISignature Implements ILabControlControlComponentBindingData.CurrentAdditionalFunction
        Get
            Return _currentAdditionalFunction
        End Get
        Set(ByVal value As Core.Model.IOC.ISignature)
            If _currentAdditionalFunction Is Nothing OrElse value.SignaturKey <> _currentAdditionalFunction.SignaturKey Then
                SuspendRoutingOfOrderCodeNotifications()
                SetCurrentSignatureForMergedOptions(value, _additionalFunctionsOptions)
                ResumeRoutingOfOrderCodeNotifications()
                raisePropertyChangedEvent("CurrentAdditionalFunction")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets whether the module selection should get displayed
    ''' </summary>
    Public ReadOnly Property ShowModuleSelection As Boolean Implements ILabControlControlComponentBindingData.ShowModuleSelection
        Get

            ' For a series name containing "-Vari" (a case-sensitive match), the module list is
            ' ignored and the selection shows only without controller output. Such a series with
            ' HasControllerOutput True hides it even when Modules has entries.
            If Me._ordercode.Serie.Contains("-Vari") Then
                Return Not Me._model.HasControllerOutput
            End If

            Return (Modules.Count > 0)
        End Get
    End Property

    ''' <summary>
    ''' Gets whether the DeviceFunction selection should get displayed
    ''' </summary>
    Public ReadOnly Property ShowDeviceFunctionSelection As Boolean Implements ILabControlControlComponentBindingData.ShowDeviceFunctionSelection
        Get

            ' Same "-Vari" rule as ShowModuleSelection, falling back to the device-function count
            ' for other series.
            If Me._ordercode.Serie.Contains("-Vari") Then
                Return Not Me._model.HasControllerOutput
            End If

            Return (DeviceFunctions.Count > 0)
        End Get
    End Property

    ''' <summary>
    ''' Gets whether DeviceFunction selection should be enabled
    ''' </summary>
    Public Overridable ReadOnly Property EnableDeviceFunctionSelection As Boolean Implements ILabControlControlComponentBindingData.EnableDeviceFunctionSelection
        Get
            ' Locked for product sub-items, whose lists AdjustOrdercodeChanges fills through
            ' GetRelevantSignaturesProductSubItem instead of GetRelevantSignatures.
            Return Not IsProductSubItem
        End Get
    End Property

    ''' <summary>
    ''' Gets whether module selection should be enabled
    ''' </summary>
    Public Overridable ReadOnly Property EnableModuleSelection As Boolean Implements ILabControlControlComponentBindingData.EnableModuleSelection
        Get
            Return Not IsProductSubItem
        End Get
    End Property

    Public ReadOnly Property HasSomeAdditionalFunctions As Boolean Implements ILabControlControlComponentBindingData.HasSomeAdditionalFunctions
        Get
            ' Needs more than one entry, unlike HasAnyAdditionalFunctions: a single signature
            ' gives True there and False here.
            Return AdditionalFunctions.Count > 1
        End Get
    End Property

    Public ReadOnly Property HasAnyAdditionalFunctions As Boolean Implements ILabControlControlComponentBindingData.HasAnyAdditionalFunctions
        Get
            Return AdditionalFunctions.Count > 0
        End Get
    End Property

    Protected Overrides ReadOnly Property ExistingPropertyName As String
        Get
            ' A literal that must match the CurrentDeviceFunction property name exactly, as the
            ' compiler does not check it.
            Return "CurrentDeviceFunction"
        End Get
    End Property

    '= ExtFlowRateSpec

    Public ReadOnly Property ExtFlowRateSpecSignatures As List(Of Core.Model.IOC.ISignature) Implements ILabControlControlComponentBindingData.ExtFlowRateSpecSignatures
        Get
            Return _extFlowRateSignatures
        End Get
    End Property

    Public Property CurrentExtFlowRateSpecification As Core.Model.IOC.ISignature Implements ILabControlControlComponentBindingData.CurrentExtFlowRateSpecification
        Get
            Return _currentExtFlowRateSpecification
        End Get
        Set(value As Core.Model.IOC.ISignature)
            ' Same key comparison and suspended option update as the other Current setters,
            ' applied to the flow-rate options.
            If _currentExtFlowRateSpecification Is Nothing OrElse value.SignaturKey <> _currentExtFlowRateSpecification.SignaturKey Then
                SuspendRoutingOfOrderCodeNotifications()
                SetCurrentSignatureForMergedOptions(value, _extFlowRateOptions)
                ResumeRoutingOfOrderCodeNotifications()
                raisePropertyChangedEvent("CurrentExtFlowRateSpecification")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets whether ExtFlowRateSepc selection should be enabled
    ''' </summary>
    Public Overridable ReadOnly Property EnableExtFlowRateSelection As Boolean Implements ILabControlControlComponentBindingData.EnableExtFlowRateSelection
        Get
            ' All three must hold: at least two flow-rate signatures, a selected device function,
            ' and its key exactly "SC" or "EC" (case-sensitive). Two signatures with key "SC"
            ' enable the selection; key "sc" or a single signature does not.
            Return ExtFlowRateSpecSignatures.Count > 1 AndAlso
                   CurrentDeviceFunction IsNot Nothing AndAlso
                   {"SC", "EC"}.Contains(CurrentDeviceFunction.SignaturKey)
        End Get
    End Property

    '= Items 1, 2 and 3

    Public ReadOnly Property Item1Signatures As List(Of Core.Model.IOC.ISignature) Implements ILabControlControlComponentBindingData.Item1Signatures
        Get
            Return _item1Signatures
        End Get
    End Property

    Public Overridable ReadOnly Property EnableItem1 As Boolean Implements ILabControlControlComponentBindingData.EnableItem1
        Get
            ' Enabled only when there is a choice; one signature leaves nothing to pick.
            Return _item1Signatures.Count > 1
        End Get
    End Property

    Public ReadOnly Property Item2Signatures As List(Of Core.Model.IOC.ISignature) Implements ILabControlControlComponentBindingData.Item2Signatures
        Get
            Return _item2Signatures
        End Get
    End Property

    Public Overridable ReadOnly Property EnableItem2 As Boolean Implements ILabControlControlComponentBindingData.EnableItem2
        Get
            Return _item2Signatures.Count > 1
        End Get
    End Property

    Public ReadOnly Property Item3Signatures As List(Of Core.Model.IOC.ISignature) Implements ILabControlControlComponentBindingData.Item3Signatures
        Get
            Return _item3Signatures
        End Get
    End Property

    Public Overridable ReadOnly Property EnableItem3 As Boolean Implements ILabControlControlComponentBindingData.EnableItem3
        Get
            Return _item3Signatures.Count > 1
        End Get
    End Property

#End Region ' Properties

#Region "Methods"

    Protected Overrides Sub AdjustOrdercodeChanges()

#Region "Modules"

        ' Cleared and refilled rather than replaced, so references already returned by Modules
        ' stay current. Product sub-items use a separate helper for their signatures.
        _modulesSignatures.Clear()
        If IsProductSubItem Then
            _modulesSignatures.AddRange(GetRelevantSignaturesProductSubItem(_modulesOptions))
        Else
            _modulesSignatures.AddRange(GetRelevantSignatures(_modulesOptions))
        End If
        ' Read after the refill so the selection is taken from the merged options against the
        ' updated list.
        _currentModule = GetCurrentSignatureFromMergedOptions(_modulesOptions, _modulesSignatures)

#End Region ' Modules

#Region "DeviceFunctions"


        ' The check uses the options, not the list as it is before the refill, so a list that is
        ' empty here is queried again and refills once signatures become relevant.
        If _deviceFunctionsOptions.Count > 0 Or IsProductSubItem Then
            ' Or evaluates both sides, and for a product sub-item the refill runs even when there
            ' are no device-function options. The else branch below clears only the selection, so
            ' the signature list keeps its previous content.
            _deviceFunctionsSignatures.Clear()
            If IsProductSubItem Then
                _deviceFunctionsSignatures.AddRange(GetRelevantSignaturesProductSubItem(_deviceFunctionsOptions))
            Else
                _deviceFunctionsSignatures.AddRange(GetRelevantSignatures(_deviceFunctionsOptions))
            End If
            _currentDeviceFunction = GetCurrentSignatureFromMergedOptions(_deviceFunctionsOptions, _deviceFunctionsSignatures)
        Else
            ' If no devicefunctions are available in this option grid then make sure no signature is selected.
            _currentDeviceFunction = Nothing
        End If

#End Region ' DeviceFunctions

#Region "AdditionalFunctions"

        _additionalFunctionsSignatures.Clear()
        ' Always uses GetRelevantSignatures, even for product sub-items, unlike modules and device
        ' functions.
        _additionalFunctionsSignatures.AddRange(GetRelevantSignatures(_additionalFunctionsOptions))
        _currentAdditionalFunction = GetCurrentSignatureFromMergedOptions(_additionalFunctionsOptions, _additionalFunctionsSignatures)

#End Region ' AdditionalFunctions

#Region "ExtFlowRateSpecification"

        ' The flow-rate option list is rebuilt on every call from AdaptExtFlowRatesSignatures,
        ' replacing whatever a constructor put there, so the descriptions follow the current
        ' device function. Any exception is swallowed: if one occurs before the last step, the
        ' lists stay empty or partly filled and the current specification keeps its earlier value.
        Try
            _extFlowRateSignatures.Clear()
            _extFlowRateOptions.Clear()
            _extFlowRateOptions.Add(AdaptExtFlowRatesSignatures())
            _extFlowRateSignatures.AddRange(GetRelevantSignatures(_extFlowRateOptions))
            _currentExtFlowRateSpecification = GetCurrentSignatureFromMergedOptions(_extFlowRateOptions, _extFlowRateSignatures)
        Catch
        End Try

#End Region ' ExtFlowRateSpecification

    End Sub

    ''' <summary>
    ''' Translation
    ''' </summary>
    ''' <param name="part"></param>
    ''' <param name="opt"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function SetDescription(ByVal part As String, ByVal opt As String) As Core.Model.IOC.IOrderCodeOption
        ' Rewrites each signature of option (part, opt) in place to "translated description
        ' (translated key)" and returns that option so the caller can add it to a group.
        ' Signatures whose description is empty or equals "none" in any case keep their text. With
        ' translations returning their input, description "Pump" and key "P1" become "Pump (P1)".
        Dim ts As Core.ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Core.ITranslatingService)()
        Dim o As Core.Model.IOC.IOrderCodeOption = GetOption(part, opt)
        For Each s As Core.Model.IOC.ISignature In o.GetSignatures
            Dim signatureItem As Core.Model.OC.Signature = s
            If Not String.IsNullOrEmpty(s.Description) AndAlso Not s.Description.ToLower.Equals("none") Then
                Dim description As String = String.Format("{0} ({1})", ts.Translate(s.Description), ts.Translate(s.SignaturKey))
                s.SetDescription(description)
            End If
        Next
        Return o
    End Function

    ''' <summary>
    ''' Translation
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function AdaptExtFlowRatesSignatures() As Core.Model.IOC.IOrderCodeOption
        ' Describes the signatures of option ("05", "04") using the current presentation of option
        ' ("05", "03"). If that presentation is empty the text is "description (key)", otherwise
        ' "title (presentation-key)", with the presentation left untranslated. With title "Flow",
        ' presentation "AB", key "C" and translations returning their input, the result is "Flow
        ' (AB-C)". Unlike SetDescription, a "none" description is rewritten too.
        Dim ts As Core.ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Core.ITranslatingService)()
        Dim o As Core.Model.IOC.IOrderCodeOption = GetOption("05", "04")
        Dim desc As String = String.Empty
        For Each s As Core.Model.IOC.ISignature In o.GetSignatures
            If Not String.IsNullOrEmpty(s.Description) Then
                Dim devfunction As String = GetOption("05", "03").CurrentPresentation
                If String.IsNullOrEmpty(devfunction) Then
                    desc = String.Format("{0} ({1})", ts.Translate(s.Description), ts.Translate(s.SignaturKey))
                Else
                    desc = String.Format("{0} ({1}-{2})", ts.Translate(s.Title), devfunction, ts.Translate(s.SignaturKey))
                End If
                s.SetDescription(desc)
            End If

        Next
        ' Returns the option object itself, now carrying the new descriptions;
        ' AdjustOrdercodeChanges makes it the only flow-rate option.
        Return o
    End Function

    Public Function DeviceFunctionSelectionVisibility() As DevExpress.XtraLayout.Utils.LayoutVisibility Implements ILabControlControlComponentBindingData.DeviceFunctionSelectionVisibility
        ' LayoutVisibility.Never takes the layout item out of view rather than disabling it.
        Return If(HasAnyDeviceFunctions,
                  DevExpress.XtraLayout.Utils.LayoutVisibility.Always,
                  DevExpress.XtraLayout.Utils.LayoutVisibility.Never)
    End Function

    Public Function AdditionalFunctionsVisibility() As DevExpress.XtraLayout.Utils.LayoutVisibility Implements ILabControlControlComponentBindingData.AdditionalFunctionsVisibility
        Return If(HasAnyAdditionalFunctions,
                  DevExpress.XtraLayout.Utils.LayoutVisibility.Always,
                  DevExpress.XtraLayout.Utils.LayoutVisibility.Never)
    End Function

    Public Function ExtFlowRateSpecificationVisibility() As DevExpress.XtraLayout.Utils.LayoutVisibility Implements ILabControlControlComponentBindingData.ExtFlowRateSpecificationVisibility
        ' Tied to the enable rule rather than the list size, so with one flow-rate signature, or a
        ' device function other than SC or EC, the item is hidden, not merely disabled.
        Return If(EnableExtFlowRateSelection,
                  DevExpress.XtraLayout.Utils.LayoutVisibility.Always,
                  DevExpress.XtraLayout.Utils.LayoutVisibility.Never)

    End Function

#End Region ' Methods

End Class
