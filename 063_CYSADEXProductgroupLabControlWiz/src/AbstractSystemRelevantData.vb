' Base for wizard data tied to a room, which writes the room's system into an order code.
' SyncOrdercode runs the inherited sync silently. It then sets the system option that each
' subclass locates through getSystemOption, and raises at most one OrderCode notification at the
' end.
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Productgroup.LabControl.Data

<Serializable()>
<System.Runtime.Serialization.DataContract()>
Public MustInherit Class AbstractSystemRelevantData
    Inherits CYSADEX.Productgroup.LabControl.Wizards.AbstractFringeFlowData

    <System.Runtime.Serialization.DataMember()> _
    Protected _Room As RoomData = Nothing

    Private Shared ReadOnly Log As NLog.ILogger = NLog.LogManager.GetLogger(GetType(AbstractSystemRelevantData).FullName)
    Private Shared ReadOnly LogTypeName As String = "AbstractSystemRelevantData"

    Public Sub New(ByVal room As RoomData)
       Me._Room = room
    End Sub

    Protected Overrides Function SyncOrdercode(propertyName As String, localOrderCode As IOrderCode, Optional suppressEvent As Boolean = False) As Boolean
        ' The base sync runs with events suppressed, so the only OrderCode notification comes from
        ' the check below, after the system option is also set.
        Dim result = MyBase.SyncOrdercode(propertyName, localOrderCode, True)

        If localOrderCode IsNot Nothing Then
            If {Nothing, "OrderCode"}.Contains(propertyName) Then
                Dim systemOption = getSystemOption(localOrderCode)
                If systemOption IsNot Nothing Then
                    ' EASYLAB takes its key directly; other systems pick a key from the signatures
                    ' the option offers.
                    If Me._Room.System Is SystemData.EASYLAB Then
                        systemOption.SetCurrent(Me._Room.System.SignatureKey)
                    Else
                        systemOption.SetCurrent(Me._Room.System.SignatureKey(systemOption.GetSignatures()))
                    End If

                    result = True
                End If
            End If
        End If

        ' Nothing and OrderCode are excluded, so a sync started by the order code itself reports
        ' no further OrderCode change.
        If Not suppressEvent AndAlso result AndAlso Not {Nothing, "OrderCode"}.Contains(propertyName) Then
            MyBase.RaisePropertyChangedEvent("OrderCode")
        End If

        Return result
    End Function


    Public Overrides Function Clone() As Object
        Dim item = DirectCast(MyBase.Clone, AbstractSystemRelevantData)
        item._Room = _Room
        Return item
    End Function

#Region "Handling ENDE"

    Private myRessourcesDisposed As Boolean = False

    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If Not Me.myRessourcesDisposed Then
                If disposing Then
                    ' The flag is set before the base dispose, so a repeated call does nothing;
                    ' any exception is logged and not rethrown.
                    Me.myRessourcesDisposed = True

                    'Temporäre managed resources freigeben
                    MyBase.Dispose(True)
                    Me._Room = Nothing
                End If
            End If

        Catch ex As Exception
            Log.Error(ex)
        End Try
    End Sub

#End Region

#Region "Abstract methods"
    Protected MustOverride Function getSystemOption(ordercode As IOrderCode) As IOrderCodeOption
#End Region

End Class
