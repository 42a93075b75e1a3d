' Walks through every combination of allowed signatures across a chosen set of options of one
' order code, like an odometer in which the last option turns fastest. The constructor sorts the
' option references by OptionKey and resolves each one to its option. NextVariant changes those
' options in place with SetCurrent, so Current always returns the same order code object in its
' latest state. The first call after construction or Reset puts every option on its first allowed
' signature; each later call advances the last option and carries into earlier ones. Any exception
' is logged and ends the walk with False.
Imports NLog
Imports CYSADEX.Core.Model.IOC

Public Class OCIterator
    Implements IEnumerator(Of IOrderCode)


    Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(OCIterator).FullName)
    Private Shared ReadOnly LogTypeName As String = "OCIterator"

    Dim _ordercode As IOrderCode
    ''' <summary>
    ''' Sorted by OptionKey, so position i here and key i in _relevantOptions name the same option.
    ''' This order decides which option changes fastest: the last one.
    ''' </summary>
    ReadOnly _relevantOptionReferences As List(Of Model.OC.OrderCodeOptionReference)
    ReadOnly _relevantOptions As Dictionary(Of Integer, IOrderCodeOption)
    ''' <summary>
    ''' True until the first NextVariant call, so that call yields the starting combination instead
    ''' of advancing past it.
    ''' </summary>
    Dim _init As Boolean
    Public Sub New(ordercode As IOrderCode, relevantOptionReferences As List(Of Model.OC.OrderCodeOptionReference))

        Dim methodName = System.Reflection.MethodBase.GetCurrentMethod().Name

        Log.Debug($"{LogTypeName}.{methodName} enter: ordercode='{ordercode.CurrentPresentation}'")

        Me._ordercode = ordercode
        ' ToList makes a list owned by this instance, so the Clear in Dispose does not empty the
        ' caller's list.
        Me._relevantOptionReferences = relevantOptionReferences.OrderBy(Function(ror) ror.OptionKey).ToList()

        Me._relevantOptions = New Dictionary(Of Integer, IOrderCodeOption)
        For index = 0 To Me._relevantOptionReferences.Count - 1
            Me._relevantOptions.Add(index, Me._ordercode.GetOptionByReference(_relevantOptionReferences(index)))
        Next
        Me._init = True

        Log.Debug($"{LogTypeName}.{methodName} exit.")
    End Sub
    Public Function NextVariant() As Boolean

        Try
            If Me._init Then
                For i = 0 To Me._relevantOptions.Count - 1
                    ' initialize values
                    Me.ResetOption(Me._relevantOptions.ElementAt(i).Value, Me._relevantOptionReferences(i).SignatureDenyFilter)
                Next
                Me._init = False

                Return True
            End If

            ' With no options, the index is -1. The dictionary lookup then throws, and the Catch
            ' turns that into False after the single starting variant.
            Return Me.NextVariant(Me._relevantOptions.Count - 1)
        Catch ex As Exception
            Log.Error(ex)
        End Try
        Return False


    End Function

    ''' <summary>
    ''' With options A (a1,a2) and B (b1,b2), the sequence is a1b1, a1b2, a2b1, a2b2. From a1b2, B
    ''' cannot advance, so A moves to a2 and B resets to b1. From a2b2, both fail at index 0 and the
    ''' result is False.
    ''' </summary>
    Private Function NextVariant(index As Integer) As Boolean
        If RaiseOptions(Me._relevantOptions(index), Me._relevantOptionReferences(index).SignatureDenyFilter) Then
            Return True
        ElseIf index > 0 Then
            If Me.NextVariant(index - 1) Then
                ' The later option is reset only after the earlier one has advanced. If nothing
                ' carries, the last combination stays as it was.
                Me.ResetOption(Me._relevantOptions(index), Me._relevantOptionReferences(index).SignatureDenyFilter)

                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' only possible on option level
    ''' </summary>
    Public Sub Reset() Implements IEnumerator.Reset
        Me._init = True
    End Sub

    ''' <summary>
    ''' Setzt selectable signatures beginnend bei index so weiter, dass alle selectable options durchlaufen werden.
    ''' </summary>
    Private Function RaiseOptions(orderCodeOption As IOrderCodeOption, signatureDenyFilter As Func(Of ISignature, Boolean)) As Boolean
        ' find first selectable signature after current one
        Dim start As List(Of ISignature) = orderCodeOption.GetSignatures().ToList()
        Dim index As Integer = start.Count - 1
        ' IndexOf gives -1 when the current signature is not in the list, so the scan starts at
        ' the first signature.
        Dim position As Integer = start.IndexOf(orderCodeOption.CurrentSignature)
        While index > position
            position += 1
            Select Case start(position).State
                Case Is <> Model.Enumeration.AccessStateSignature.Selectable
                    ' not selectable, ignore
                Case Else
                    ' A Nothing filter allows every selectable signature; otherwise a signature
                    ' for which the filter returns True is skipped.
                    If signatureDenyFilter Is Nothing OrElse Not signatureDenyFilter.Invoke(start(position)) Then
                        orderCodeOption.SetCurrent(start(position))
                        Return True
                    End If
            End Select
        End While
        Return False
    End Function

    Public Sub ResetOption(orderCodeOption As IOrderCodeOption, signatureDenyFilter As Func(Of ISignature, Boolean))
        Dim startSig As ISignatureSet = orderCodeOption.GetSignatures(Core.Model.Enumeration.AccessStateSignature.Selectable)
        ' First throws when no selectable signature passes the filter. Inside NextVariant that is
        ' caught, logged and reported as False.
        Dim pickSig = startSig.First(Function(s) signatureDenyFilter Is Nothing OrElse Not signatureDenyFilter.Invoke(s))
        orderCodeOption.SetCurrent(pickSig)
    End Sub

    Private ReadOnly Property Current As IOrderCode Implements IEnumerator(Of IOrderCode).Current
        Get
            Return _ordercode
        End Get
    End Property

    Private ReadOnly Property Current1 As Object Implements IEnumerator.Current
        Get
            Return Me._ordercode
        End Get
    End Property

    ''' <summary>
    ''' Passes the IEnumerator contract straight to NextVariant, so a For Each over this object
    ''' starts with the initial combination.
    ''' </summary>
    Private Function MoveNext() As Boolean Implements IEnumerator.MoveNext
        Return Me.NextVariant
    End Function

    Private disposedValue As Boolean ' Dient zur Erkennung redundanter Aufrufe.

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                Me._ordercode = Nothing
                Me._relevantOptionReferences.Clear()
                Me._relevantOptions.Clear()
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' Dieser Code wird von Visual Basic hinzugefügt, um das Dispose-Muster richtig zu implementieren.
    Public Sub Dispose() Implements IDisposable.Dispose
        Me.Dispose(True)
    End Sub

End Class
