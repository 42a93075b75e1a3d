''' <summary>
''' The Order Code Settings Attribute Data
''' </summary>
<AttributeUsage(AttributeTargets.Property)> Public Class ProjectSettingsAttribute
    Inherits Attribute

    ''' <summary>
    ''' Get or sets the Order Code Rank. This is used to fill the order code. Means Rank 1 is rear left position within the OC-signature.
    ''' </summary>
    ''' <value>The order code rank</value>
    Public Property OrderCodeRank() As Integer

#Region "IInit"

    ''' <summary>
    ''' OrderCodeRank is set by named argument, as in ProjectSettings(OrderCodeRank:=1), so no other
    ''' constructor is needed.
    ''' </summary>
    Public Sub New()
    End Sub

#End Region


End Class
