' Searches an order code tree and collects one value for every node that a subclass says matches
' the key. FindAll walks the nodes depth first: each part, then that part's options, and after
' each option its signatures. It calls the Matches overload for the node's kind and, on a hit, the
' matching GetValue. The default Matches overloads never match and the default GetValue overloads
' throw, so a subclass overrides a Matches/GetValue pair for each kind it cares about.
' GetSearchDepth sets how deep the walk goes. SetOrdercode must be called before FindAll, because
' the walk starts from the stored order code.
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.IOC.Strategy

Namespace Model.OC.Strategy



    <Serializable()>
    <System.Runtime.Serialization.DataContract()>
    Public MustInherit Class OrderCodeSearchStrategyBase(Of TKey, TValue)
        Inherits SearchStrategyBase(Of TKey, TValue)
        Implements IOrdercodeSearchStrategy

        <System.Runtime.Serialization.DataMember()>
        Private ordercode As IOrderCode

#Region "Constructor"

        Protected Sub New()
        End Sub

#End Region

#Region "Implementation of IOrderCodeSearchStrategy"

        Public Sub SetOrdercode(ByVal oc As IOrderCode) Implements IOrdercodeSearchStrategy.SetOrdercode
            ordercode = oc
        End Sub

#End Region

        ''' <summary>
        ''' Results keep the walk order, for example part A, A's option 1, option 1's signatures,
        ''' A's option 2, then part B. With depth OPTIONS, parts and options are tested but the
        ''' signature loop is skipped, because OPTIONS (1) is less than SIGNATURES (2).
        ''' </summary>
        Public Overrides Function FindAll(ByVal key As TKey) As List(Of TValue)

            Dim list As New List(Of TValue)()

            If GetSearchDepth() >= SearchDepth.PARTS Then

                For Each part As IOrderCodePart In ordercode.GetParts()

                    If Matches(part, key) Then
                        list.Add(GetValue(part))
                    End If

                    If GetSearchDepth() >= SearchDepth.OPTIONS Then

                        For Each opt As IOrderCodeOption In part.GetOptions()

                            If Matches(opt, key) Then
                                list.Add(GetValue(opt))
                            End If

                            If GetSearchDepth() >= SearchDepth.SIGNATURES Then
                                For Each signature As ISignature In opt.GetSignatures()
                                    If Matches(signature, key) Then list.Add(GetValue(signature))
                                Next
                            End If

                        Next

                    End If
                Next

            End If

            Return list
        End Function

        ''' <summary>
        ''' Searches all three levels by default; override to stop at parts or options.
        ''' </summary>
        Protected Overridable Function GetSearchDepth() As SearchDepth
            Return SearchDepth.SIGNATURES
        End Function

        Protected Overridable Function Matches(ByVal part As IOrderCodePart, ByVal key As TKey) As Boolean
            Return False
        End Function

        Protected Overridable Function Matches(ByVal opt As IOrderCodeOption, ByVal key As TKey) As Boolean
            Return False
        End Function

        Protected Overridable Function Matches(ByVal signature As ISignature, ByVal key As TKey) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Reached only when the Matches overload for parts returned True, so a subclass that
        ''' overrides that Matches must also override this method.
        ''' </summary>
        Protected Overridable Function GetValue(ByVal part As IOrderCodePart) As TValue
            Throw New InvalidOperationException("If ""matches"" method for this type has been overridden, corresponding ""getValue"" method has to be overridden aswell!")
        End Function

        Protected Overridable Function GetValue(ByVal opt As IOrderCodeOption) As TValue
            Throw New InvalidOperationException("If ""matches"" method for this type has been overridden, corresponding ""getValue"" method has to be overridden aswell!")
        End Function

        Protected Overridable Function GetValue(ByVal signature As ISignature) As TValue
            Throw New InvalidOperationException("If ""matches"" method for this type has been overridden, corresponding ""getValue"" method has to be overridden aswell!")
        End Function


        ''' <summary>
        ''' Declared in nesting order (PARTS=0, OPTIONS=1, SIGNATURES=2), so "&gt;=" in FindAll
        ''' means "at least this deep".
        ''' </summary>
        Protected Enum SearchDepth
            PARTS
            OPTIONS
            SIGNATURES
        End Enum
    End Class

End Namespace
