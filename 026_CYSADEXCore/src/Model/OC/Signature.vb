Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Enumeration
Imports System.Runtime.Serialization

Namespace Model.OC

    ''' <summary>
    ''' Signature of a segment view
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable()>
    <Global.System.Runtime.Serialization.DataContract()>
    Public Class Signature

        Implements ICloneable, ISignature

        ''' <summary>
        ''' The key must be unique within one segment; SignatureSet.Add enforces this.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMember()>
        Private _SignatureKey As String
        <Global.System.Runtime.Serialization.DataMember()>
        Private _Value As Object

        <Global.System.Runtime.Serialization.DataMember()>
        Private _Title As String

        <Global.System.Runtime.Serialization.DataMember()>
        Private _Range As String
        <Global.System.Runtime.Serialization.DataMember()>
        Private _Description As String

        <Global.System.Runtime.Serialization.DataMember()>
        Private _Presentation As String
        <Global.System.Runtime.Serialization.DataMember()>
        Private _State As AccessStateSignature
        <Global.System.Runtime.Serialization.DataMember()>
        Private _IsDefault As Boolean

        <Global.System.Runtime.Serialization.DataMember()>
        Private _Parent As ISegmentView

        <Global.System.Runtime.Serialization.DataMember()>
        Private _GenConvPresentation As String
        <Global.System.Runtime.Serialization.DataMember()>
        Private _GenConvTargetReference As String

        <Global.System.Runtime.Serialization.DataMember()>
        Private _RelevantCAD As Boolean
        ''' <summary>
        ''' A signature with this key is dynamic. IsDynamic compares against it, and
        ''' SetCurrentSignature reruns the rules for it even when it is already current.
        ''' </summary>
        Public Shared ReadOnly DYNAMIC_SIGNATURE As String = "DYNAMIC"

        ''' <summary>
        ''' Used by Clone, which fills the fields through an object initializer.
        ''' </summary>
        Private Sub New()
        End Sub

        ''' <summary>
        ''' Value and parent are not set here. The value stays Nothing until SetValue is called, and
        ''' the parent is set when a segment view adds the signature.
        ''' </summary>
        Public Sub New(ByVal signatureKey As String, ByVal presentation As String, ByVal title As String, ByVal description As String, ByVal range As String, ByVal state As AccessStateSignature, ByVal isDefault As Boolean, ByVal genConvPresentation As String, ByVal genConvTargetReference As String, ByVal relevantCAD As Boolean)
            Me._SignatureKey = signatureKey
            Me._Title = title
            Me._Range = range
            Me._Description = description
            Me._Presentation = presentation
            Me._State = state
            Me._IsDefault = isDefault
            Me._GenConvTargetReference = genConvTargetReference
            Me._GenConvPresentation = genConvPresentation
            Me._RelevantCAD = relevantCAD
        End Sub

        ''' <summary>
        ''' Sets the state. Used by binary signatures
        ''' </summary>
        ''' <param name="state"> The state </param>
        ''' <remarks></remarks>
        Public Sub SetState(ByVal state As AccessStateSignature)
            Me._State = state
        End Sub

        ''' <summary>
        ''' Gets the description of the signature
        ''' </summary>
        ''' <value> The description of the option</value>
        ''' <returns> The description of the option</returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Description As String Implements ISignature.Description
            Get
                Return Me._Description
            End Get
        End Property

        ''' <summary>
        ''' Gets the presentation of the signature. The presentation is the text that is human readable.
        ''' In most of the cases the KEY is different from the PRESENTATION.
        ''' For dynamic options, the value of the signature is utilized as presentation.         
        ''' </summary>
        ''' <value> The presentation of the signature</value>
        ''' <returns> The presentation of the signature</returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Presentation As String Implements ISignature.Presentation
            Get
                Return Me._Presentation
            End Get
        End Property

        ''' <summary>
        ''' Gets the range of the dynamic signature
        ''' </summary>
        ''' <value> The range of the signature</value>
        ''' <returns> The range of the dynamic signature</returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Range As String Implements ISignature.Range
            Get
                Return Me._Range
            End Get
        End Property

        ''' <summary>
        ''' Gets the title of the signature. 
        ''' </summary>
        ''' <value> The signature title</value>
        ''' <returns> The option title</returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Title As String Implements ISignature.Title
            Get
                Return Me._Title
            End Get
        End Property

        ''' <summary>
        ''' Gets whether the signature is relevant for CAD
        ''' </summary>
        ''' <value> The flag relevant for CAD</value>
        ''' <returns> The flag relevant for CAD</returns>
        ''' <remarks></remarks>
        Public ReadOnly Property RelevantCAD As Boolean Implements ISignature.RelevantCAD
            Get
                Return Me._RelevantCAD
            End Get
        End Property

        ''' <summary>
        ''' Gets the unique (within a segment) signature key has attribute that can be used to modify the value
        ''' </summary>
        ''' <value> The unique signature key</value>
        ''' <returns> The unique signature key</returns>
        ''' <remarks></remarks>
        Public ReadOnly Property SignaturKey As String Implements ISignature.SignaturKey
            Get
                Return Me._SignatureKey
            End Get
        End Property

        ''' <summary>
        ''' Gets the state of the signature
        ''' </summary>
        ''' <value> The state of the signature</value>
        ''' <returns> The state of the signature</returns>
        ''' <remarks></remarks>
        Public ReadOnly Property State As AccessStateSignature Implements ISignature.State
            Get
                Return Me._State
            End Get
        End Property

        ''' <summary>
        ''' Gets whether the signature is default or not
        ''' </summary>
        ''' <value> The default flag</value>
        ''' <returns> The default flag</returns>
        ''' <remarks></remarks>
        Public ReadOnly Property IsDefault As Boolean Implements ISignature.IsDefault
            Get
                Return Me._IsDefault
            End Get
        End Property

        ''' <summary>
        ''' Gets whether value can be entered in CYSADEX or not
        ''' </summary>
        ''' <value> The is dynamic flag</value>
        ''' <returns> The is dynamic flag</returns>
        ''' <remarks></remarks>
        Public ReadOnly Property IsDynamic As Boolean Implements ISignature.IsDynamic
            Get
                ' Decided by the key alone; title, value and presentation play no part.
                Return Me._SignatureKey = Signature.DYNAMIC_SIGNATURE
            End Get
        End Property

        ''' <summary>
        ''' Gets the Value
        ''' </summary>
        ''' <typeparam name="T"></typeparam>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetValue(Of T)() As T Implements ISignature.GetValue
            ' CType to a type parameter performs no value conversion. A stored Integer read as
            ' String throws InvalidCastException instead of yielding its text.
            Return CType(Me._Value, T)
        End Function

        ''' <summary>
        ''' Sets the Value
        ''' </summary>
        ''' <typeparam name="T"></typeparam>
        ''' <param name="value"></param>
        ''' <remarks></remarks>
        Public Sub SetValue(Of T)(ByVal value As T) Implements ISignature.SetValue
            ' The value is stored as Object without its type; T is checked only when GetValue
            ' reads it back.
            Me._Value = value
        End Sub

        ''' <summary>
        ''' Sets the description of the signature
        ''' </summary>
        ''' <param name="description"> The new description</param>
        ''' <remarks></remarks>
        Public Sub SetDescription(ByVal description As String) Implements ISignature.SetDescription
            Me._Description = description
        End Sub

        ''' <summary>
        ''' Sets the title of the signature
        ''' </summary>
        ''' <param name="title"> The new title of the signature</param>
        ''' <remarks></remarks>
        Public Sub SetSignatureTitle(ByVal title As String) Implements ISignature.SetSignatureTitle
            Me._Title = title
        End Sub

        ''' <summary>
        ''' Clones this instance
        ''' </summary>
        ''' <returns> Returns a copy of the signatures</returns>
        ''' <remarks></remarks>
        Public Function Clone() As Object Implements ICloneable.Clone
            ' Value and parent are not copied, so the clone starts with a Nothing value and no
            ' parent.
            Dim result As New Signature With {._SignatureKey = Me._SignatureKey, ._Title = Me._Title, ._Range = Me._Range, ._Description = Me._Description, ._Presentation = Me._Presentation, ._State = Me._State, ._IsDefault = Me._IsDefault, ._GenConvPresentation = Me._GenConvPresentation, ._GenConvTargetReference = Me._GenConvTargetReference, ._RelevantCAD = Me._RelevantCAD}
            Return result
        End Function

        ''' <summary>
        ''' Converts the signature to its string representation
        ''' </summary>
        ''' <returns> The string representation of the signature</returns>
        ''' <remarks></remarks>
        Public Overrides Function ToString() As String
            ' For example, key K1, presentation 10 mm and title Length give K1|'10 mm'|Length.
            Return (Me.SignaturKey & "|'" & Me.Presentation & "'|" & Me.Title)
        End Function

        ''' <summary>
        ''' gets the Parent Object
        ''' </summary>
        ''' <value>Returns the segment or part or option it belongs to</value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Parent As ISegmentView Implements ISignature.Parent
            Get
                Return _Parent
            End Get
        End Property

        ''' <summary>
        ''' Called by SegmentView.AddSignature; removing the signature from a set does not reset it.
        ''' </summary>
        Public Sub SetParent(ByVal parent As ISegmentView) Implements ISignature.SetParent
            _Parent = parent
        End Sub

        ''' <summary>
        ''' Sets the presentation of the signature
        ''' </summary>
        ''' <param name="presentation"></param>
        ''' <remarks></remarks>
        Public Sub SetPresentation(presentation As String)
            _Presentation = presentation
        End Sub

        ''' <summary>
        ''' Null and empty presentations both yield Nothing; otherwise a separate string instance is
        ''' returned.
        ''' </summary>
        Friend Function GetPresentationCopy() As String
            Return If(String.IsNullOrEmpty(_Presentation), Nothing, String.Copy(_Presentation))
        End Function

        ''' <summary>
        ''' Gets the General Conversion Target Reference 
        ''' </summary>
        ''' <value>Returns the Signature genConvTargetReference </value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property GenConvTargetReference As String Implements ISignature.GenConvTargetReference
            Get
                Return Me._GenConvTargetReference
            End Get
        End Property


        ''' <summary>
        ''' Gets the General Conversion Target Presentation
        ''' </summary>
        ''' <value>Returns the Signature Genconv Presentation </value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property GenConvPresentation As String Implements ISignature.GenConvPresentation
            Get
                Return Me._GenConvPresentation
            End Get
        End Property
    End Class

End Namespace
