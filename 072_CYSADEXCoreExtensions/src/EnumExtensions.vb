' Converts enum values to integers, counts their set bits, and lists an enum's members as EnumItem
' objects. An item's display text comes from a DescriptionAttribute when present, else the member
' name.
Imports System.Runtime.CompilerServices
Imports System.ComponentModel
Imports System.Reflection

<HideModuleName>
Public Module EnumExtensions

    ''' <summary>
    ''' Only code in this assembly can build items, through the Friend constructor.
    ''' </summary>
    Public Class EnumItem
        Private Sub New()
        End Sub
        Friend Sub New(value As [Enum])
            ' Values outside the Int32 range make ToInt32 throw OverflowException.
            Me.Value = ToInt32(value)
            Me.Name = [Enum].GetName(value.GetType, value)
            Me.DisplayText = [Enum].GetName(value.GetType, value)

            Dim field = value.GetType.GetMember(Me.Name).First()
            For Each att As DescriptionAttribute In field.GetCustomAttributes(False).OfType(Of DescriptionAttribute)()
                Me.DisplayText = att.Description
            Next
        End Sub
        Public Property Value As Integer
        Public Property Name As String
        Public Property DisplayText As String

        Public Overrides Function ToString() As String
            Return String.Format("{0}: {1}", Me.Value, Me.DisplayText)
        End Function
    End Class

    <Extension>
    Public Function GetBitsOn(self As [Enum]) As Integer
        ' Counts the '1' digits of the 64-bit value in base 2. For example 5 gives "101", so 2.
        ' Negative values are two's complement, so -1 gives 64.
        Return Convert.ToString(ToInt64(self), 2).ToCharArray.Where(Function(i) i = "1"c).Count
    End Function

    <Extension>
    Public Function ToInt64(self As [Enum]) As Int64
        Return Convert.ToInt64(self)
    End Function

    <Extension>
    Public Function ToInt32(self As [Enum]) As Integer
        Return Convert.ToInt32(self)
    End Function

    <Extension>
    Public Function ToList(self As [Enum]) As List(Of EnumItem)
        Dim list As New List(Of EnumItem)

        ' Only the instance's type matters, not its value. There is one item per value that
        ' GetValues returns.
        For Each value In [Enum].GetValues(self.GetType)
            list.Add(New EnumItem(value))
        Next

        Return list
    End Function
End Module
