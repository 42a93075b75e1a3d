Imports System.Runtime.CompilerServices
Imports System.Globalization
Imports System.Reflection
Imports System.ComponentModel

''' <summary>
''' Generic extensions.
''' </summary>
<HideModuleName()>
Public Module GenericExtensions

    ''' <summary>
    ''' Gets the description from the type value.
    ''' </summary>
    ''' <typeparam name="T">The type with the attribute <see cref="System.ComponentModel.DescriptionAttribute"/></typeparam>
    ''' <param name="member">The member.</param>
    ''' <returns>System.String.</returns>
    <Extension()>
    Public Function GetDescription(Of T As {Structure, IComparable})(ByVal member As T) As String
        ' The lookup goes by member.ToString(). A combined flag value or a value with no named
        ' member finds nothing, and its ToString text is returned. The first
        ' DescriptionAttribute found wins, and inherited attributes are not searched.
        Dim infos() As MemberInfo = GetType(T).GetMember(member.ToString)
        For Each i As MemberInfo In infos
            Dim attributes() As Object = i.GetCustomAttributes(GetType(DescriptionAttribute), False)
            For Each a As Object In attributes
                Return CType(a, DescriptionAttribute).Description
            Next
        Next
        Return member.ToString()
    End Function

    ''' <summary>
    ''' Determines whether the specified value is element of another values.
    ''' </summary>
    ''' <typeparam name="T">The type of the value.</typeparam>
    ''' <param name="self">The specified value being extended.</param>
    ''' <param name="values">The other values.</param>
    ''' <returns><c>true</c> if the list of values contains the specified values; otherwise <c>false</c></returns>
    ''' <completionlist cref="System.Linq.Enumerable.Contains(Of TSource)(IEnumerable(Of TSource), TSource)"/>
    <Extension>
    Public Function IsElementOf(Of T)(self As T, ParamArray values As T()) As Boolean
        ' Default equality is used, and an empty or omitted values list gives False.
        Return values.Contains(self)
    End Function

    ''' <summary>
    ''' Determines whether the specified value is element of list of values.
    ''' </summary>
    ''' <typeparam name="T">The type of the value.</typeparam>
    ''' <param name="self">The specified value being extended.</param>
    ''' <param name="values">The list of values.</param>
    ''' <returns><c>true</c> if the list of values contains the specified values; otherwise <c>false</c></returns>
    ''' <completionlist cref="System.Linq.Enumerable.Contains(Of TSource)(IEnumerable(Of TSource), TSource)"/>
    <Extension>
    Public Function IsElementOf(Of T)(self As T, values As IEnumerable(Of T)) As Boolean
        Return values.Contains(self)
    End Function

    ''' <summary>
    ''' Determines whether the specified value lies between (or equals to) the limits.
    ''' </summary>
    ''' <typeparam name="T">The type of the value.</typeparam>
    ''' <param name="self">The specified value.</param>
    ''' <param name="lowerLimit">The lower limit (inclusive).</param>
    ''' <param name="upperLimit">The upper limit (inclusive).</param>
    ''' <returns><c>true</c> if the specified upper and lower limit includes value; otherwise, <c>false</c>.</returns>
    <Extension>
    Public Function Between(Of T As {Structure, IComparable, IFormattable, IConvertible, IComparable(Of T), IEquatable(Of T)})(ByVal self As T, ByVal lowerLimit As T, ByVal upperLimit As T) As Boolean
        ' Both limits are inclusive and are never swapped, so if lowerLimit is above
        ' upperLimit the result is always False.
        Dim comparable = DirectCast(self, IComparable(Of T))

        If comparable.CompareTo(lowerLimit) < 0 Then Return False
        If comparable.CompareTo(upperLimit) > 0 Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Ceilings the specified value.
    ''' </summary>
    ''' <typeparam name="T">The type of the t.</typeparam>
    ''' <param name="self">The value.</param>
    <Extension>
    Public Function GetCeiling(Of T As {Structure, IComparable, IFormattable, IConvertible, IComparable(Of T), IEquatable(Of T)})(ByVal self As T) As Integer
        ' Rounding to 6 decimals first stops floating-point noise from moving the result a
        ' whole step: 2.0000000001 gives 2, not 3, while 2.4 gives 3. A result outside the
        ' Integer range throws OverflowException.
        Dim specVal = self.GetSpecialValue()
        If specVal.HasValue Then
            Return specVal
        Else
            Return CType(Math.Ceiling(Math.Round(Convert.ToDouble(self), 6)), Integer)
        End If
    End Function

    ''' <summary>
    ''' Floors the specified value.
    ''' </summary>
    ''' <typeparam name="T">The type of the t.</typeparam>
    ''' <param name="self">The value.</param>
    <Extension>
    Public Function GetFloor(Of T As {Structure, IComparable, IFormattable, IConvertible, IComparable(Of T), IEquatable(Of T)})(ByVal self As T) As Integer
        ' Rounding to 6 decimals first means -2.0000000001 floors to -2, not -3, while -2.4
        ' gives -3.
        Dim specVal = self.GetSpecialValue()
        If specVal.HasValue Then
            Return specVal
        Else
            Return CType(Math.Floor(Math.Round(Convert.ToDouble(self), 6)), Integer)
        End If
    End Function

    <Extension>
    Private Function GetSpecialValue(Of T As {Structure, IComparable, IFormattable, IConvertible, IComparable(Of T), IEquatable(Of T)})(ByVal self As T) As Integer?
        ' Only Double and Single can be NaN or infinite. NaN maps to 0, negative infinity to
        ' Integer.MinValue and positive infinity to Integer.MaxValue. Nothing means the value
        ' is not special, and the caller rounds it normally.
        If GetType(T) Is GetType(Double) Then
            Dim dblValue = Convert.ToDouble(self)

            If Double.IsNaN(dblValue) Then Return 0
            If Double.IsNegativeInfinity(dblValue) Then Return Integer.MinValue
            If Double.IsPositiveInfinity(dblValue) Then Return Integer.MaxValue
        ElseIf GetType(T) Is GetType(Single) Then
            Dim sglValue = Convert.ToSingle(self)

            If Single.IsNaN(sglValue) Then Return 0
            If Single.IsNegativeInfinity(sglValue) Then Return Integer.MinValue
            If Single.IsPositiveInfinity(sglValue) Then Return Integer.MaxValue
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Converts the nullable value to <see cref="System.Double"/>
    ''' </summary>
    ''' <typeparam name="T">The type of the t.</typeparam>
    ''' <param name="self">The self.</param>
    ''' <returns>System.Double.</returns>
    ''' <remarks>If the value has no value return <see cref="Double.NaN"/></remarks>
    <Extension>
    Public Function ToDouble(Of T As {Structure, IComparable, IFormattable, IConvertible, IComparable(Of T), IEquatable(Of T)})(ByVal self As Nullable(Of T)) As Double
        Return If(self.HasValue, Convert.ToDouble(self.Value), Double.NaN)
    End Function

    ''' <summary>
    ''' Formats the value, using the specified mask. If the value has no value returns string.empty
    ''' </summary>
    ''' <typeparam name="T">The type of the value</typeparam>
    ''' <param name="self">The value being extended</param>
    ''' <param name="mask">The formatting mask to apply to the value</param>
    ''' <returns>Formatted value (if the value has any) or string.empty</returns>
    <Extension>
    Public Function Format(Of T As {Structure, IComparable, IFormattable, IConvertible, IComparable(Of T), IEquatable(Of T)})(ByVal self As Nullable(Of T), ByVal mask As String) As String
        ' The number format comes from CurrentUICulture, not CurrentCulture, so separators
        ' follow the UI language.
        Return If(self.HasValue, CType(self.GetValueOrDefault(), IFormattable).ToString(mask, CultureInfo.CurrentUICulture), [String].Empty)
    End Function
End Module
