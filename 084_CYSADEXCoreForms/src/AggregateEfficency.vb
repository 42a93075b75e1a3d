''' <summary>
''' Holds one aggregate's name together with a minimum and four separate maxima, V1 through V4, as
''' plain read-write properties with no validation or derived values. The parameterless constructor
''' leaves the name Nothing and every number at 0, while the six-argument constructor assigns all
''' six in one call.
''' </summary>
Public Class AggregateEfficency

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Arguments map by position: min goes to Minimum, and max1 to max4 go to V1Maximum to
    ''' V4Maximum. Nothing checks that the minimum is below any maximum.
    ''' </summary>
    Public Sub New(ByVal aggregateName As String, ByVal min As Double, ByVal max1 As Double, ByVal max2 As Double, ByVal max3 As Double, ByVal max4 As Double)
        Me.AggregateName = aggregateName
        Me.Minimum = min
        Me.V1Maximum = max1
        Me.V2Maximum = max2
        Me.V3Maximum = max3
        Me.V4Maximum = max4
    End Sub

    Private _AggregateName As String
    Public Property AggregateName() As String
        Get
            Return _AggregateName
        End Get
        Set(ByVal value As String)
            _AggregateName = value
        End Set
    End Property

    Private _Minimum As Double
    Public Property Minimum() As Double
        Get
            Return _Minimum
        End Get
        Set(ByVal value As Double)
            _Minimum = value
        End Set
    End Property

    Private _V1Maximum As Double
    Public Property V1Maximum() As Double
        Get
            Return _V1Maximum
        End Get
        Set(ByVal value As Double)
            _V1Maximum = value
        End Set
    End Property

    Private _V2Maximum As Double
    Public Property V2Maximum() As Double
        Get
            Return _V2Maximum
        End Get
        Set(ByVal value As Double)
            _V2Maximum = value
        End Set
    End Property

    Private _V3Maximum As Double
    Public Property V3Maximum() As Double
        Get
            Return _V3Maximum
        End Get
        Set(ByVal value As Double)
            _V3Maximum = value
        End Set
    End Property

    Private _V4Maximum As Double
    Public Property V4Maximum() As Double
        Get
            Return _V4Maximum
        End Get
        Set(ByVal value As Double)
            _V4Maximum = value
        End Set
    End Property

End Class
