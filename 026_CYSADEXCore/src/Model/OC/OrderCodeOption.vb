' Represents one selectable option of an order code as a SegmentView that holds a set of
' signatures with a current one, plus a title, type, access state, VDI record type, control info
' and an optional range. Setters that change what is shown refresh the UI through the inherited
' AdaptPresentation and AdaptSelection delegates, then mark the root OrderCode dirty, so Root must
' be an OrderCode before they run. Values entered from outside are matched against existing
' signatures by their value; when none matches, one dynamic signature keyed DYNAMIC_SIGNATURE is
' created and made current. Clone rebuilds the option with copied signatures and re-subscribes
' segment-formatted copies to system-of-units messages, while CreateGenericOptionRegEx appends
' this option's part to an order-code regex the caller builds across options.
Imports System.Runtime.Serialization
Imports CommonServiceLocator
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.UI


Namespace Model.OC


    <Serializable>
    <DataContract>
    Partial Public Class OrderCodeOption
        Inherits SegmentView
        Implements IOrderCodeOption, IDeserializationCallback

#Region "Properties"


#Region "Fields"

        ''' <summary>
        ''' Display title, set only through SetTitle and copied by both clone methods; ToString
        ''' shows it in parentheses after the key.
        ''' </summary>
        <DataMember()>
        Private _Title As String

        <DataMember()>
        Private _OptionType As TypeCode

        ''' <summary>
        ''' Backing field for AccessState; the constructor and InitData both reset it to
        ''' RelevantChangeable, so a serialized state does not survive OnDeserialization.
        ''' </summary>
        <DataMember()>
        Private _AccessState As Enumeration.AccessState

        ''' <summary>
        ''' Changed through SetVDIRecord, which, like SetState, refreshes the presentation only when
        ''' the value actually differs.
        ''' </summary>
        <DataMember()>
        Private _VDIRecordType As Enumeration.VDIRecord

        ''' <summary>
        ''' Control description returned by both GetUIControlInfo and Control; clones receive the
        ''' same instance, and InitData creates a default ControlInfo whenever it is Nothing.
        ''' </summary>
        <DataMember()>
        Private _ControlInfo As IControlInfo

        ''' <summary>
        ''' When not Nothing, CreateGenericOptionRegEx treats the option as accepting any value; the
        ''' clone methods rebuild it as a new Range from Min, Max, StepWidth and ZeroAllowed.
        ''' </summary>
        <DataMember()>
        Private _Range As IRange

        ''' <summary>
        ''' This flag, the two below, the checkbox group id and the comment are plain values set by
        ''' their Set methods, and neither Clone nor CloneWithoutSubscriber copies them.
        ''' </summary>
        <DataMember()>
        Private _GenConvRelevant As Boolean

        <DataMember()>
        Private _VDIColourRelevant As Boolean

        <DataMember()>
        Private _Vdi700Relevant As Boolean

        <DataMember()>
        Private _CheckboxGroupId As String

        <DataMember()>
        Private _Comment As String

#End Region

#End Region

#Region "Construction methods"

        ''' <summary>
        ''' Friend, so options are created inside this assembly, for example by the clone methods; a
        ''' new option starts RelevantChangeable with an Empty VDI record and a fresh ControlInfo.
        ''' </summary>
        Friend Sub New()
            _AccessState = Enumeration.AccessState.RelevantChangeable
            _VDIRecordType = Enumeration.VDIRecord.Empty
            InitData()
        End Sub

#End Region

#Region "Serialisation related methods"

        ''' <summary>
        ''' Initializes all member variables of the option with their default values.
        ''' </summary>
        Private Sub InitData()

            ' Created only when missing, so a ControlInfo restored by deserialization or set
            ' earlier is kept.
            If _ControlInfo Is Nothing Then
                _ControlInfo = New ControlInfo
            End If
            ' Resetting here overrides any access state that was serialized, so every deserialized
            ' option comes back RelevantChangeable with the UI unlocked.
            _AccessState = Enumeration.AccessState.RelevantChangeable
            ' Backing field of the auto-implemented LockUi property.
            _LockUi = False

        End Sub

        '''<summary>
        '''Reinitializes the member variables of the option after deserialisation.
        '''</summary>
        Private Sub OnDeserializing()

            InitData()

        End Sub

        ''' <summary>
        ''' Called by the formatter after the whole object graph is deserialized; the reset done
        ''' through OnDeserializing therefore happens after, not during, deserialization.
        ''' </summary>
        Public Sub OnDeserialization(sender As Object) Implements IDeserializationCallback.OnDeserialization

            OnDeserializing()

        End Sub

