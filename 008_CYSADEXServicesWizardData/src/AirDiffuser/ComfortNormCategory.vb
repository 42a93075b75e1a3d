' Describes one comfort norm category as a key, a display name and a min/max comfort value,
' serialized through data contracts. Equality rests only on Key, so two instances with different
' Name or Value still compare equal. ToString returns Name, so anything that lists these objects
' shows the display text.
Namespace AirDiffuser

    <Serializable()>
    <System.Runtime.Serialization.DataContract()>
    Public Class ComfortNormCategory
        Implements IEquatable(Of ComfortNormCategory)

#Region "Consts"
        ''' <summary>
        ''' Predefined category texts exposed as constants; nothing in this class assigns them to
        ''' Key or Name itself.
        ''' </summary>
        Public Const Undefined As String = "<without>"
        Public Const CategoryI As String = "EN15251 Category I"
        Public Const CategoryII As String = "EN15251 Category II"
        Public Const CategoryIII As String = "EN15251 Category III"
        Public Const CategoryIV As String = "EN15251 Category IV"
#End Region

#Region "Properties"
        <System.Runtime.Serialization.DataMember()> _
        Public Property Key As String

        <System.Runtime.Serialization.DataMember()> _
        Public Property Name As String

        ''' <summary>
        ''' Gets or sets the comfort norm.
        ''' </summary>
        <System.Runtime.Serialization.DataMember()> _
        Public Property Value As Core.MinMaxValue


#End Region

        Public Overrides Function ToString() As String
            Return Me.Name
        End Function

#Region "IEquatable"
        Public Overloads Function Equals(other As ComfortNormCategory) As Boolean Implements IEquatable(Of ComfortNormCategory).Equals
            If other Is Nothing Then
                Return False
            ElseIf Me.Key = other.Key Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Nothing and objects of another type return False. A ComfortNormCategory is routed to the
        ''' typed overload, so both paths apply the same Key-only rule.
        ''' </summary>
        Public Overrides Function Equals(obj As Object) As Boolean
            If obj Is Nothing Then
                Return False
            Else
                Dim comfortNorm As ComfortNormCategory
                comfortNorm = TryCast(obj, ComfortNormCategory)
                If comfortNorm Is Nothing Then
                    Return False
                Else
                    Return Equals(comfortNorm)
                End If
            End If
        End Function
#End Region
    End Class
End Namespace
