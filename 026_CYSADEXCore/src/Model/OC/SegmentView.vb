Imports CYSADEX.Core.Extensions.VBLang
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.Constrain.Interfaces
Imports CYSADEX.Core.Service
Imports CommonServiceLocator
Imports System.Runtime.Serialization

Namespace Model.OC

    ''' <summary>
    ''' Segmentview class
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable()>
    <Global.System.Runtime.Serialization.DataContract()>
    Public MustInherit Class SegmentView
        Implements ISegmentView, IDeserializationCallback

        <Global.System.Runtime.Serialization.DataMember()>
        Protected _AdaptPresentation As AdaptPresentationDelegate

        <Global.System.Runtime.Serialization.DataMember()>
        Protected _Signatures As SignatureSet

        ''' <summary>
        ''' Nothing until a signature is selected or until CurrentSignature picks a default on first
        ''' read.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMember()>
        Protected _CurrentSignature As Signature

        <Global.System.Runtime.Serialization.DataMember()>
        Protected _PreCharacter As String

        <Global.System.Runtime.Serialization.DataMember()>
        Protected _Key As String

        <Global.System.Runtime.Serialization.DataMember()>
        Protected _Index As Integer

        <Global.System.Runtime.Serialization.DataMember()>
        Protected _Parent As SegmentView

        <Global.System.Runtime.Serialization.DataMember()>
        Protected _Root As IOrderCode

        <Global.System.Runtime.Serialization.DataMember()>
        Protected _SegmentFormat As OptionUnitFormat = CYSADEX.Core.Model.Enumeration.OptionUnitFormat.None

        <Global.System.Runtime.Serialization.DataMember()>
        Protected _Unit As CYSADEX.Core.Model.Enumeration.OptionUnit = CYSADEX.Core.Model.Enumeration.OptionUnit.None

        ''' <summary>
        ''' Constructors do not run on deserialization, so InitData is also called from
        ''' OnDeserialization. Both paths guarantee a non-null signature set.
        ''' </summary>
        Friend Sub New()
            InitData()
        End Sub

        ''' <summary>
        ''' Creates the set only when it is missing, so a set restored by deserialization is kept.
        ''' </summary>
        Private Sub InitData()
            If _Signatures Is Nothing Then
                _Signatures = New SignatureSet
            End If
        End Sub

        Private Sub OnDeserializing()
            InitData()
        End Sub

        Public Overridable Sub OnDeserialization(sender As Object) Implements IDeserializationCallback.OnDeserialization
            OnDeserializing()
        End Sub

        ''' <summary>
        ''' The OC Option Unique Key
        ''' </summary>
        ''' <remarks></remarks>
        Public MustOverride ReadOnly Property AccessState As AccessState Implements ISegmentView.AccessState

        Public ReadOnly Property Key As String Implements ISegmentView.Key
            Get
                Return _Key
            End Get
        End Property

        ''' <summary>
        ''' The unique Index
        ''' </summary>
        ''' <remarks></remarks>
        Public ReadOnly Property Index As Integer
            Get
                Return _Index
            End Get
        End Property

        ''' <summary>
        ''' Gets the used Unit of FormaView.
        ''' </summary>
        ''' <value> The Unit of FormaView</value>
        ''' <returns> The Unit of FormaView</returns>
        ''' <remarks></remarks>
        Public Property Unit As OptionUnit Implements ISegmentView.Unit
            Get
                Return _Unit
            End Get
            Set(value As OptionUnit)
                _Unit = value
            End Set
        End Property

        ''' <summary>
        ''' Gets the SegmentFormat of FormaView.
        ''' </summary>
        ''' <value> The SegmentFormat of FormaView</value>
        ''' <returns> The SegmentFormat of FormaView</returns>
        ''' <remarks></remarks>
        Friend ReadOnly Property SegmentFormat As OptionUnitFormat Implements ISegmentView.SegmentFormat
            Get
                Return _SegmentFormat
            End Get
        End Property

        ''' <summary>
        ''' Returns the underlying parent of this object
        ''' </summary>
        Public ReadOnly Property Parent As SegmentView
            Get
                Return _Parent
            End Get
        End Property

        ''' <summary>
        ''' OrderCode this segment view belongs to
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Root As IOrderCode Implements ISegmentView.Root
            Get
                Return _Root
            End Get
        End Property

        ''' <summary>
        ''' Signature has been selected in presentation layer. 
        ''' Construction model: 
        '''   perform changes on model and raise event SelectSignature
        '''   perform changes of other parts of the model from event receiver
        '''   inform modified parts through event OrderCodePartChanged
        ''' </summary>
        ''' <remarks></remarks>
        Public Property AdaptSelection As AdaptSelectionDelegate Implements ISegmentView.AdaptSelection
        ''' <summary>
        ''' Set presentation of given signature
        ''' </summary>
        Public Property AdaptPresentation() As AdaptPresentationDelegate Implements ISegmentView.AdaptPresentation
            Get
                Return _AdaptPresentation
            End Get
            Set(ByVal value As AdaptPresentationDelegate)
                _AdaptPresentation = value
            End Set
        End Property

        ''' <summary>
        ''' Returns the number of signatures
        ''' </summary>
        Public ReadOnly Property SignaturesCount As Integer
            Get
                Return _Signatures.Count
            End Get
        End Property

        ''' <summary>
        ''' Get Precharacter
        ''' </summary>
        ''' <remarks></remarks>
        Public ReadOnly Property PostCharacter As String
            Get
                Return _PreCharacter
            End Get
        End Property

        ''' <summary>
        ''' Returns the Current Signature
        ''' </summary>
        Public Overridable ReadOnly Property CurrentSignature As ISignature
            Get
                ' When nothing is selected, the first signature in insertion order whose state is
                ' not UnSelectable becomes current and is stored, so this getter changes state.
                ' For example, states UnSelectable, Selectable, Selectable select index 1. An
                ' empty set, or one where every signature is UnSelectable, returns Nothing, and
                ' the scan repeats on the next read.
                If _CurrentSignature Is Nothing AndAlso Not _Signatures.Count <= 0 Then
                    For i = 0 To _Signatures.Count - 1 Step 1
                        ' DirectCast requires every element to be a Signature; any other
                        ' ISignature implementation throws InvalidCastException here.
                        If Not DirectCast(_Signatures.Item(i), Signature).State = AccessStateSignature.UnSelectable Then
                            _CurrentSignature = _Signatures.Item(i)
                            Exit For
                        End If
                    Next
                    If Not _CurrentSignature Is Nothing Then
                        Return _CurrentSignature
                    Else
                        Return Nothing
                    End If
                Else
                    If Not _CurrentSignature Is Nothing Then
                        Return _CurrentSignature
                    Else
                        Return Nothing
                    End If
                End If
            End Get
        End Property

        ''' <summary>
        ''' Set the segment format
        ''' </summary>
        ''' <param name="segmentFormat"></param>
        ''' <remarks></remarks>
        Friend Sub SetSementFormat(ByVal segmentFormat As OptionUnitFormat)
            _SegmentFormat = segmentFormat
        End Sub

        ''' <summary>
        ''' Set Parent
        ''' </summary>
        ''' <param name="segmentView"></param>
        ''' <remarks></remarks>
        Friend Sub SetParent(ByVal segmentView As SegmentView)
            _Parent = segmentView
        End Sub

        ''' <summary>
        ''' Set Root
        ''' </summary>
        ''' <param name="oc"></param>
        ''' <remarks></remarks>
        Friend Sub SetRoot(oc As IOrderCode)

            _Root = oc
            ' The root is stored before PropagateRoot runs, so overrides can already read Root
            ' while passing it on.
            PropagateRoot(oc)

        End Sub

        ''' <summary>
        ''' Implementations pass the order code on to the child views they own.
        ''' </summary>
        Protected MustOverride Sub PropagateRoot(oc As IOrderCode)

        ''' <summary>
        ''' Set the Segment Precharacter
        ''' </summary>
        ''' <param name="value">the value to set</param>
        ''' <remarks></remarks>
        Friend Sub SetPreCharacter(value As String)
            _PreCharacter = value
        End Sub

        ''' <summary>
        ''' Set the Signature
        ''' The paramter setToCurrent set the signature as current signature.
        ''' By default its false.
        ''' </summary>
        ''' <param name="signature">the signature to set</param>
        ''' <param name="setToCurrent">if is directly becoming as current signature, then true</param>
        ''' <remarks></remarks>
        Friend Sub AddSignature(ByVal signature As ISignature, Optional ByVal setToCurrent As Boolean = False)
            ' Add throws on a duplicate key before SetParent runs, so a rejected signature keeps
            ' its previous parent.
            _Signatures.Add(signature)
            signature.SetParent(Me)
            ' While a presentation delegate is assigned, the signature must already hold a value,
            ' since ToString is called on it.
            If AdaptPresentation IsNot Nothing Then
                AdaptPresentation.Invoke(signature, signature.Presentation, signature.GetValue(Of Object).ToString())
            End If
            ' Making it current here runs no rules and raises no change event.
            If setToCurrent Then
                _CurrentSignature = signature
            End If
        End Sub


        ''' <summary>
        ''' This function is applied for Utility tool where no rules should be 
        ''' applied to avoid the external rules impact.
        ''' </summary>
        ''' <param name="signatureKey"></param>
        ''' <remarks></remarks>
        Public Sub SetCurrentSignatureWithoutRulesForTools(ByVal signatureKey As String)

            ' Keys are unique within a SignatureSet, so SingleOrDefault finds at most one match.
            ' An unknown key is ignored here, whereas SetCurrentSignature throws.
            Dim foundSignature As ISignature = _Signatures.SingleOrDefault(Function(sig) sig.SignaturKey = signatureKey)

            If (Not foundSignature Is Nothing) Then
                _CurrentSignature = foundSignature
            End If

        End Sub

        ''' <summary>
        ''' Set the signature key selection
        ''' Remark: the call must provoke the PropertyChangedEvent and thereafter
        ''' possibility executing the rule
        ''' </summary>
        ''' <param name="signatureKey">the signature key</param>
        ''' <remarks></remarks>
        Protected Function SetCurrentSignature(ByVal signatureKey As String, Optional withRaiseEvent As Boolean = True) As Boolean
            Dim success As Boolean = False

            ' SetSignature
            Dim foundSignature = _Signatures.SingleOrDefault(Function(sig) sig.SignaturKey = signatureKey)

            If (Not foundSignature Is Nothing) Then
                ' The selection is skipped only when the same non-dynamic key is already current
                ' with an unchanged presentation. In that case no rules or events run, although
                ' True is still returned. A dynamic signature always reruns the rules. When
                ' nothing is current the first operand is already True, so the presentation
                ' comparison is not evaluated. The stored selection is compared, not the lazy
                ' default of CurrentSignature, so selecting that default signature runs the rules.
                If Not (_CurrentSignature IsNot Nothing AndAlso _CurrentSignature.SignaturKey = foundSignature.SignaturKey AndAlso signatureKey <> Signature.DYNAMIC_SIGNATURE) OrElse
                    Not _CurrentSignature.Presentation = foundSignature.Presentation Then
                    _CurrentSignature = foundSignature
                    ' Without a root the selection still changes, but no rules run and no changes
                    ' are recorded.
                    If Me.Root IsNot Nothing Then
                        Dim changes As New List(Of OrdercodeChangeInfo)
                        If withRaiseEvent Then
                            ' Assigning to OCService and OrderCode requires the located service
                            ' and the root to be those concrete types; anything else fails at
                            ' runtime with an invalid cast.
                            Dim service As OCService = ServiceLocator.Current.GetInstance(Of IOCService)()
                            Dim oc As OrderCode = Me.Root

                            Dim rules As IEnumerable(Of IRule)
                            ' A child view looks up rules by its parent key and its own key; a
                            ' top-level view uses its own key only.
                            If Me.Parent IsNot Nothing Then
                                rules = service.GetRules(oc.OrdercodeID, oc.RuleSetName).Where(Function(rule) rule.IsRelevant(Parent._Key, _Key)).Select(Function(rule) rule)
                            Else
                                rules = service.GetRules(oc.OrdercodeID, oc.RuleSetName).Where(Function(rule) rule.IsRelevant(_Key)).Select(Function(rule) rule)
                            End If

                            ' Rules run in the order the service returns them, against the same
                            ' order code, so later rules see what earlier ones changed. All
                            ' changes are raised together once the loop ends.
                            For Each r In rules
                                changes.AddRange(r.Apply(oc))
                            Next

                            DirectCast(Me.Root, OrderCode).RaiseEventOnChanges(changes)
                        Else
                            ' Without the event the rules are not run; only an empty change list
                            ' is passed on.
                            DirectCast(Me.Root, OrderCode).AddToChanges(changes)
                        End If
                    End If
                End If
                success = True
            Else
                ' An unknown key throws instead of returning False, so the result is always True
                ' when the method returns normally.
                Throw New ArgumentException(String.Concat("The given key ", signatureKey, " is not found in the set of signatures."))
            End If

            Return success
        End Function

        ''' <summary>
        ''' Get the signature given by the key.
        ''' </summary>
        ''' <param name="key">the signature key</param>
        ''' <returns>the signature</returns>
        ''' <remarks></remarks>
        Protected Function GetSignature(ByVal key As String) As ISignature

            ' A null or empty key throws; an unknown key returns Nothing rather than throwing.
            If String.IsNullOrEmpty(key) Then
                Throw New ArgumentException
            End If

            Dim result As ISignature = Nothing

            For i = 0 To _Signatures.Count - 1 Step 1
                Dim aSignature As ISignature = _Signatures.Item(i)
                If aSignature.SignaturKey = key Then
                    result = aSignature
                    Exit For
                End If
            Next

            Return result

        End Function

        ''' <summary>
        ''' Remove the signature key
        ''' </summary>
        ''' <param name="key"></param>
        ''' <remarks></remarks>
        Protected Function RemoveSignature(ByVal key As String)

            ' A null or empty key throws; an unknown key leaves the set unchanged.
            If String.IsNullOrEmpty(key) Then
                Throw New ArgumentException
            End If

            Dim result

            Dim localSignatureSet As SignatureSet = _Signatures

            For i = 0 To _Signatures.Count - 1 Step 1
                Dim aSignature As ISignature = _Signatures.Item(i)
                If aSignature.SignaturKey = key Then
                    localSignatureSet.Remove(key)
                    Exit For
                End If
            Next

            _Signatures = localSignatureSet

            Return result

        End Function


        ''' <summary>
        ''' Force rules.
        ''' </summary>
        ''' <remarks></remarks>
        Protected Sub ForceRules(Optional withRaiseEvent As Boolean = True) Implements ISegmentView.ForceRules

            ' Runs the same rule pass as SetCurrentSignature without changing the selection.
            ' Without a root nothing happens.
            If Me.Root IsNot Nothing Then

                Dim changes As New List(Of OrdercodeChangeInfo)
                If withRaiseEvent Then
                    Dim service As OCService = ServiceLocator.Current.GetInstance(Of IOCService)()
                    Dim oc As OrderCode = Me.Root
                    Dim rules As IEnumerable(Of IRule)

                    If Me.Parent IsNot Nothing Then
                        rules = service.GetRules(oc.OrdercodeID, oc.RuleSetName).Where(Function(rule) rule.IsRelevant(Parent._Key, _Key)).Select(Function(rule) rule)
                    Else
                        rules = service.GetRules(oc.OrdercodeID, oc.RuleSetName).Where(Function(rule) rule.IsRelevant(_Key)).Select(Function(rule) rule)
                    End If

                    For Each r In rules
                        changes.AddRange(r.Apply(oc))
                    Next

                    DirectCast(Me.Root, OrderCode).RaiseEventOnChanges(changes)
                Else

                    DirectCast(Me.Root, OrderCode).AddToChanges(changes)
                End If
            End If
        End Sub

    End Class

End Namespace