#End Region

#Region "Messaging methods"


        ''' <summary>
        ''' Handler for SystemOfUnitsChangedMessage, registered by Clone for segment-formatted
        ''' copies. Each signature's presentation is rebuilt through AdaptPresentation from its
        ''' presentation and string value, then AdaptSelection reselects for this option and the
        ''' root OrderCode is marked dirty.
        ''' </summary>
        Public Sub SystemOfUnitsChanged(obj As SystemOfUnitsChangedMessage)

            If AdaptPresentation IsNot Nothing Then

                For Each s As Signature In GetSignatures()

                    AdaptPresentation.Invoke(s, s.Presentation, s.GetValue(Of String))

                Next

            Else

                ' Without a presentation adapter the message cannot be handled, so the method
                ' stops here and neither AdaptSelection nor SetDirty runs.
                Throw New NotImplementedException

            End If

            AdaptSelection?.Invoke(Me)

            ' DirectCast throws InvalidCastException unless Root is an OrderCode; SetState and
            ' SetVDIRecord use the same cast.
            DirectCast(Root, OrderCode).SetDirty()

        End Sub


#End Region

#Region "Setter and internal initialisation methods"


        ''' <summary>
        ''' Used by part catalog proxy to set key of part option.
        ''' </summary>
        ''' <param name="value">Key from data entity.</param>
        ''' <remarks></remarks>
        Friend Sub SetKey(ByVal value As String)
            ' Writes the inherited key field directly; unlike SetState, no adapter call or dirty
            ' marking follows.
            _Key = value
        End Sub

        ''' <summary>
        ''' Used by part catalogproxy to set index of parts  option.
        ''' </summary>
        ''' <param name="value">Index from data entity.</param>
        ''' <remarks></remarks>
        Friend Sub SetIndex(ByVal value As Integer)
            _Index = value
        End Sub

        ''' <summary>
        ''' Used by part catalog proxy to set title of part option.
        ''' </summary>
        ''' <param name="title">Title from data entity.</param>
        ''' <remarks></remarks>
        Friend Sub SetTitle(ByVal title As String)

            _Title = title

        End Sub

        ''' <summary>
        ''' Set state of the option to the new value raising change
        ''' notification if required.
        ''' </summary>
        ''' <param name="newState">State to set.</param>
        ''' <remarks></remarks>
        Public Sub SetState(ByVal newState As Enumeration.AccessState) Implements IOrderCodeOption.SetState

            ' An equal state is ignored, so repeated calls neither refresh the UI nor mark the
            ' order code dirty.
            If _AccessState <> newState Then

                _AccessState = newState

                If AdaptPresentation IsNot Nothing Then

                    ' Needs CurrentSignature to be set whenever an adapter is present, because its
                    ' Presentation and value are read here.
                    AdaptPresentation.Invoke(CurrentSignature,
                                             CurrentSignature.Presentation, CurrentSignature.GetValue(Of String))

                End If

                ' Dirty is marked for every real change, even when no adapter is set.
                DirectCast(Root, OrderCode).SetDirty()

            End If

        End Sub

        Public Sub SetVDIRecord(ByVal newRecord As Enumeration.VDIRecord) Implements IOrderCodeOption.SetVDIRecord

            ' Same pattern as SetState: nothing happens for an unchanged value, otherwise the
            ' current signature's presentation is refreshed and the root is marked dirty.
            If _VDIRecordType <> newRecord Then

                _VDIRecordType = newRecord

                If AdaptPresentation IsNot Nothing Then

                    AdaptPresentation.Invoke(CurrentSignature, CurrentSignature.Presentation, CurrentSignature.GetValue(Of String))

                End If

                DirectCast(Root, OrderCode).SetDirty()

            End If

        End Sub

        ''' <summary>
        ''' Used by part catalogproxy to set the control info.
        ''' </summary>
        ''' <param name="value"></param>
        Friend Sub SetControlInfo(ByVal value As IControlInfo)
            _ControlInfo = value
        End Sub

        ''' <summary>
        ''' Used by part catalogproxy to set the option type.
        ''' </summary>
        ''' <param name="value"></param>
        Friend Sub SetOptionType(ByVal value As TypeCode)
            _OptionType = value
        End Sub

        ''' <summary>
        ''' Set current from outside the module. Quiet mode applied to adapt UI logic.
        ''' This means that neither adapter methods are called nor is a root change message sent.
        ''' </summary>
        ''' <param name="key">Option to set.</param>
        ''' <returns>True if signature is available, otherwise false.</returns>
        ''' <remarks>Intended as a workarround for the TA vertical.</remarks>
        Public Function SetCurrentQuiet(ByVal key As String) As Boolean Implements IOrderCodeOption.SetCurrentQuiet

            ' The False flag is the only difference from SetCurrent(key), which passes True; the
            ' Boolean result comes straight from SetCurrentSignature.
            Return SetCurrentSignature(key, False)

        End Function

        Public Sub SetGenConvRelevant(value As Boolean) Implements IOrderCodeOption.SetGenConvRelevant

            _GenConvRelevant = value

        End Sub

        Public Sub SetVDIColourRelevant(value As Boolean) Implements IOrderCodeOption.SetVDIColourRelevant

            _VDIColourRelevant = value

        End Sub

        Public Sub Set700Relevant(value As Boolean) Implements IOrderCodeOption.Set700Relevant

            _Vdi700Relevant = value

        End Sub

        Public Sub SetCheckboxGroupId(value As String) Implements IOrderCodeOption.SetCheckboxGroupId

            _CheckboxGroupId = value

        End Sub

        Public Sub SetComment(value As String) Implements IOrderCodeOption.SetComment

            _Comment = value

        End Sub

