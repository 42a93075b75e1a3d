Namespace ErpConnect
    ''' <summary>
    ''' Infor LN: the proposal number is the 9-digit project number that begins every line.
    ''' </summary>
    Public Class LNParameter
        Inherits ErpParameterBase

        Public Overrides ReadOnly Property Erp As ErpAgent.Erp
            Get
                Return ErpAgent.Erp.LN
            End Get
        End Property

        Public Overrides ReadOnly Property ErpName As String
            Get
                Return "LN"
            End Get
        End Property

        Public Overrides ReadOnly Property PatternOfProposalNo As String
            Get
                Return "\d{9}"
            End Get
        End Property

        Public Overrides ReadOnly Property ProposalNoLength As Integer
            Get
                Return 9
            End Get
        End Property
    End Class
End Namespace
