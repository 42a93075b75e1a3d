' Holds one read-only unit description (enum code, scale factor, offset, precision, display
' strings and a value range) and turns it into a semicolon-separated text row. Write emits the
' data row and the shared WriteHeader emits the matching column names, so both must list the
' fields in the same order. The DataMember attributes sit on the private fields, so data-contract
' serialization stores the backing values directly.
Imports System.Runtime.Serialization
Imports System.Text

<Serializable()>
<DataContract()>
Public Class clsUnit


#Region "Declarations"

  <DataMember()>
  Private _UnitE As clsUnits.eUnit

  <DataMember()>
  Private _Factor As Double

  <DataMember()>
  Private _RangeFormat As String

  <DataMember()>
  Private _Location As String

  <DataMember()>
  Private _Offset As Double

  <DataMember()>
  Private _Precision As Integer

  <DataMember()>
  Private _Title As String

  <DataMember()>
  Private _Unit As String

  <DataMember()>
  Private _LowestValue As Double

  <DataMember()>
  Private _HighestValue As Double

#End Region


#Region "Constructor(s)/Destructor"

  ''' <summary>
  ''' Private, so code outside the class cannot create an instance with every field left at its
  ''' default.
  ''' </summary>
  Private Sub New()

  End Sub

  ''' <summary>
  ''' Only this constructor assigns the fields and every property is ReadOnly, so an instance keeps
  ''' these values for its whole life.
  ''' </summary>
  Friend Sub New(ByVal unitE As clsUnits.eUnit,
                 ByVal factor As Double,
                 ByVal rangeFormat As String,
                 ByVal location As String,
                 ByVal offset As Double,
                 ByVal precision As Integer,
                 ByVal title As String,
                 ByVal unit As String,
                 ByVal lowestValue As Double,
                 ByVal highestValue As Double)
    _UnitE = unitE
    _Factor = factor
    _RangeFormat = rangeFormat
    _Location = location
    _Offset = offset
    _Precision = precision
    _Title = title
    _Unit = unit
    _LowestValue = lowestValue
    _HighestValue = highestValue
  End Sub

#End Region


#Region "Properties"

  Public ReadOnly Property UnitE() As clsUnits.eUnit
    Get
      Return _UnitE
    End Get
  End Property

  Public ReadOnly Property Factor() As Double
    Get
      Return _Factor
    End Get
  End Property

  Public ReadOnly Property RangeFormat() As String
    Get
      Return _RangeFormat
    End Get
  End Property

  Public ReadOnly Property Location() As String
    Get
      Return _Location
    End Get
  End Property

  Public ReadOnly Property Offset() As Double
    Get
      Return _Offset
    End Get
  End Property

  Public ReadOnly Property Precision() As Integer
    Get
      Return _Precision
    End Get
  End Property

  Public ReadOnly Property Title() As String
    Get
      Return _Title
    End Get
  End Property

  Public ReadOnly Property Unit() As String
    Get
      Return _Unit
    End Get
  End Property

  Public ReadOnly Property LowestValue() As Double
    Get
      Return _LowestValue
    End Get
  End Property

  Public ReadOnly Property HighestValue() As Double
    Get
      Return _HighestValue
    End Get
  End Property

#End Region


#Region "Functions"

  ''' <summary>
  ''' Each value, the last included, ends with a semicolon, giving ten separators per row. Without a
  ''' format provider the doubles follow the current culture: a Factor of 0.5 becomes "0.5" under an
  ''' English culture but "0,5" under a German one.
  ''' </summary>
  Public Function Write() As String
    Dim sb As New System.Text.StringBuilder

    ' An enum value is written by its member name when it matches a defined member, otherwise as
    ' its number.
    sb.AppendFormat("{0};", Me.UnitE)
    sb.AppendFormat("{0};", Me.Factor)
    sb.AppendFormat("{0};", Me.RangeFormat)
    sb.AppendFormat("{0};", Me.Location)
    sb.AppendFormat("{0};", Me.Offset)
    sb.AppendFormat("{0};", Me.Precision)
    sb.AppendFormat("{0};", Me.Title)
    sb.AppendFormat("{0};", Me.Unit)
    sb.AppendFormat("{0};", Me.LowestValue)
    sb.AppendFormat("{0};", Me.HighestValue)

    Return sb.ToString
  End Function

  ''' <summary>
  ''' Shared, so the header can be written before any instance exists.
  ''' </summary>
  Public Shared Function WriteHeader() As String
    Dim sb As New System.Text.StringBuilder

    sb.AppendFormat("{0};", "UnitE")
    sb.AppendFormat("{0};", "Factor")
    sb.AppendFormat("{0};", "RangeFormat")
    sb.AppendFormat("{0};", "Location")
    sb.AppendFormat("{0};", "Offset")
    sb.AppendFormat("{0};", "Precision")
    sb.AppendFormat("{0};", "Title")
    sb.AppendFormat("{0};", "Unit")
    sb.AppendFormat("{0};", "LowestValue")
    sb.AppendFormat("{0};", "HighestValue")

    Return sb.ToString
  End Function

#End Region

End Class
