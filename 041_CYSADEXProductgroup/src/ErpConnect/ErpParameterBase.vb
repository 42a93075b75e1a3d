Namespace ErpConnect
    ''' <summary>
    ''' What an ERP export needs to know about its target system: which system it is, its name, and
    ''' the form of the proposal number that names the project there.
    ''' </summary>
    Public MustInherit Class ErpParameterBase

        Public MustOverride ReadOnly Property Erp As ErpAgent.Erp

        Public MustOverride ReadOnly Property ErpName As String

        ''' <summary>
        ''' Regular expression (and edit mask) a proposal number must match.
        ''' </summary>
        Public MustOverride ReadOnly Property PatternOfProposalNo As String

        Public MustOverride ReadOnly Property ProposalNoLength As Integer

    End Class
End Namespace
