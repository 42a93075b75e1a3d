' Maps an order code to the type, power and relay option items of a control box, and maps those
' three values back to a signature key. Both directions go through a mapping matrix that the
' constructor loads once from ControlBoxDataGenerator. Each lookup ends in First, so a key or
' value missing from the matrix or the option lists throws InvalidOperationException.
Imports CYSADEX.Core

Public Class ControlBoxMapper
    Private mappingMatrix As IEnumerable(Of Tuple(Of String, String, String, String))
    'Tuple = <SignaturKey, TypeValue, PowerValue, RelayValue>

    Public Sub New()
        mappingMatrix = ControlBoxDataGenerator.GetMappingMatrix()
    End Sub

    Public Function GetTypeOption(ordercode As Model.IOC.IOrderCode) As PanelOptionItem
        Dim key = GetKey(ordercode)
        ' The inner matrix lookup sits inside the outer lambda, so it runs again for each TypeList
        ' item until one matches. The same applies to the power and relay lookups below.
        Return ControlBoxDataGenerator.TypeList.Where(Function(x) x.InternalValue = mappingMatrix.Where(Function(y) y.Item1 = key).First().Item2).First
    End Function

    Public Function GetPowerOption(ordercode As Model.IOC.IOrderCode) As PanelOptionItem
        Dim key = GetKey(ordercode)
        Return ControlBoxDataGenerator.PowerList.Where(Function(x) x.InternalValue = mappingMatrix.Where(Function(y) y.Item1 = key).First().Item3).First
    End Function

    Public Function GetRelayOption(ordercode As Model.IOC.IOrderCode) As PanelOptionItem
        Dim key = GetKey(ordercode)
        Return ControlBoxDataGenerator.RelayList.Where(Function(x) x.InternalValue = mappingMatrix.Where(Function(y) y.Item1 = key).First().Item4).First
    End Function

    Public Function GetSignatureKeyBy(type As String, power As String, relay As String) As String
        ' For the repeater type, any relay argument is replaced by "0", so only matrix rows whose
        ' relay value is "0" can match.
        If type = ControlBoxDataGenerator.GetRepeaterType Then
            relay = "0"
        End If
        ' If several rows match, the first in matrix order supplies the key.
        Return mappingMatrix.Where(Function(t) t.Item2 = type AndAlso t.Item3 = power AndAlso t.Item4 = relay).First.Item1
    End Function

    Private Function GetKey(ordercode As Model.IOC.IOrderCode) As String
        ' The key always comes from option "01" of part "01", whatever other parts or options the
        ' order code holds.
        Return ordercode.GetPart("01").GetOption("01").CurrentSignature.SignaturKey
    End Function

End Class
