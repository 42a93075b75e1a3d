' Keeps a room's chosen additional function next to the control panel data from the base class and
' writes it into the order code. The function starts as a default built from the room's system and
' control type plus two existence flags. Every real change marks the object dirty. On order-code
' sync, the base sync runs first with its event held back. Then, for EASYLAB rooms, the option
' supplied by the subclass gets the function's signature key, and a single OrderCode change event
' follows.
Imports System.Runtime.Serialization
Imports CYSADEX.Core.Validation
Imports CYSADEX.Core.Model.IOC
Imports NLog

<Serializable()>
<DataContract>
Public MustInherit Class AbstractAdditionalFunctionData
    Inherits AbstractControlPanelData

#Region "Member"

    Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(AbstractAdditionalFunctionData).FullName)
    Private Shared ReadOnly LogTypeName As String = "AbstractAdditionalFunctionData"

    <DataMember()> Private _AdditionalFunction As AdditionalFunctionData = Nothing
    Private myRessourcesDisposed As Boolean = False

#End Region
#Region "Properties"

    Public Property AdditionalFunction As AdditionalFunctionData
        Get
            Return Me._AdditionalFunction
        End Get
        Set(ByVal value As AdditionalFunctionData)
            ' A change is a switch between Nothing and a value, or a value that does not equal the
            ' current one; Nothing over Nothing or an equal value leaves the object clean.
            If (
                (value Is Nothing) AndAlso (Me._AdditionalFunction IsNot Nothing) OrElse
                ((value IsNot Nothing) AndAlso Not value.Equals(Me._AdditionalFunction))
            ) Then
                Me._AdditionalFunction = value

                Me.SetDirty("AdditionalFunction")
            End If
        End Set
    End Property

#End Region
#Region "Methoden"

    Public Sub New(ByVal room As RoomData, ByVal dfContext As NamedBaseData.Context, ByVal cpContext As NamedBaseData.Context, ByVal pressureControllerExists As Boolean, ByVal rmfExists As Boolean, ByVal fhExists As Boolean)
        MyBase.New(room, dfContext, cpContext, pressureControllerExists)
        ' The default is assigned through the property, so it also goes through change detection;
        ' rmfExists and fhExists only steer this default and are not stored.
        Me.AdditionalFunction = AdditionalFunctionData.DefaultValue(room.System, room.ControlType, rmfExists, fhExists, dfContext)
    End Sub

    Protected Overrides Function SyncOrdercode(ByVal propertyName As String, ByVal localOrderCode As IOrderCode, Optional ByVal suppressEvent As Boolean = False) As Boolean
        ' The base call always holds back its own event, so at most one OrderCode notification is
        ' raised below, after this class has made its changes.
        Dim result As Boolean = MyBase.SyncOrdercode(propertyName, localOrderCode, True)

        If (localOrderCode IsNot Nothing) Then
            ' Nothing stands for a full sync; any other property name leaves the
            ' additional-function option untouched.
            If ({Nothing, "OrderCode", "AdditionalFunction"}.Contains(propertyName)) Then

                If (SystemData.EASYLAB.Equals(Me._Room.System)) Then
                    Dim localOption = Me.getAdditionalFunctionOption(localOrderCode)
                    ' A subclass may return Nothing when its order code has no such option; the
                    ' result then stays as the base reported it.
                    If (localOption IsNot Nothing) Then
                        localOption.SetCurrent(Me.AdditionalFunction.SignatureKey)
                        result = True
                    End If
                End If
            End If

        End If
        If Not suppressEvent Then
            ' No event is raised when the sync was started by Nothing or by OrderCode itself; a
            ' sync for AdditionalFunction that changes the option raises exactly one OrderCode
            ' event.
            If result AndAlso Not {Nothing, "OrderCode"}.Contains(propertyName) Then
                RaisePropertyChangedEvent("OrderCode")
            End If
        End If
        Return result
    End Function

    Protected MustOverride Function getAdditionalFunctionOption(ByVal ordercode As IOrderCode) As IOrderCodeOption

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The flag is set before the base dispose, so repeated calls do nothing; any exception
            ' is logged and not rethrown.
            If Not Me.myRessourcesDisposed Then
                If (disposing) Then
                    Me.myRessourcesDisposed = True

                    MyBase.Dispose(True)
                    Me._AdditionalFunction = Nothing
                End If
            End If
        Catch ex As Exception
            Log.Error(ex)
        End Try
    End Sub

#End Region

End Class
