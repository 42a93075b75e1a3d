' Binds a rectangular damper's data and raises a recalculation flag when its depth changes. The
' constructor records the starting depth. On each order-code change, a changed option "03" titled
' "Length" sets the depth and info text and clears the flag. Otherwise, a depth that differs from
' the stored one copies the changes' info text and sets the flag.
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Productgroup.FireDampersEU.Data

Public Class EkEuBindingData
    Inherits RectangularDamperBindingData

    Private _currentDepth As Integer
    Private _recalculationNeeded As Boolean = False

    Protected _data As Data.DampersEUData

    Public Sub New(data As Data.DampersEUData)
        MyBase.New(data)
        _data = data
        _currentDepth = _data.GetDepth
        _infoText = String.Empty
    End Sub

    Protected Overloads Overrides ReadOnly Property CalculationRelevantOptions As String()
        Get
            Return {"01.02", "01.04", "03.03", "05.01", "06.01"}
        End Get
    End Property

    Public Overrides ReadOnly Property IsAcousticDataRelevant As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property IsEffectiveFreeProfileRelevant As Boolean
        Get
            Return False
        End Get
    End Property

    Friend Overrides Property IsRecalculationNeeded As Boolean
        Get
            Return _recalculationNeeded
        End Get
        Set(value As Boolean)
            _recalculationNeeded = value
        End Set
    End Property

    Private _infoText As String

    Friend Overrides Property InfoText As String
        Get
            Return _infoText
        End Get
        Set(value As String)
            _infoText = value
        End Set
    End Property

    Protected Overrides Sub OnOrdercodeChanged(sender As IOrderCode, e As OrderCodeChangedEventArgs)
        For Each change In e.Changes
            If change.ChangedOption.Key = "03" AndAlso change.ChangedOption.Title = "Length" Then
                InfoText = change.InfoText
                _recalculationNeeded = False
                _currentDepth = CInt(change.ChangedOption.CurrentPresentation)
            End If
        Next
        ' DepthChanged runs before the flag test, so it stores the new depth even when the flag is
        ' already set. A Length change updates _currentDepth first, so that event never sets the
        ' flag. Of several non-empty info texts, the last one wins.
        If (DepthChanged()) AndAlso Not IsRecalculationNeeded Then
            For Each change In e.Changes
                If Not String.IsNullOrEmpty(change.InfoText) Then
                    InfoText = change.InfoText
                End If
            Next
            _recalculationNeeded = True
        End If
        MyBase.OnOrdercodeChanged(sender, e)
    End Sub

    ''' <summary>
    ''' A detected difference also stores the new depth, so an immediate second call returns False.
    ''' </summary>
    Private Function DepthChanged() As Boolean
        Dim result As Boolean = False
        If _currentDepth <> _data.GetDepth() Then
            _currentDepth = _data.GetDepth()
            result = True
        End If
        Return result
    End Function

End Class