#End Region

#Region "Getter methods"

        ReadOnly Property Parent As ISegmentView Implements IOrderCodeOption.Parent
            Get

                ' Inherited parent segment; CreateGenericOptionRegEx reads its Key and
                ' AccessState.
                Return _Parent

            End Get
        End Property

        ReadOnly Property CurrentPresentation As String Implements IOrderCodeOption.CurrentPresentation
            Get

                ' Starts empty, so a missing current signature gives "" rather than Nothing;
                ' concatenating a Nothing presentation also yields "".
                Dim result As String = String.Empty

                If CurrentSignature IsNot Nothing Then

                    result &= CurrentSignature.Presentation

                End If

                Return result

            End Get
        End Property

        ReadOnly Property Title As String Implements IOrderCodeOption.Title
            Get

                Return _Title

            End Get
        End Property

        ''' <summary>
        ''' Overrides the base AccessState so the value set by SetState is the one reported.
        ''' </summary>
        Public Overrides ReadOnly Property AccessState As Enumeration.AccessState Implements IOrderCodeOption.AccessState

            Get
                Return _AccessState
            End Get

        End Property

        ReadOnly Property VDIRecordType As Enumeration.VDIRecord Implements IOrderCodeOption.VDIRecordType
            Get

                Return _VDIRecordType

            End Get
        End Property

        ReadOnly Property Range As IRange Implements IOrderCodeOption.Range
            Get

                Return _Range

            End Get
        End Property

        Public Sub SetRange(newRange As IRange) Implements IOrderCodeOption.SetRange

            _Range = newRange

        End Sub


        ReadOnly Overrides Property CurrentSignature As ISignature _
          Implements IOrderCodeOption.CurrentSignature
            Get

                ' Re-declared to implement IOrderCodeOption; the value is the base class's current
                ' signature.
                Return MyBase.CurrentSignature

            End Get
        End Property

        Public Function GetSignatures() As ISignatureSet Implements IOrderCodeOption.GetSignatures

            Return _Signatures

        End Function

        ''' <summary>
        ''' Builds a new SignatureSet on each call; of three signatures where two are Selectable,
        ''' GetSignatures(Selectable) returns a set holding those two, and with no match the set is
        ''' empty.
        ''' </summary>
        Public Function GetSignatures(state As Enumeration.AccessStateSignature) As ISignatureSet Implements IOrderCodeOption.GetSignatures

            Dim signatures As New SignatureSet
            signatures.AddRange(_Signatures.Where(Function(s) s.State = state))

            Return signatures

        End Function

        ''' <summary>
        ''' Same filter for several states; called with no arguments, states is an empty array and
        ''' the result is an empty set.
        ''' </summary>
        Public Function GetSignatures(ParamArray states() As Enumeration.AccessStateSignature) As ISignatureSet _
          Implements IOrderCodeOption.GetSignatures

            Dim signatures As New SignatureSet
            signatures.AddRange(_Signatures.Where(Function(s) states.Contains(s.State)))

            Return signatures

        End Function

        Public Overloads Function GetSignature(index As Integer) As ISignature _
          Implements IOrderCodeOption.GetSignature

            Dim sig As ISignature = Nothing

            ' Out-of-range indexes return Nothing instead of throwing: with three signatures,
            ' indexes 0 to 2 are valid, and -1 or 3 give Nothing.
            If index >= 0 AndAlso index < _Signatures.Count Then

                sig = _Signatures.Item(index)

            End If

            Return sig

        End Function

        Public Overloads Function GetSignature(key As String) As ISignature Implements IOrderCodeOption.GetSignature

            Return MyBase.GetSignature(key)

        End Function

        Public Function GetUIControlInfo() As IControlInfo Implements IOrderCodeOption.GetUIControlInfo

            Return _ControlInfo

        End Function

        ''' <summary>
        ''' Explicit interface members forward to the inherited Key and Index, so they stay private
        ''' on the class itself.
        ''' </summary>
        Private ReadOnly Property IOrderCodeOption_Key As String Implements IOrderCodeOption.Key
            Get

                Return Key

            End Get
        End Property

        Private ReadOnly Property IOrderCodeOption_Index As Integer Implements IOrderCodeOption.Index
            Get

                Return Index

            End Get
        End Property


        ReadOnly Property OptionType As TypeCode Implements IOrderCodeOption.OptionType
            Get

                Return _OptionType

            End Get
        End Property


