Imports System
Imports System.Runtime.Serialization
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Globalization
Imports NLog
Imports Tools.Interchange

''' <summary>
''' Represents a value that is given in doubles with a specifyed SI unit, a SystemOfUnits and a displayed SystemOfUnits.
''' </summary>
''' <remarks>
''' Contains definitions for the comparison operators that are used to test for equality, inequality, less than, and greater than.
''' </remarks>
<Serializable()>
Public Class UnitValue
    Implements IComparable(Of UnitValue)
    Implements IComparable
    Implements IXmlSerializable
    Implements IDisposable

#Region " DEFINITIONS "

#Region " Logging "
    Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(UnitValue).FullName)
    Private Shared ReadOnly LogType As String = "UnitValue"
#End Region

#End Region

#Region " CONSTRUCTOR "

    <DataMember()> Private _Value As Double
    <DataMember()> Private _Unit As clsUnits.eUnit
    <DataMember()> Private _SystemOfUnits As CYSADEXGlobalization.SystemOfUnits
    <DataMember()> Private _ShowUnit As Boolean
    <DataMember()> Private _DisplaySystemOfUnits As CYSADEXGlobalization.SystemOfUnits
    <DataMember()> Private _DisplayCulture As CultureInfo
    <DataMember()> Private _CurrentValue As Double
    <DataMember()> Private _CurrentValueString As String
    <DataMember()> Private _CurrentUnitString As String

#End Region

