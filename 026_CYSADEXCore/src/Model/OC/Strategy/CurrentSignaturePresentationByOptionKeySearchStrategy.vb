' Looks up the current signature of one option inside one part of an order code and returns its
' value as a list of at most one string. SetOrdercode must be called before FindAll, or the list
' comes back empty.
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.IOC.Strategy
Imports NLog
Imports System.Runtime.Serialization

Namespace Model.OC.Strategy

    ''' <summary>
    ''' This strategy is usally used for dynamic modeling
    ''' </summary>
    <Serializable()>
    <Global.System.Runtime.Serialization.DataContract()>
    Public Class CurrentSignaturePresentationByOptionKeySearchStrategy
        Inherits SearchStrategyBase(Of String, String)
        Implements IOrdercodeSearchStrategy

#Region " Private Variables "

        Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(CurrentSignaturePresentationByOptionKeySearchStrategy).FullName)
        Private Shared ReadOnly LogType As String = "CurrentSignaturePresentationByOptionKeySearchStrategy"

        ''' <summary>
        ''' As a data member, the order code is serialized along with the strategy.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMember()>
        Private _Ordercode As IOrderCode

#End Region

#Region " Public Methds "

        Public Sub SetOrdercode(ByVal ordercode As IOrderCode) Implements IOrdercodeSearchStrategy.SetOrdercode
            _Ordercode = ordercode
        End Sub

        Public Overrides Function FindAll(ByVal key As String) As List(Of String)
            Dim result As New List(Of String)
            ' The parameters hold the partKey and the optionKey.
            ' Get the Ordercode part and its option and take the value
            ' of the current signature
            If _Ordercode IsNot Nothing Then
                Try
                    ' A missing part, option or current signature throws here and is caught below.
                    ' A null value adds nothing.
                    Dim value = _Ordercode.GetPart(parameters(0)).GetOption(parameters(1)).CurrentSignature.GetValue(Of String)()
                    If value IsNot Nothing Then
                        result.Add(value)
                    End If
                Catch ex As Exception
                    ' The error is logged and not rethrown, so callers get an empty list.
                    Log.Error(ex)
                End Try
            End If
            Return result
        End Function

#End Region

    End Class

End Namespace