#End Region

#Region "Setter methods"

        ''' <summary>
        ''' Both tools overloads return True whatever happens inside; value must not be Nothing,
        ''' since its SignaturKey is read.
        ''' </summary>
        Public Overloads Function SetCurrentwithoutRulesOnlyForTools(value As ISignature) As Boolean _
          Implements IOrderCodeOption.SetCurrentwithoutRulesOnlyForTools

            SetCurrentSignatureWithoutRulesForTools(value.SignaturKey)

            Return True

        End Function

        Public Overloads Function SetCurrentwithoutRulesOnlyForTools(key As String) As Boolean _
        Implements IOrderCodeOption.SetCurrentwithoutRulesOnlyForTools

            SetCurrentSignatureWithoutRulesForTools(key)

            Return True

        End Function

        Public Overloads Function SetCurrent(value As ISignature) As Boolean _
          Implements IOrderCodeOption.SetCurrent

            ' A Nothing value throws NullReferenceException when SignaturKey is read.
            Return SetCurrentSignature(value.SignaturKey, True)

        End Function

        Public Overloads Function SetCurrent(key As String) As Boolean _
          Implements IOrderCodeOption.SetCurrent

            Return SetCurrentSignature(key, True)

        End Function

        ReadOnly Property PreCharacter As String Implements IOrderCodeOption.PreCharacter
            Get

                Return _PreCharacter

            End Get
        End Property


        ''' <summary>
        ''' Unlike SetCurrentSignatureValue, no dynamic signature is removed or created: the first
        ''' signature whose string value equals newValue becomes current with events raised, and
        ''' Nothing is returned when none matches.
        ''' </summary>
        Public Function SetCurrentSignatureValueFixed(newValue As String) _
            As ISignature _
            Implements IOrderCodeOption.SetCurrentSignatureValueFixed

            Dim dynamicSignature As ISignature = Nothing

            Dim presentation As String = String.Empty

            For Each s As ISignature In _Signatures

                presentation = s.GetValue(Of String)

                ' The first match wins; a later signature with the same value is never chosen.
                If presentation = newValue Then

                    SetCurrentSignature(s.SignaturKey, True)
                    dynamicSignature = s

                    Exit For

                End If

            Next

            Return dynamicSignature

        End Function

        ''' <summary>
        ''' Create a dynamic option if required for a spcific dta value and call SetCurrent with it.
        ''' </summary>
        ''' <param name="newValue"></param>
        ''' <param name="withRaiseEvent">True: Value is set with box event,
        ''' False: Value is set without the send of box event (only needed for internal use) </param>
        ''' <returns>Returns the new signature.</returns>
        Public Function SetCurrentSignatureValue(newValue As String, Optional withRaiseEvent As Boolean = True) _
            As ISignature _
            Implements IOrderCodeOption.SetCurrentSignatureValue

            Dim dynamicSignature As ISignature = Nothing

            Dim presentation As String = String.Empty

            ' CurrentSignature must not be Nothing here. In VB, comparing a string with Nothing is
            ' also true for "", so an empty reference or presentation gets the placeholder text
            ' too; the values carry over to a newly created dynamic signature.
            Dim genConvTargetReference As String = If(Me.CurrentSignature.GenConvTargetReference = Nothing,
              "DummySigGenConvTargetReference", Me.CurrentSignature.GenConvTargetReference)
            Dim genConvPresentation As String = If(Me.CurrentSignature.GenConvPresentation = Nothing,
              "DummySigGenConvPresentation", Me.CurrentSignature.GenConvPresentation)

            ' Removing the previous dynamic signature first keeps at most one under
            ' DYNAMIC_SIGNATURE and stops it from matching newValue in the loop below.
            _Signatures.Remove(Signature.DYNAMIC_SIGNATURE)

            For Each s As ISignature In _Signatures

                presentation = s.GetValue(Of String)

                If presentation = newValue Then

                    SetCurrentSignature(s.SignaturKey, withRaiseEvent)
                    dynamicSignature = s

                    Exit For

                End If

            Next

            ' Example: for signatures with values "10" and "20" and newValue "15", nothing
            ' matches, so a dynamic signature with value "15" and description "Dynamic signature
            ' for 15" is added and made current; newValue "20" instead selects and returns the
            ' existing signature.
            If dynamicSignature Is Nothing Then

                'create new signature

                Dim tmp As String = newValue

                dynamicSignature = New Signature(Signature.DYNAMIC_SIGNATURE,
                                                 tmp, String.Empty,
                                                 "Dynamic signature for " & newValue, String.Empty,
                                                 Enumeration.AccessStateSignature.Selectable,
                                                 False, genConvPresentation, genConvTargetReference, False)

                dynamicSignature.SetValue(Of String)(newValue)

                ' The signature is added before it is selected by its key in the next line.
                AddSignature(dynamicSignature, False)
                SetCurrentSignature(Signature.DYNAMIC_SIGNATURE, withRaiseEvent)

            End If

            Return dynamicSignature

        End Function

        ''' <summary>
        ''' Create a dynamic option if required for a specific dta value and call SetCurrent with it.
        ''' </summary>
        ''' <param name="newValue"></param>
        ''' <returns>Returns the new signature.</returns>
        Public Function SetCurrentSignatureValue(newValue As Double, Optional withRaiseEvent As Boolean = True) _
            As ISignature _
            Implements IOrderCodeOption.SetCurrentSignatureValue

            Dim dynamicSignature As ISignature = Nothing

            Dim presentation As Double

            Dim genConvTargetReference As String = If(Me.CurrentSignature.GenConvTargetReference = Nothing,
              "DummySigGenConvTargetReference", Me.CurrentSignature.GenConvTargetReference)
            Dim genConvPresentation As String = If(Me.CurrentSignature.GenConvPresentation = Nothing,
              "DummySigGenConvPresentation", Me.CurrentSignature.GenConvPresentation)

            _Signatures.Remove(Signature.DYNAMIC_SIGNATURE)

            For Each s As ISignature In _Signatures

                ' Signatures whose string value does not parse as Double are skipped; parsing
                ' follows the current culture. Example: values "2.50" and "3" with newValue 2.5
                ' select the first, since it parses to 2.5.
                If Double.TryParse(s.GetValue(Of String), presentation) Then

                    If presentation = newValue Then

                        SetCurrentSignature(s.SignaturKey, withRaiseEvent)
                        dynamicSignature = s

                        Exit For

                    End If

                Else

                    'Null is no help

                End If

            Next

            If dynamicSignature Is Nothing Then

                'create new signature
                Dim dynValue As String = If(Double.IsNaN(newValue), String.Empty, newValue.ToString())

                ' NaN never equals anything, so newValue NaN always ends here, and its dynamic
                ' signature gets an empty value string; other numbers are turned into text with
                ' ToString under the current culture.
                dynamicSignature = New Signature(Signature.DYNAMIC_SIGNATURE,
                                                 dynValue, String.Empty,
                                                 "Dynamic signature for " & newValue, String.Empty,
                                                 Enumeration.AccessStateSignature.Selectable,
                                                 False, genConvPresentation, genConvTargetReference, False)

                ' The parent is set to this option, and the value is stored as a Double, not as
                ' the string dynValue.
                dynamicSignature.SetParent(Me)
                dynamicSignature.SetValue(Of Double)(newValue)

                AddSignature(dynamicSignature, False)
                SetCurrentSignature(Signature.DYNAMIC_SIGNATURE, withRaiseEvent)

            End If

            Return dynamicSignature

        End Function

        Public Function CreateDynamicSignature() As ISignature _
            Implements IOrderCodeOption.CreateDynamicSignature

            ' Returns the existing dynamic signature if there is one, so repeated calls give the
            ' same instance; a new one starts with a Nothing value and the placeholder GenConv
            ' texts.
            Dim [dynamic] As ISignature = GetSignature(Signature.DYNAMIC_SIGNATURE)
            If [dynamic] Is Nothing Then
                ' Create new signature
                [dynamic] = New Signature(Signature.DYNAMIC_SIGNATURE,
                                          Nothing, String.Empty,
                                          "Dynamic signature", String.Empty,
                                          Enumeration.AccessStateSignature.Selectable,
                                          False, "DummySigGenConvPresentation",
                                          "DummySigGenConvTargetReference", False)
                [dynamic].SetParent(Me)
                AddSignature([dynamic], False)
            End If
            Return [dynamic]
        End Function

        ReadOnly Property GenConvRelevant As Boolean Implements IOrderCodeOption.GenConvRelevant
            Get

                Return _GenConvRelevant
            End Get
        End Property

        ReadOnly Property IsVariant As Boolean Implements IOrderCodeOption.IsVariant
            Get
                ' True only with two or more signatures; a single or empty set is not a variant.
                Return GetSignatures().Count() > 1
            End Get
        End Property

        ''' <summary>
        ''' InitData resets it to False after deserialization, and the clone methods do not copy it.
        ''' </summary>
        Public Property LockUi As Boolean Implements IOrderCodeOption.LockUi

        ReadOnly Property VDIColourRelevant As Boolean Implements IOrderCodeOption.VDIColourRelevant
            Get

                Return _VDIColourRelevant

            End Get
        End Property

        ReadOnly Property Vdi700Relevant As Boolean Implements IOrderCodeOption.Vdi700Relevant
            Get

                Return _Vdi700Relevant

            End Get
        End Property

        ReadOnly Property CheckboxGroupId As String Implements IOrderCodeOption.CheckboxGroupId
            Get

                Return _CheckboxGroupId

            End Get
        End Property

        ReadOnly Property Comment As String Implements IOrderCodeOption.Comment
            Get

                Return _Comment

            End Get
        End Property

        Public ReadOnly Property Control As IControlInfo Implements IOrderCodeOption.Control
            Get
                Return _ControlInfo
            End Get
        End Property

