' Changes one option of an order code to the unit found among the code's additional infos, driven
' by a single action parameter. Execute reads that parameter and hands it to a nested
' BackgroundWorker, whose DoExecute runs ExecuteThreadSafe on a new thread and joins it before
' returning. The inputs and the result travel between the calling thread and the worker thread in
' a ThreadInterface object. Any failure ends in Nothing instead of a list.
Imports CYSADEX.Core.Model.Constrain.BaseClasses
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.OC

Namespace Model.Constrain.CallBack
    Public Class ProductSetUnitAction
        Inherits ActionBase
        ''' <summary>
        ''' Reused between calls: it is cleared here, then replaced by the list the worker returns.
        ''' </summary>
        Dim result As List(Of OrdercodeChangeInfo)

        Public Sub New()
        End Sub

        Dim _backGroundWorker As BackgroundWorker

        <STAThread()>
        Public Overrides Function Execute(ByVal oc As IOrderCode, ByVal OCChangeInfo As OrdercodeChangeInfo) As List(Of OrdercodeChangeInfo)
            Try
                If _backGroundWorker Is Nothing Then
                    _backGroundWorker = New BackgroundWorker()
                End If
                If result Is Nothing Then
                    result = New List(Of OrdercodeChangeInfo)
                Else
                    result.Clear()
                End If
                Dim getActionParameterFirst As String
                ' Single throws unless there is exactly one parameter, so when it succeeds both
                ' variables hold the same string; otherwise the catch returns Nothing.
                getActionParameterFirst = GetActionParameters(Me).First
                Dim getActionParametersSingle As String
                getActionParametersSingle = GetActionParameters(Me).Single
                ' Waits until no run of this worker is in progress, both before and after the
                ' call.
                While _backGroundWorker._state = ConnectionState.Executing
                End While
                result = _backGroundWorker.DoExecute(oc, OCChangeInfo, getActionParameterFirst, getActionParametersSingle)
                While _backGroundWorker._state = ConnectionState.Executing
                End While
                Return result
            Catch ex As Exception

            End Try
            Return Nothing
        End Function

        Public Class BackgroundWorker
            Private thread As Threading.Thread = Nothing
            ''' <summary>
            ''' Set to Executing only while DoExecute is joined to its thread, and back to Closed
            ''' once the thread ends.
            ''' </summary>
            Public _state As ConnectionState = ConnectionState.Closed
            Public myActionBase As ActionBase
            Private communicationThread As Threading.Thread
            Private oc As IOrderCode
            Private OCChangeInfo As OrdercodeChangeInfo
            Private result As List(Of OrdercodeChangeInfo)
            Private myMessage As String
            Private myMessagePart As String
            Private myMessageOption As String

            <STAThread()>
            Public Function DoExecute(ByVal oc As IOrderCode, ByVal OCChangeInfo As OrdercodeChangeInfo, getActionParameterFirst As String, getActionParametersSingle As String) As List(Of OrdercodeChangeInfo)
                Dim info As ThreadInterface = New ThreadInterface

                ' When a run is already in progress, info stays empty and its result of Nothing is
                ' returned.
                If _state = ConnectionState.Executing Then

                Else
                    info = New ThreadInterface()

                    info.oc = oc
                    info.OCChangeInfo = OCChangeInfo
                    info.getActionParameterFirst = getActionParameterFirst
                    info.getActionParametersSingle = getActionParametersSingle

                    Dim thread As Threading.Thread = New Threading.Thread(AddressOf ExecuteThreadSafe)
                    _state = ConnectionState.Executing
                    thread.Start(info)
                    ' Join blocks until ExecuteThreadSafe finishes, so DoExecute is synchronous
                    ' for its caller.
                    thread.Join()
                    _state = ConnectionState.Closed
                End If

                Return info.result
            End Function

            <STAThread()>
            Public Function ExecuteThreadSafe(obj As Object) As Boolean
                Dim Inf As ThreadInterface = CType(obj, ThreadInterface)
                oc = Inf.oc
                OCChangeInfo = Inf.OCChangeInfo
                Try
                    ' The parameter must hold three colon-separated pieces, for example "x:p:o"
                    ' gives a value to match, a part key and an option key; fewer pieces throw and
                    ' the method returns False.
                    Dim Informationen = Inf.getActionParametersSingle.Split(":"c)
                    ' First throws when no additional info titled Unit has that value, which
                    ' leaves Inf.result as Nothing.
                    Dim Option_ = oc.GetAdditionalInfos.Where(Function(i) i.Title = "Unit" AndAlso i.Value = Informationen(0)).First
                    oc.GetPart(Informationen(1)).GetOption(Informationen(2)).SetCurrent(Option_.Unit)
                    ' The result is just the incoming change info, wrapped in a one-item list.
                    result = New List(Of OrdercodeChangeInfo) From {OCChangeInfo}
                    Inf.result = result
                    Return True
                Catch ex As Exception
                    Return False
                End Try

            End Function
        End Class

        ''' <summary>
        ''' Carries the inputs to the worker thread and its result back to DoExecute.
        ''' </summary>
        Public Class ThreadInterface
            Public oc As IOrderCode
            Public OCChangeInfo As OrdercodeChangeInfo
            Public getActionParameterFirst As String
            Public getActionParametersSingle As String
            Public result As List(Of OrdercodeChangeInfo)
        End Class

    End Class

End Namespace
