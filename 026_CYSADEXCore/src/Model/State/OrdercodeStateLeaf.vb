' Stores the state of one order code leaf, kept in the OrdercodeState leaf list. The Friend
' constructor fixes the identity fields: leaf key, parent key, signature key, access state and
' signature states. After that they are read-only. The value and display fields (Min, Max,
' StepWidth, IsVisible, Value, Presentation, OptionTitle and LockUi) are set afterwards through
' their setters. Every backing field is a DataMember, so the whole leaf round-trips through data
' contract serialization.
Imports CYSADEX.Core.Model.IState
Imports CYSADEX.Core.Model.Enumeration
Imports System.Runtime.Serialization

Namespace Model.State

    <Serializable()>
    <System.Runtime.Serialization.DataContract()>
    Public Class OrdercodeStateLeaf
        Implements IOrdercodeStateLeaf


        ''' <summary>
        ''' Set only by the constructor; no member changes it afterwards.
        ''' </summary>
        <System.Runtime.Serialization.DataMember()>
        Private _KeyLeaf As String

        Public ReadOnly Property KeyLeaf() As String Implements IOrdercodeStateLeaf.KeyLeaf
            Get
                Return _KeyLeaf
            End Get
        End Property

        <System.Runtime.Serialization.DataMember()>
        Private _KeyParent As String

        Public ReadOnly Property KeyParent() As String Implements IOrdercodeStateLeaf.KeyParent
            Get
                Return _KeyParent
            End Get

        End Property

        <System.Runtime.Serialization.DataMember()>
        Private _KeySignature As String

        Public ReadOnly Property KeySignature() As String Implements IOrdercodeStateLeaf.KeySignature
            Get
                Return _KeySignature
            End Get
        End Property

        <System.Runtime.Serialization.DataMember()>
        Private _StateLeaf As AccessState


        Public ReadOnly Property StateLeaf() As AccessState Implements IOrdercodeStateLeaf.StateLeaf
            Get
                Return _StateLeaf
            End Get
        End Property

        ''' <summary>
        ''' Kept as one string exactly as passed to the constructor; nothing here splits or checks
        ''' it.
        ''' </summary>
        <System.Runtime.Serialization.DataMember()>
        Private _SignatureStates As String

        Public ReadOnly Property SignatureStates() As String Implements IOrdercodeStateLeaf.SignatureStates
            Get
                Return _SignatureStates
            End Get
        End Property

        ''' <summary>
        ''' Nullable, so Nothing means no maximum was given, which differs from an explicit 0.0; Min
        ''' and StepWidth follow the same rule.
        ''' </summary>
        <System.Runtime.Serialization.DataMember()>
        Private _Max As Double?

        Public Property Max() As Double? Implements IOrdercodeStateLeaf.Max
            Get
                Return _Max
            End Get
            Set(value As Double?)
                _Max = value
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Private _Min As Double?

        Public Property Min() As Double? Implements IOrdercodeStateLeaf.Min
            Get
                Return _Min
            End Get
            Set(value As Double?)
                _Min = value
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Private _StepWidth As Double?


        Public Property StepWidth() As Double? Implements IOrdercodeStateLeaf.StepWidth
            Get
                Return _StepWidth
            End Get
            Set(value As Double?)
                _StepWidth = value
            End Set
        End Property

        ''' <summary>
        ''' The constructor does not set this, so a new leaf is not visible until IsVisible is set
        ''' True.
        ''' </summary>
        <System.Runtime.Serialization.DataMember()>
        Private _IsVisible As Boolean

        Public Property IsVisible() As Boolean Implements IOrdercodeStateLeaf.IsVisible
            Get
                Return _IsVisible
            End Get
            Set(value As Boolean)
                _IsVisible = value
            End Set
        End Property

        ''' <summary>
        ''' Typed Object, so data contract serialization handles it only if the serializer knows the
        ''' runtime type of the stored value.
        ''' </summary>
        <System.Runtime.Serialization.DataMember()>
        Private _Value As Object

        Public Property Value() As Object Implements IOrdercodeStateLeaf.Value
            Get
                Return _Value
            End Get
            Set(value As Object)
                _Value = value
            End Set
        End Property

        ''' <summary>
        ''' Free text; nothing in this class derives it from Value.
        ''' </summary>
        <System.Runtime.Serialization.DataMember()>
        Private _Presentation As String


        Public Property Presentation() As String Implements IOrdercodeStateLeaf.Presentation
            Get
                Return _Presentation
            End Get
            Set(value As String)
                _Presentation = value
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Private _OptionTitle As String

        Public Property OptionTitle() As String Implements IOrdercodeStateLeaf.OptionTitle
            Get
                Return _OptionTitle
            End Get
            Set(value As String)
                _OptionTitle = value
            End Set
        End Property

        ''' <summary>
        ''' False is not written to the data, and a missing element reads back as False.
        ''' </summary>
        <System.Runtime.Serialization.DataMember(IsRequired:=False, EmitDefaultValue:=False)>
        Private _LockUi As Boolean

        Public Property LockUi() As Boolean Implements IOrdercodeStateLeaf.LockUi
            Get
                Return _LockUi
            End Get
            Set(value As Boolean)
                _LockUi = value
            End Set
        End Property

        ''' <summary>
        ''' Sets only the identity fields, so Min, Max and StepWidth start as Nothing, IsVisible and
        ''' LockUi as False, and Value, Presentation and OptionTitle as Nothing.
        ''' </summary>
        Friend Sub New(ByVal aKeyLeaf As String, ByVal aKeyParent As String, ByVal aKeySignature As String, ByVal aStateLeaf As AccessState, ByVal aSignatureStates As String)
            MyBase.New()

            _KeyLeaf = aKeyLeaf
            _KeyParent = aKeyParent
            _KeySignature = aKeySignature
            _StateLeaf = aStateLeaf
            _SignatureStates = aSignatureStates
        End Sub


    End Class

End Namespace
