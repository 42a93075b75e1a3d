Imports System.Runtime.Serialization
Imports CYSADEX.Core.Extensions.VBLang
Imports CYSADEX.Core.Model.IOC

Namespace Model.OC
    ''' <summary>
    ''' A set of signature. 
    ''' Notes: to assure the item of signatureSet are two by two different, the indexer is diallowed
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable()>
    <Global.System.Runtime.Serialization.DataContract()>
    Public Class SignatureSet
        Implements ISignatureSet, IEnumerable(Of ISignature), IDeserializationCallback

        ''' <summary>
        ''' Insertion order is kept. Item indices and the lazy default in
        ''' SegmentView.CurrentSignature depend on it.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMember()>
        Private _signatures As List(Of ISignature)


        Friend Sub New()
            InitData()
        End Sub

        ''' <summary>
        ''' Add signature
        ''' </summary>
        ''' <param name="signature"></param>
        ''' <remarks></remarks>
        Friend Sub Add(ByVal signature As ISignature)

            If Extensions.VBLang.IsNothing(signature) Then
                Throw New ArgumentNullException
            End If

            If Extensions.VBLang.IsNothing(signature.SignaturKey) Then
                Throw New ArgumentException
            End If

            ' Duplicate keys are rejected before the list changes, so a failed Add leaves the set
            ' as it was.
            If Me.Exists(signature.SignaturKey) Then
                Throw New ArgumentException
            End If

            _signatures.Add(signature)

        End Sub

        ''' <summary>
        ''' Add a range of signature. The signatures are added one after the other.
        ''' </summary>
        ''' <param name="signatures"></param>
        ''' <remarks></remarks>
        Friend Sub AddRange(ByVal signatures As IEnumerable(Of ISignature))
            If Extensions.VBLang.IsNothing(signatures) Then
                Throw New ArgumentNullException
            End If

            ' Not atomic: signatures before a rejected one stay added. Adding K1, K2, K1 to an
            ' empty set keeps K1 and K2 and then throws.
            For Each aSignature In signatures
                Me.Add(aSignature)
            Next

        End Sub


        ''' <summary>
        ''' Remove the signature given by its key
        ''' </summary>
        ''' <param name="key">a unique key of a option within a segment to be removed</param>
        ''' <remarks></remarks>
        Friend Sub Remove(ByVal key As String)

            ' An empty key also throws ArgumentNullException; an unknown key is ignored.
            If String.IsNullOrEmpty(key) Then
                Throw New ArgumentNullException
            End If

            Dim foundSignature As ISignature = _signatures.SingleOrDefault(Function(sig) sig.SignaturKey = key)

            If (Not foundSignature Is Nothing) Then
                _signatures.Remove(foundSignature)
            End If

        End Sub

        ''' <summary>
        ''' Deserialization bypasses the constructor, so OnDeserialization calls this to create an
        ''' empty list when none was read.
        ''' </summary>
        Private Sub InitData()
            If _signatures Is Nothing Then
                _signatures = New List(Of ISignature)()
            End If
        End Sub

        Private Sub OnDeserializing()
            InitData()
        End Sub

        Public Sub OnDeserialization(sender As Object) Implements IDeserializationCallback.OnDeserialization
            OnDeserializing()
        End Sub

        ''' <summary>
        ''' Clone the set
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Clone() As ISignatureSet Implements ISignatureSet.Clone
            ' For Signature items, the copies carry no value and no parent.
            Dim result As New SignatureSet
            For Each aSignature In _signatures
                result.Add(DirectCast(aSignature.Clone(), ISignature))
            Next
            Return result
        End Function

        ''' <summary>
        ''' Check whether a signature key is within the set 
        ''' </summary>
        ''' <param name="key">a nonnull string</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Exists(ByVal key As String) As Boolean Implements ISignatureSet.Exists
            Return _signatures.Any(Function(sig) sig.SignaturKey = key)
        End Function

        ''' <summary>
        ''' The number of signatures
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Count As Integer Implements ISignatureSet.Count
            Get
                Return _signatures.Count
            End Get
        End Property

        ''' <summary>
        ''' Return a signature given by its index
        ''' </summary>
        ''' <param name="index">a nonnull value greater or equal to 0 strictly less than Count</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Item(ByVal index As Integer) As ISignature Implements ISignatureSet.Item
            ' Indices outside 0 to Count - 1 throw ArgumentOutOfRangeException.
            Return _signatures.Item(index)
        End Function

        ''' <summary>
        ''' Get default signature
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property DefaultSignature As ISignature Implements ISignatureSet.DefaultSignature
            Get
                ' Add does not limit defaults: none yields Nothing, and more than one throws
                ' InvalidOperationException.
                Return _signatures.SingleOrDefault(Function(s) s.IsDefault)
            End Get
        End Property

        ''' <summary>
        ''' Return an enumerator that iterate through a collection.
        ''' Modifications affect the set
        ''' </summary>
        ''' <returns>An IEnumerator(Of ISignature) object that can be used to iterate through the collection</returns>
        ''' <remarks></remarks>
        Public Function GetEnumerator() As IEnumerator(Of ISignature) Implements IEnumerable(Of ISignature).GetEnumerator
            ' Adding or removing while enumerating makes the next MoveNext throw
            ' InvalidOperationException.
            Return _signatures.GetEnumerator()
        End Function

        <Obsolete("IEnumerable(Of T) Inherits IEnumerable, so this implementation of GetEnumerator is required.", True)>
        Private Function GetEnumeratorNonGeneric() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function

    End Class

End Namespace
