' Holds the context of an order code: market area, series name and numeric id, rule set name,
' version, and parent series and order code. It also keeps an ordered list of per-leaf states
' added with AddState. Only the Friend constructor sets the context, and no public member changes
' it. GetStates and LeafStates return the internal list itself, so a caller's changes alter this
' state. The version is kept as text and parsed only when GetVersion is called.
Imports CYSADEX.Core.Model.IState
Imports System.Runtime.Serialization

Namespace Model.State
    ''' <summary>
    ''' Dieser Status stellt alle Informationen und Eigenschaften bereit, die 
    ''' zum Einbinden des Produkts in eine Bestellung erforderlich sind.
    ''' </summary>
    <Serializable()>
    <System.Runtime.Serialization.DataContract()>
    Public Class OrdercodeState
        Implements IOrdercodeState


        <System.Runtime.Serialization.DataMember()>
        Private _leafStates As List(Of IOrdercodeStateLeaf)

        ''' <summary>
        ''' The version is stored exactly as given, so Nothing or "" makes GetVersion return Nothing
        ''' later.
        ''' </summary>
        Friend Sub New(ByVal aMarketArea As Integer, ByVal aSerie As String, ByVal aSerieId As Int32, ByVal ruleSetName As String, ByVal version As String, parentSeries As String, parentOrdercode As String)
            MyBase.New()

            ' The only place the list is created; deserialization restores it from the data rather
            ' than through this constructor.
            _leafStates = New List(Of IOrdercodeStateLeaf)

            _MarketArea = aMarketArea
            _Serie = aSerie
            _SerieId = aSerieId
            _Version = version
            ' A null or empty rule set name leaves the field at its String.Empty default instead
            ' of overwriting it.
            If Not String.IsNullOrEmpty(ruleSetName) Then
                _RuleSetName = ruleSetName
            End If
            _ParentSeries = parentSeries
            _ParentOrdercode = parentOrdercode
        End Sub

        ''' <summary>
        ''' Appends with no check for duplicates, so the same leaf can be added twice and insertion
        ''' order is kept.
        ''' </summary>
        Public Sub AddState(ByVal leafState As IOrdercodeStateLeaf) Implements IOrdercodeState.AddState
            _leafStates.Add(leafState)
        End Sub

        ''' <summary>
        ''' Returns the live internal list, not a copy.
        ''' </summary>
        Public Function GetStates() As List(Of IOrdercodeStateLeaf) Implements IOrdercodeState.GetStates
            Return _leafStates
        End Function

#Region "Membervariables"


        <System.Runtime.Serialization.DataMember()>
        Private _MarketArea As Integer

        ''' <summary>
        ''' Marktgebiet für dessen Bereich dieses Produkt zugelassen ist.
        ''' Definiert über KeyLeave 'tdMarketArea', ValueId
        ''' </summary>
        Public ReadOnly Property MarketArea() As Integer Implements IOrdercodeState.MarketArea
            Get
                Return _MarketArea
            End Get
        End Property

        ''' <summary>
        ''' With EmitDefaultValue False, 0 is not written, and a missing element reads back as 0.
        ''' </summary>
        <System.Runtime.Serialization.DataMember(IsRequired:=False, EmitDefaultValue:=False)>
        Private _SerieId As Int32


        ''' <summary>
        ''' Die _Id der Serie in der Kurzform
        ''' Definiert über KeyPart 'tdSerie'
        ''' </summary>
        Public ReadOnly Property SerieId() As String Implements IOrdercodeState.SerieId
            Get
                ' The numeric id is turned into text on each read, for example 42 becomes "42".
                Return CStr(_SerieId)
            End Get

        End Property

        <System.Runtime.Serialization.DataMember()>
        Private _Serie As String

        ''' <summary>
        ''' Die Serie als Text in der Kurzform
        ''' Definiert über KeyPart 'tdSerie'
        ''' </summary>
        Public ReadOnly Property Serie() As String Implements IOrdercodeState.Serie
            Get
                Return _Serie
            End Get
        End Property

        <System.Runtime.Serialization.DataMember()>
        Private _RuleSetName As String = String.Empty

        ''' <summary>
        ''' Gibt den Name des Regelsatzes zurück.
        ''' </summary>
        Public ReadOnly Property RuleSetName() As String Implements IOrdercodeState.RuleSetName
            Get
                Return _RuleSetName
            End Get
        End Property

        <System.Runtime.Serialization.DataMember()>
        Private _Version As String = String.Empty

        ''' <summary>
        ''' Nothing is left out of the serialized data, and a missing element reads back as Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMember(IsRequired:=False, EmitDefaultValue:=False)>
        Private _ParentSeries As String

        Public ReadOnly Property ParentSeries() As String Implements IOrdercodeState.ParentSeries
            Get
                Return _ParentSeries
            End Get
        End Property

        <System.Runtime.Serialization.DataMember(IsRequired:=False, EmitDefaultValue:=False)>
        Private _ParentOrdercode As String

        Public ReadOnly Property ParentOrdercode() As String Implements IOrdercodeState.ParentOrdercode
            Get
                Return _ParentOrdercode
            End Get
        End Property

        ''' <summary>
        ''' Returns the same list instance as GetStates.
        ''' </summary>
        Public ReadOnly Property LeafStates() As List(Of IOrdercodeStateLeaf)
            Get
                Return _leafStates
            End Get
        End Property
#End Region


        ''' <summary>
        ''' System.Version needs at least major.minor. "2.1.0" gives 2.1.0, while "2" throws
        ''' ArgumentException and non-numeric parts throw FormatException.
        ''' </summary>
        Public Function GetVersion() As System.Version Implements IOrdercodeState.GetVersion
            If String.IsNullOrEmpty(_Version) Then
                Return Nothing
            End If
            Return New Version(_Version)
        End Function

    End Class

End Namespace