#End Region

#Region "Cloning methods"

        ''' <summary>
        ''' Same copy as Clone but without segment format, adapters, unit or notification
        ''' subscription, so the copy receives no system-of-units messages.
        ''' </summary>
        Public Function CloneWithoutSubscriber() As Object _
          Implements IOrderCodeOption.CloneWithoutSubscriber

            Dim option_ As New OrderCodeOption

            ' Copy data of option
            option_._Title = _Title
            option_._OptionType = _OptionType
            option_._AccessState = _AccessState
            option_._VDIRecordType = _VDIRecordType
            option_._ControlInfo = _ControlInfo
            option_._Key = _Key
            option_._PreCharacter = _PreCharacter
            option_._Index = Index

            ' The copy gets its own Range instance built from the four values, or Nothing when
            ' this option has no range.
            option_._Range = If(_Range Is Nothing, Nothing,
                                New Range(_Range.Min, _Range.Max,
                                          _Range.StepWidth, _Range.ZeroAllowed))

            ' Copy signatures
            CopySignatures(option_)

            Return option_

        End Function

        ''' <summary>
        ''' Clone the option and order subelements.
        ''' </summary>
        ''' <returns>Cloned instance.</returns>
        Public Function Clone() As Object Implements ICloneable.Clone

            Dim option_ As New OrderCodeOption

            ' Copy data of option
            option_._Title = _Title
            option_._OptionType = _OptionType
            option_._AccessState = _AccessState
            option_._VDIRecordType = _VDIRecordType
            option_._ControlInfo = _ControlInfo
            option_._Key = _Key
            option_._PreCharacter = _PreCharacter
            option_._Index = _Index


            ' Copy range
            option_._Range = If(_Range Is Nothing, Nothing,
                                New Range(_Range.Min, _Range.Max,
                                          _Range.StepWidth, _Range.ZeroAllowed))

            ' _SegmentFormat is the inherited flag; only formatted options pass on adapters and
            ' unit, and only they subscribe the clone through the service locator, which must then
            ' provide an INotificationService.
            If _SegmentFormat Then

                option_.SetSementFormat(SegmentFormat)
                option_.AdaptSelection = AdaptSelection
                option_.AdaptPresentation = AdaptPresentation
                option_.Unit = Unit

                ' The clone's own handler is registered, so the clone reacts to unit changes
                ' separately from this option.
                ServiceLocator.Current.GetInstance(Of INotificationService).AddSubscriber(Of SystemOfUnitsChangedMessage) _
                    (AddressOf option_.SystemOfUnitsChanged)

            End If

            ' Copy signatures
            CopySignatures(option_)

            Return option_

        End Function

        ''' <summary>
        ''' Clone all signatures to the part catalog tree.
        ''' </summary>
        ''' <param name="opt"></param>
        ''' <remarks></remarks>
        Private Sub CopySignatures(ByVal opt As OrderCodeOption)
            ' Each signature clone has its value copied explicitly after Clone, and its parent is
            ' set to the new option after it is added.
            Dim clonedSignature As Signature

            For Each s As ISignature In _Signatures

                clonedSignature = s.Clone

                clonedSignature.SetValue(Of Object)(s.GetValue(Of Object))

                opt.AddSignature(clonedSignature, False)

                'Update parent after clone in function createCatalog its the right segmentView!
                clonedSignature.SetParent(opt)

            Next

            ' The copy's current signature is selected by key through the tools path, not through
            ' SetCurrent.
            If CurrentSignature IsNot Nothing Then
                Dim currentSig As Signature = CurrentSignature
                If currentSig IsNot Nothing Then
                    opt.SetCurrentSignatureWithoutRulesForTools(currentSig.SignaturKey)
                End If
            End If
        End Sub

#End Region

#Region "Regex creation method"

        ''' <remarks>
        ''' For each optionname in the Codelist a string  (pattern) will be attached to an existing string (regex).
        ''' </remarks>
        Public Sub CreateGenericOptionRegEx(omitReferences As List(Of OrderCodeOptionReference),
                                            ByRef orderCodeRegex As String, ByRef isMandatory As Boolean,
                                            ByRef lastSeparator As String,
                                            orderCodeOption As IOrderCodeOption) _
            Implements IOrderCodeOption.CreateGenericOptionRegEx

            'True: Option and its value is not transferred to regex -> Its value can be everything
            Dim allValuesPossible As Boolean = omitReferences.Any(Function(r) r.PartKey = orderCodeOption.Parent.Key AndAlso
                                                                              r.OptionKey = orderCodeOption.Key) _
                                               OrElse orderCodeOption.Range IsNot Nothing

            ' Everything is read from orderCodeOption, not from Me. The option is open-valued when
            ' an omit reference names its parent key and option key, or when it has a Range;
            ' otherwise its signatures become regex alternatives.
            Dim controlType As String = orderCodeOption.Control.ControlType

            ' An empty incoming separator is replaced by this option's PreCharacter, and the ByRef
            ' value is handed back so the next option's call sees it.
            lastSeparator = If(String.IsNullOrEmpty(lastSeparator), orderCodeOption.PreCharacter, lastSeparator)
            If allValuesPossible Then
                If orderCodeRegex IsNot String.Empty Then

                    ' Example: lastSeparator "-" gives "((-)?[A-Za-z0-9_ -]+)?", an optional
                    ' separator followed by any run of letters, digits, underscores, spaces or
                    ' hyphens, the whole group optional.
                    orderCodeRegex &= String.Format("(({0})?[A-Za-z0-9_ -]+)?", lastSeparator)

                Else

                    ' This form has no separator and does not accept a hyphen in the value.
                    orderCodeRegex &= "([A-Za-z0-9_ ]+)?"

                End If

            Else

                'Special regex for AT RCP. Test is apled with reload of OC code.
                'If option is not mandatory the ral part in the reload OC code is optional.
                If controlType = "RCP" Then
                    ' The ? after the separator applies to its last character only; with "-" this
                    ' appends "-?(RAL\s*\d{4})?", which optionally matches RAL, any whitespace and
                    ' four digits before the signature alternatives that follow.
                    orderCodeRegex = String.Format("{0}{1}?{2}", orderCodeRegex, lastSeparator, "(RAL\s*\d{4})?")
                End If

                'Filter and sort signatures
                Dim filteredAndSortedSignatures =
                orderCodeOption.GetSignatures().OrderByDescending(Function(x) x.Presentation).Select(Function(sig) sig)

                'True: Option and its value in not transferred to regex BUT is mandatory -> Its value can be everything
                isMandatory = filteredAndSortedSignatures _
              .Where(Function(x) String.IsNullOrEmpty(x.Presentation)).Count = 0

                'All options with 1 signature are 'set fix'
                'Check if the option has the signatur 'none'
                Dim haveNoneSignature As Boolean = filteredAndSortedSignatures _
                  .Where(Function(x) {"none", "None"}.Contains(x.SignaturKey)).Count > 0

                ' isMandatory above is true only when every signature has a non-empty
                ' presentation; haveNoneSignature checks for a signature key "none" or "None".
                Dim innerPattern As String = String.Empty

                'add an optional 'None' token to the pattern when the parent has an access state
                'other than RelevantChangeable or RelevantNotChangeable and no none signature
                'is available.
                If (Not haveNoneSignature) And
                  Not {Enumeration.AccessState.RelevantChangeable, Enumeration.AccessState.RelevantNotChangeable}.Contains(
                  orderCodeOption.Parent.AccessState) Then
                    ' Example: with the parent outside both Relevant states and no none key,
                    ' innerPattern starts with "|(?i)none", so "NONE" also matches.
                    innerPattern &= String.Format("|(?i){0}", "none")
                End If

                ' Descending presentation order puts "AB" ahead of its prefix "A", so the
                ' alternation tries the longer text first; signatures without a presentation
                ' contribute their key instead.
                For Each sig In filteredAndSortedSignatures

                    If String.IsNullOrEmpty(sig.Presentation) Then

                        innerPattern &= String.Format("|(?i){0}", sig.SignaturKey)

                    Else

                        innerPattern &= String.Format("|(?i){0}", sig.Presentation)

                    End If

                Next

                'Remove first 'or'
                innerPattern = innerPattern.TrimStart("|"c)

                ' Example: presentations "20" and "10" with separator "-" append
                ' "((?i)-)?((?i)20|(?i)10)?"; with no separator only "((?i)20|(?i)10)?" is added.
                ' Both groups are optional, so the regex still matches when the option is left
                ' out.
                If String.IsNullOrEmpty(lastSeparator) Then

                    orderCodeRegex &= String.Format("({0})?", innerPattern)

                Else

                    orderCodeRegex = orderCodeRegex & String.Format("((?i){0})?({1})?", lastSeparator, innerPattern)

                End If

            End If

        End Sub

#End Region

#Region "Overridden methods"

        ''' <summary>
        ''' Option has no parent -> Do nothing
        ''' </summary>
        ''' <param name="oc"></param>
        Protected Overrides Sub PropagateRoot(oc As IOrderCode)

            'Empty because option has no children

        End Sub

        ''' <summary>
        ''' Example: key "A1", title "Width" and current presentation "10" give "A1 (Width): 10";
        ''' with no current signature the text after the colon is empty.
        ''' </summary>
        Public Overrides Function ToString() As String

            Return String.Format("{0} ({1}): {2}", Key, Title, CurrentPresentation)

        End Function

#End Region

    End Class

End Namespace
