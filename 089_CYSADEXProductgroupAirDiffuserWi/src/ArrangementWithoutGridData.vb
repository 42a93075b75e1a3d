' Holds the editable settings of a diffuser arrangement laid out without a ceiling grid: row and
' device counts, front lengths, spacings A and B, a total device length, four X/Y distances and a
' symmetry flag. Each value lives in a ChangeNotifier wrapper, and the public properties do
' nothing but read and write that wrapper's Value. Every wrapper is bound to one shared action
' that raises PropertyChanged for this instance. InitData builds the wrappers from the constructor
' and again after data-contract deserialization, so a restored object keeps its stored values and
' is wired to its own event.
Option Strict On

Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports CYSADEX.Core
Imports CYSADEX.Productgroup.AirDiffuser.Lib
Imports CommonServiceLocator

''' <summary>
''' The DataContract serializer writes only the DataMember fields. Serializable covers
''' formatter-based serialization, which takes every field not marked NonSerialized. On both paths
''' the notifier fields carry the data, not the properties.
''' </summary>
<Serializable, DataContract>
Public Class ArrangementWithoutGridData
    Implements INotifyPropertyChanged

    ''' <summary>
    ''' NonSerialized keeps the subscriber list out of serialized data. A restored instance
    ''' therefore starts with no handlers, and any bound listener has to subscribe again.
    ''' </summary>
    <NonSerialized> Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
#Region " Fields "

    ''' <summary>
    ''' Each field is a ChangeNotifier, not a plain value. InitData assigns all fourteen of them, so
    ''' once construction or deserialization has finished, every getter below can read .Value
    ''' without a Nothing check.
    ''' </summary>
    <DataMember> Private _IsSymmetric As ChangeNotifier(Of Boolean)
    <DataMember> Private _NumberOfRowsInWidth As ChangeNotifier(Of Integer)
    <DataMember> Private _NumberOfRowsInLength As ChangeNotifier(Of Integer)

    <DataMember> Private _NumberOfInWidth As ChangeNotifier(Of Integer)

    <DataMember> Private _NumberOfInLength As ChangeNotifier(Of Integer)
    <DataMember> Private _FrontLengthInWidth As ChangeNotifier(Of Integer)
    <DataMember> Private _FrontLengthInLength As ChangeNotifier(Of Integer)

    ''' <summary>
    ''' The counts and front lengths above are Integer, while the spacings and distances from here
    ''' on are Double. Under Option Strict On, assigning a Double to an Integer property needs an
    ''' explicit conversion, or it fails at compile time.
    ''' </summary>
    <DataMember> Private _SpacingA As ChangeNotifier(Of Double) 'Abstand A
    <DataMember> Private _SpacingB As ChangeNotifier(Of Double) 'Abstand B 

    <DataMember> Private _TotalLengthOfAllDevices As ChangeNotifier(Of Double)

    <DataMember> Private _DistanceX1 As ChangeNotifier(Of Double)
    <DataMember> Private _DistanceX2 As ChangeNotifier(Of Double)
    <DataMember> Private _DistanceY1 As ChangeNotifier(Of Double)
    <DataMember> Private _DistanceY2 As ChangeNotifier(Of Double)


#End Region

#Region " Properties "

    ''' <summary>
    ''' Every property follows this pattern: the getter reads the wrapper's Value and the setter
    ''' writes it. Any PropertyChanged that follows a set has to come from the wrapper invoking the
    ''' shared action, because the class raises the event nowhere else.
    ''' </summary>
    Public Property NumberOfRowsInWidth() As Integer
        Get
            Return _NumberOfRowsInWidth.Value
        End Get
        Set(ByVal value As Integer)
            _NumberOfRowsInWidth.Value = value
        End Set
    End Property


    Public Property NumberOfRowsInLength() As Integer
        Get
            Return _NumberOfRowsInLength.Value
        End Get
        Set(ByVal value As Integer)
            _NumberOfRowsInLength.Value = value
        End Set
    End Property

    Public Property NumberOfInWidth() As Integer
        Get
            Return _NumberOfInWidth.Value
        End Get
        Set(ByVal value As Integer)
            _NumberOfInWidth.Value = value
        End Set
    End Property
    Public Property NumberOfInLength() As Integer
        Get
            Return _NumberOfInLength.Value
        End Get
        Set(ByVal value As Integer)
            _NumberOfInLength.Value = value
        End Set
    End Property

    Public Property FrontLengthInWidth() As Integer
        Get
            Return _FrontLengthInWidth.Value
        End Get
        Set(ByVal value As Integer)
            _FrontLengthInWidth.Value = value
        End Set
    End Property
    Public Property FrontLengthInLength() As Integer
        Get
            Return _FrontLengthInLength.Value
        End Get
        Set(ByVal value As Integer)
            _FrontLengthInLength.Value = value
        End Set
    End Property

    Public Property SpacingA() As Double
        Get
            Return _SpacingA.Value
        End Get
        Set(ByVal value As Double)
            _SpacingA.Value = value
        End Set
    End Property
    Public Property SpacingB() As Double
        Get
            Return _SpacingB.Value
        End Get
        Set(ByVal value As Double)
            _SpacingB.Value = value
        End Set
    End Property

    Public Property TotalLengthOfAllDevices() As Double
        Get
            Return _TotalLengthOfAllDevices.Value
        End Get
        Set(ByVal value As Double)
            _TotalLengthOfAllDevices.Value = value
        End Set
    End Property

    Public Property DistanceX1() As Double
        Get
            Return _DistanceX1.Value
        End Get
        Set(ByVal value As Double)
            _DistanceX1.Value = value
        End Set
    End Property
    Public Property DistanceX2() As Double
        Get
            Return _DistanceX2.Value
        End Get
        Set(ByVal value As Double)
            _DistanceX2.Value = value
        End Set
    End Property
    Public Property DistanceY1() As Double
        Get
            Return _DistanceY1.Value
        End Get
        Set(ByVal value As Double)
            _DistanceY1.Value = value
        End Set
    End Property
    Public Property DistanceY2() As Double
        Get
            Return _DistanceY2.Value
        End Get
        Set(ByVal value As Double)
            _DistanceY2.Value = value
        End Set
    End Property

    ''' <summary>
    ''' This setter touches only its own wrapper. Nothing in this class ties the flag to the X1/X2
    ''' or Y1/Y2 distances, so keeping them consistent is up to callers.
    ''' </summary>
    Public Property IsSymmetric As Boolean
        Get
            Return _IsSymmetric.Value
        End Get
        Set(ByVal value As Boolean)
            _IsSymmetric.Value = value
        End Set
    End Property