#Region " PROPERTIES "

    ''' <summary>
    ''' Gets the UnitValue value contained in this instance.
    ''' </summary>
    ''' <value>the UnitValue value contained in this instance</value>
    Public ReadOnly Property Value() As Double
        Get
            Return _Value
        End Get
    End Property


    ''' <summary>
    ''' Returns the contained value converted into another SystemOfUnits.
    ''' </summary>
    ''' <param name="systemOfUnits">SystemOfUnits to convert your contained value into.</param>
    ''' <value>the contained value converted into another SystemOfUnits</value>
    ''' <returns>returns a double</returns>
    ''' <exception cref="CYSADEXException">
    ''' CYSADEX-19001: UnitValue does not exists in UnitManager.<br/>
    ''' </exception>
    Default Public ReadOnly Property ValueAs(systemOfUnits As CYSADEXGlobalization.SystemOfUnits) As Double
        Get
            Dim oUnit1 As New clsUnits(_SystemOfUnits.ShortCut)
            Dim unitToFactor1 As Double = oUnit1.Factor(_Unit)
            Dim unitToOffset1 As Double = oUnit1.Offset(_Unit)

            Dim oUnit2 As New clsUnits(systemOfUnits.ShortCut)
            Dim unitToFactor2 As Double = oUnit2.Factor(_Unit)
            Dim unitToOffset2 As Double = oUnit2.Offset(_Unit)

            Return ((_Value / unitToFactor1 - unitToOffset1) * unitToFactor2 + unitToOffset2)
        End Get

    End Property


    ''' <summary>
    ''' Gets the UnitValue that is currently displayed.
    ''' </summary>
    ''' <value>the UnitValue value that is currently displayed</value>
    Public ReadOnly Property CurrentValue() As Double
        Get
            Return _CurrentValue
        End Get
    End Property

#End Region


#Region " METHODS "


    ''' <summary>
    ''' For XML-Serialisation
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetSchema() As XmlSchema Implements IXmlSerializable.GetSchema
        'GetSchema() is reserved and should always return a null reference:
        'http://msdn.microsoft.com/library/en-us/cpref/html/frlrfSystemXmlSerializationIXmlSerializableClassGetSchemaTopic.asp
        Return Nothing
    End Function

    ''' <summary>
    ''' For XML-Serialisation
    ''' </summary>
    ''' <param name="reader"></param>
    ''' <remarks></remarks>
    Public Sub ReadXml(reader As XmlReader) Implements IXmlSerializable.ReadXml
        Dim binaryFormatter As BinaryFormatter = New BinaryFormatter() With {.Binder = New CYSADEX.Core.Extensions.KnownTypesBinder()}
        Dim valueAsByteArray As Byte() = Convert.FromBase64String(reader.ReadElementString())

        Using memoryStream As MemoryStream = New MemoryStream()
            memoryStream.Write(valueAsByteArray, 0, valueAsByteArray.Count)
            memoryStream.Seek(0, SeekOrigin.Begin)
            Dim loadedObject As UnitValue = CType(binaryFormatter.Deserialize(memoryStream), UnitValue)
            _Value = loadedObject._Value
            _Unit = loadedObject._Unit
            _SystemOfUnits = loadedObject._SystemOfUnits
            _ShowUnit = loadedObject._ShowUnit
            _DisplaySystemOfUnits = loadedObject._DisplaySystemOfUnits
            _DisplayCulture = loadedObject._DisplayCulture

            _CurrentValue = loadedObject._CurrentValue
            _CurrentValueString = loadedObject._CurrentValueString
            _CurrentUnitString = loadedObject._CurrentUnitString

        End Using
    End Sub


    ''' <summary>
    ''' For XML-Serialisation
    ''' </summary>
    ''' <param name="writer"></param>
    ''' <remarks></remarks>
    Public Sub WriteXml(writer As XmlWriter) Implements IXmlSerializable.WriteXml

        Dim binaryFormatter As BinaryFormatter = New BinaryFormatter()
        Dim valueAsBase64String As String

        Using memoryStream As MemoryStream = New MemoryStream()
            binaryFormatter.Serialize(memoryStream, Me)
            memoryStream.Seek(0, SeekOrigin.Begin)
            valueAsBase64String = Convert.ToBase64String(memoryStream.ToArray())
        End Using

        writer.WriteElementString("UnitValueBinaryData", valueAsBase64String)
    End Sub


    Public Sub New()

    End Sub

    ''' <summary>
    ''' Initializes a new instance.
    ''' </summary>
    ''' <param name="value">the value to be displayed</param>
    ''' <param name="unit">the unit of your value</param>
    ''' <param name="systemOfUnits">the SystemOfUnits of your value</param>
    ''' <param name="displaySystemOfUnits">the SystemOfUnits that should be shown</param>
    ''' <param name="displayCulture">the culture in that the output should be shown. if left blank CultureInfo.InvariantCulture will be used</param>
    ''' <param name="showUnit">true: unit will be displayed behind the value<br/>false: unit will not be displayed (default value)</param>
    Public Sub New(value As Double, unit As Tools.Interchange.clsUnits.eUnit, systemOfUnits As CYSADEXGlobalization.SystemOfUnits, displaySystemOfUnits As CYSADEXGlobalization.SystemOfUnits, Optional displayCulture As CultureInfo = Nothing, Optional showUnit As Boolean = False)
        _Value = value
        _Unit = unit
        _SystemOfUnits = systemOfUnits
        _ShowUnit = showUnit
        Call UpdateSystemOfUnits(displaySystemOfUnits, displayCulture)
    End Sub

    ''' <summary>
    ''' Updates the SystemOfUnits and the culture that is to be displayed.
    ''' </summary>
    ''' <param name="systemOfUnits">the SystemOfUnits that should be shown</param>
    ''' <param name="culture">the culture in that the output should be shown</param>
    Public Sub UpdateSystemOfUnits(systemOfUnits As CYSADEXGlobalization.SystemOfUnits, Optional culture As CultureInfo = Nothing)
        _CurrentUnitString = (New clsUnits(systemOfUnits.ShortCut)).Unit(_Unit)
        _DisplaySystemOfUnits = systemOfUnits
        _DisplayCulture = culture

        Dim oUnitFrom As New clsUnits(_SystemOfUnits.ShortCut)
        Dim unitFromFactor As Double = oUnitFrom.Factor(_Unit)
        Dim unitFromOffset As Double = oUnitFrom.Offset(_Unit)

        Dim oUnitTo As New clsUnits(systemOfUnits.ShortCut)
        Dim unitToFactor As Double = oUnitTo.Factor(_Unit)
        Dim unitToOffset As Double = oUnitTo.Offset(_Unit)
        Dim unitPrecision As Integer = oUnitTo.Precision(_Unit)

        Dim formatstring As String = "###,###,##0"

        If unitPrecision > 0 Then
            formatstring &= "." & New String("0"c, unitPrecision)
        End If

        If culture Is Nothing Then
            culture = CultureInfo.InvariantCulture
        End If

        Dim valueNew As Double = (_Value / unitFromFactor - unitFromOffset) * unitToFactor + unitToOffset

        _CurrentValue = System.Math.Round(valueNew, unitPrecision)
        _CurrentValueString = valueNew.ToString(formatstring, culture)

    End Sub

    ''' <summary>
    ''' Returns a String that represents the current UnitValue object.
    ''' </summary>
    ''' <returns>a String that represents the current UnitValue object</returns>
    Public Overrides Function ToString() As String

        If Double.IsNaN(_Value) Then
            Return String.Empty
        Else
            If _ShowUnit Then
                Return _CurrentValueString & " " & _CurrentUnitString
            Else
                Return _CurrentValueString
            End If
        End If
    End Function

#End Region


#Region " OPERATORS "

    Public Function CompareTo(other As UnitValue) As Integer Implements IComparable(Of UnitValue).CompareTo
        Return Me._Value.CompareTo(ValueIn(other, Me._SystemOfUnits))
    End Function

    Public Function NotGenericCompareTo(obj As Object) As Integer Implements IComparable.CompareTo
        If TypeOf obj Is UnitValue Then
            Return CompareTo(DirectCast(obj, UnitValue))
        Else
            Throw New ArgumentException("Object not of type UnitValue")
        End If
    End Function


    Private Shared Function ValueIn(other As UnitValue, systemOfUnits As CYSADEXGlobalization.SystemOfUnits) As Double
        ' The same system, or one not known, keeps the stored number as it is.
        If other._SystemOfUnits Is Nothing OrElse systemOfUnits Is Nothing OrElse other._SystemOfUnits.ShortCut = systemOfUnits.ShortCut Then Return other._Value
        Return other.ValueAs(systemOfUnits)
    End Function


    Public Shared Operator =(value1 As UnitValue, value2 As UnitValue) As Boolean
        If value1 Is Nothing OrElse value2 Is Nothing Then Return value1 Is value2
        Return value1._Value = ValueIn(value2, value1._SystemOfUnits)
    End Operator


    Public Shared Operator <>(value1 As UnitValue, value2 As UnitValue) As Boolean
        If value1 Is Nothing OrElse value2 Is Nothing Then Return value1 IsNot value2
        Return Not (value1._Value = ValueIn(value2, value1._SystemOfUnits))
    End Operator


    Public Shared Operator <(value1 As UnitValue, value2 As UnitValue) As Boolean
        Return value1._Value < ValueIn(value2, value1._SystemOfUnits)
    End Operator


    Public Shared Operator >(value1 As UnitValue, value2 As UnitValue) As Boolean
        Return value1._Value > ValueIn(value2, value1._SystemOfUnits)
    End Operator


    Public Shared Operator +(value1 As UnitValue, value2 As UnitValue) As UnitValue
        Return New UnitValue(value1._Value + ValueIn(value2, value1._SystemOfUnits), value1._Unit,
                                 value1._SystemOfUnits, value1._DisplaySystemOfUnits, value1._DisplayCulture, value1._ShowUnit)
    End Operator


    Public Shared Operator -(value1 As UnitValue, value2 As UnitValue) As UnitValue
        Return New UnitValue(value1._Value - ValueIn(value2, value1._SystemOfUnits), value1._Unit,
                                 value1._SystemOfUnits, value1._DisplaySystemOfUnits, value1._DisplayCulture, value1._ShowUnit)
    End Operator


    Public Shared Operator *(value1 As UnitValue, value2 As UnitValue) As UnitValue
        Return New UnitValue(value1._Value * value2._Value, value1._Unit,
                                 value1._SystemOfUnits, value1._DisplaySystemOfUnits, value1._DisplayCulture, value1._ShowUnit)
    End Operator


    Public Shared Operator /(value1 As UnitValue, value2 As UnitValue) As UnitValue
        Return New UnitValue(value1._Value / value2._Value, value1._Unit,
                                 value1._SystemOfUnits, value1._DisplaySystemOfUnits, value1._DisplayCulture, value1._ShowUnit)
    End Operator


#End Region


#Region "IDisposable Support"
    Private myRessourcesDisposed As Boolean = False 'To detect redundant calls
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Sub Dispose(disposing As Boolean)
        Try
            If Not Me.myRessourcesDisposed Then
                If disposing Then
                    _Unit = Nothing
                    _SystemOfUnits = Nothing
                    _DisplaySystemOfUnits = Nothing
                    _DisplayCulture = Nothing
                End If
            End If
            Me.myRessourcesDisposed = True
        Catch ex As Exception
            Log.Error(ex)
        End Try
    End Sub
#End Region


End Class
