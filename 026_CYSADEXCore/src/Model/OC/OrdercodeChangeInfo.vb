' Records one change made to an order code option: the rule name and texts, the affected segment
' views, the option, and its old and new signatures. Every member is a data-contract property.
' InitData replaces missing members with empty or placeholder objects, both at parameterless
' construction and through the deserialization callback.
Imports CYSADEX.Core.Model.IOC
Imports System.Runtime.Serialization

Namespace Model.OC

    <Serializable>
    <DataContract>
    Public Class OrdercodeChangeInfo
        Implements IDeserializationCallback

        <DataMember>
        Public Property RuleName As String

        <DataMember>
        Public Property ChangedSegmentViews As IList(Of ISegmentView)

        <DataMember>
        Public Property ChangedOption As IOrderCodeOption

        <DataMember>
        Public Property OldValue As ISignature

        <DataMember>
        Public Property NewValue As ISignature

        <DataMember>
        Public Property InfoText As String

        <DataMember>
        Public Property RuleSignatureNew As ISignature

        <DataMember>
        Public Property RuleOptTitle As String


        ''' <summary>
        ''' Starts with an empty list, a new OrderCodeOption and placeholder signatures, so those
        ''' four members are never Nothing after this constructor.
        ''' </summary>
        Public Sub New()
            InitData()
        End Sub

        ''' <summary>
        ''' InitData is not called here, so Nothing arguments stay Nothing, and RuleName and the
        ''' other text members start as Nothing.
        ''' </summary>
        Public Sub New(changedSegmentViews As IList(Of ISegmentView), changedOption As IOrderCodeOption, oldValue As ISignature, newValue As ISignature)
            Me.ChangedSegmentViews = changedSegmentViews
            Me.ChangedOption = changedOption
            Me.OldValue = oldValue
            Me.NewValue = newValue
        End Sub

        ''' <summary>
        ''' Only members that are still Nothing are replaced, so values already set or deserialized
        ''' are kept.
        ''' </summary>
        Private Sub InitData()
            If ChangedSegmentViews Is Nothing Then
                ChangedSegmentViews = New List(Of ISegmentView)
            End If
            If ChangedOption Is Nothing Then
                ChangedOption = New OrderCodeOption
            End If
            If OldValue Is Nothing Then
                ' The placeholder uses the Hidden access state, and separate instances are created
                ' for old and new value.
                OldValue = New Signature("DummySigKey", "DummySigKey", "DummySigTitle", "DummySigDescription", "DummySigRange", Enumeration.AccessStateSignature.Hidden, False, "DummySigGenConvPresentation", "DummySigGenConvTargetReference", False)
            End If
            If NewValue Is Nothing Then
                NewValue = New Signature("DummySigKey", "DummySigKey", "DummySigTitle", "DummySigDescription", "DummySigRange", Enumeration.AccessStateSignature.Hidden, False, "DummySigGenConvPresentation", "DummySigGenConvTargetReference", False)
            End If
        End Sub

        Private Sub OnDeserializing()
            InitData()
        End Sub

        ''' <summary>
        ''' Fills any members left Nothing after deserialization, through the
        ''' IDeserializationCallback interface.
        ''' </summary>
        Public Sub OnDeserialization(sender As Object) Implements IDeserializationCallback.OnDeserialization
            OnDeserializing()
        End Sub
    End Class
End Namespace