#End Region

#Region " Construction "
    ''' <summary>
    ''' On a fresh instance every wrapper field is still Nothing. InitData therefore takes the first
    ''' branch of every check and creates each notifier without an explicit starting value.
    ''' </summary>
    Public Sub New()
        InitData()
    End Sub

    ''' <summary>
    ''' Runs in two situations: from New, where every field is Nothing, and from OnDeserialized,
    ''' where the serializer has filled the fields without calling New. The Is Nothing test picks
    ''' the case for each field. In the second case the old wrapper's Value seeds its replacement,
    ''' so a stored SpacingA of 1.5 becomes a new notifier holding 1.5. A member absent from the
    ''' serialized data stays Nothing and gets a fresh wrapper, which keeps its getter from failing.
    ''' </summary>
    Private Sub InitData()
        ' One delegate is created and shared by all fourteen wrappers, so every notification goes
        ' through the same RaiseEvent on this instance.
        Dim action As Action(Of String) = CreateAction()

        If _NumberOfInWidth Is Nothing Then
            ' The wrapper is given a lambda returning the property, plus the action. The lambda
            ' reads this same field through the getter, so it can only return a value once this
            ' assignment has completed.
            _NumberOfInWidth = New ChangeNotifier(Of Integer)(Function() NumberOfInWidth, action)
        Else
            _NumberOfInWidth = New ChangeNotifier(Of Integer)(Function() NumberOfInWidth, action, _NumberOfInWidth.Value)
        End If

        If _NumberOfInLength Is Nothing Then
            _NumberOfInLength = New ChangeNotifier(Of Integer)(Function() NumberOfInLength, action)
        Else
            _NumberOfInLength = New ChangeNotifier(Of Integer)(Function() NumberOfInLength, action, _NumberOfInLength.Value)
        End If

        If _NumberOfRowsInWidth Is Nothing Then
            _NumberOfRowsInWidth = New ChangeNotifier(Of Integer)(Function() NumberOfRowsInWidth, action)
        Else
            _NumberOfRowsInWidth = New ChangeNotifier(Of Integer)(Function() NumberOfRowsInWidth, action, _NumberOfRowsInWidth.Value)
        End If


        If _NumberOfRowsInLength Is Nothing Then
            _NumberOfRowsInLength = New ChangeNotifier(Of Integer)(Function() NumberOfRowsInLength, action)
        Else
            _NumberOfRowsInLength = New ChangeNotifier(Of Integer)(Function() NumberOfRowsInLength, action, _NumberOfRowsInLength.Value)
        End If

        If _FrontLengthInWidth Is Nothing Then
            _FrontLengthInWidth = New ChangeNotifier(Of Integer)(Function() FrontLengthInWidth, action)
        Else
            _FrontLengthInWidth = New ChangeNotifier(Of Integer)(Function() FrontLengthInWidth, action, _FrontLengthInWidth.Value)
        End If

        If _FrontLengthInLength Is Nothing Then
            _FrontLengthInLength = New ChangeNotifier(Of Integer)(Function() FrontLengthInLength, action)
        Else
            _FrontLengthInLength = New ChangeNotifier(Of Integer)(Function() FrontLengthInLength, action, _FrontLengthInLength.Value)
        End If

        If _SpacingA Is Nothing Then
            _SpacingA = New ChangeNotifier(Of Double)(Function() SpacingA, action)
        Else
            _SpacingA = New ChangeNotifier(Of Double)(Function() SpacingA, action, _SpacingA.Value)
        End If

        If _SpacingB Is Nothing Then
            _SpacingB = New ChangeNotifier(Of Double)(Function() SpacingB, action)
        Else
            _SpacingB = New ChangeNotifier(Of Double)(Function() SpacingB, action, _SpacingB.Value)
        End If

        If _IsSymmetric Is Nothing Then
            _IsSymmetric = New ChangeNotifier(Of Boolean)(Function() IsSymmetric, action)
        Else
            _IsSymmetric = New ChangeNotifier(Of Boolean)(Function() IsSymmetric, action, _IsSymmetric.Value)
        End If

        If _TotalLengthOfAllDevices Is Nothing Then
            _TotalLengthOfAllDevices = New ChangeNotifier(Of Double)(Function() TotalLengthOfAllDevices, action)
        Else
            _TotalLengthOfAllDevices = New ChangeNotifier(Of Double)(Function() TotalLengthOfAllDevices, action, _TotalLengthOfAllDevices.Value)
        End If

        If _DistanceX1 Is Nothing Then
            _DistanceX1 = New ChangeNotifier(Of Double)(Function() DistanceX1, action)
        Else
            _DistanceX1 = New ChangeNotifier(Of Double)(Function() DistanceX1, action, _DistanceX1.Value)
        End If

        If _DistanceX2 Is Nothing Then
            _DistanceX2 = New ChangeNotifier(Of Double)(Function() DistanceX2, action)
        Else
            _DistanceX2 = New ChangeNotifier(Of Double)(Function() DistanceX2, action, _DistanceX2.Value)
        End If

        If _DistanceY1 Is Nothing Then
            _DistanceY1 = New ChangeNotifier(Of Double)(Function() DistanceY1, action)
        Else
            _DistanceY1 = New ChangeNotifier(Of Double)(Function() DistanceY1, action, _DistanceY1.Value)
        End If

        If _DistanceY2 Is Nothing Then
            _DistanceY2 = New ChangeNotifier(Of Double)(Function() DistanceY2, action)
        Else
            _DistanceY2 = New ChangeNotifier(Of Double)(Function() DistanceY2, action, _DistanceY2.Value)
        End If

    End Sub

    ''' <summary>
    ''' Data-contract deserialization does not run the constructor. This callback is therefore where
    ''' the wrappers are rebuilt and reconnected to this instance's PropertyChanged action.
    ''' </summary>
    <OnDeserialized>
    Private Sub OnDeserialized(ByVal context As StreamingContext)
        InitData()
    End Sub
#End Region
    ''' <summary>
    ''' Protected, so derived classes can obtain the same notification delegate. The Sub lambda
    ''' captures Me and raises PropertyChanged with whatever name it is given. For example, passing
    ''' "SpacingA" produces PropertyChangedEventArgs whose PropertyName is "SpacingA".
    ''' </summary>
    Protected Function CreateAction() As Action(Of String)
        Dim action = Sub(propertyName As String) RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        Return action
    End Function
End Class
