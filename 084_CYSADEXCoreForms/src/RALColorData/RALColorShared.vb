' Shares one lazily built RALColors collection and checks user input against it.
Namespace RALColorData
<HideModuleName()> _
Friend Module RALColorShared
    Friend ReadOnly Property Colors() As RALColors
        Get
            ' A Static local is initialized on the first call only, so the repository is read once
            ' and the same collection is returned afterwards.
            Static current As RALColors = New RALColors
            Return current
        End Get
    End Property

    ''' <summary>
    ''' Accepts "RAL1015" or "1015" in any letter case and returns "1015"; empty input or 0 gives
    ''' Nothing, a non-number fails in CType, and a number missing from the collection raises
    ''' InvalidCastException.
    ''' </summary>
    Friend Function Parse(ByVal value As String) As String
        If String.IsNullOrEmpty(value) Then
            Return Nothing
        Else
            Dim ral As Integer
            If value.ToUpper.StartsWith("RAL") Then
                ral = CType(value.Substring(3), Integer)
            Else
                ral = CType(value, Integer)
            End If
            If ral = 0 Then
                Return Nothing
            Else
                If Colors.Where(Function(i) i.Number = ral.ToString).Count = 0 Then
                    Throw New InvalidCastException(String.Format("RAL {0} is not a valid RAL color.", ral))
                End If
            End If
            Return ral.ToString
        End If
    End Function
End Module
End Namespace
