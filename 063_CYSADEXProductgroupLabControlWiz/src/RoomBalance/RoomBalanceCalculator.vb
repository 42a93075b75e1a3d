' Builds the list of balance rows for a lab room and picks extract-led or supply-led calculations
' by control type. Init wraps the wizard's room and its device collections in one
' RoomBalanceHelper. Every balance created afterwards reads from that shared helper, except
' AirTransferBalance, which reads the room data directly. Init must therefore run before either
' list method; until then both fields are Nothing and would be passed to the balance constructors.
' Each call creates fresh balance objects, so repeated calls return new lists built over the same
' helper.
Imports CYSADEX.Productgroup.LabControl.Wizards.RoomBalance.CommonLed

Namespace RoomBalance
    Public Class RoomBalanceCalculator
        Implements IRoomBalanceCalculator
        ''' <summary>
        ''' Shared source for every helper-based balance; it is replaced on each Init call.
        ''' </summary>
        Private _RoomBalance As RoomBalanceHelper
        Private _RoomData As RoomData

        ''' <summary>
        ''' Passes the room and six device collections from the wizard data into the helper, so
        ''' calling Init again rebuilds the helper from the current data.
        ''' </summary>
        Public Sub Init(labControlWizardData As LabControlWizardData) Implements IRoomBalanceCalculator.Init
            _RoomBalance = New RoomBalanceHelper(labControlWizardData.Room, labControlWizardData.FumeCupboards, labControlWizardData.ConstantSupplyExtractAirDevices, labControlWizardData.VariableSupplyExtractAirDevices, labControlWizardData.AdditionalSupplyExtractAirDevices, labControlWizardData.RoomControlOutputDevices, labControlWizardData.RoomControlInputDevices)
            _RoomData = labControlWizardData.Room
        End Sub

        Public Function GetSubBalances(conType As ControlTypeData) As IEnumerable(Of IBalance) Implements IRoomBalanceCalculator.GetSubBalances
            Dim _balanceList As New List(Of IBalance)

            ' Only OUTPUT selects the extract-led set; every other control type falls through to
            ' the supply-led set. Both branches add ten balances with their roles in the same
            ' order: the leading side's minimum and technical sum, the room totals, the leading
            ' side's sum, then the opposite side's technical, required, resultant and sum rows,
            ' and finally air transfer.
            If conType.Equals(ControlTypeData.OUTPUT) Then
                _balanceList.AddRange({New ExtractLed.Exhaust.MinimumRequiredExtractAirBalance(_RoomBalance), New SumTechnicalExtractAirBalance(_RoomBalance), New RequiredRoomAirBalance(_RoomBalance), New ResultantRoomAirBalance(_RoomBalance), New ExtractLed.Exhaust.SumExtractAirBalanceOutput(_RoomBalance),
                                       New SumTechnicalSupplyAirBalance(_RoomBalance), New ExtractLed.Supply.RequiredRoomSupplyAirBalance(_RoomBalance), New ExtractLed.Supply.ResultantRoomSupplyAirBalance(_RoomBalance), New ExtractLed.Supply.SumSupplyAirBalanceOutput(_RoomBalance), New AirTransferBalance(_RoomData)})
            Else
                _balanceList.AddRange({New SupplyLed.Supply.MinimumRequiredSupplyAirBalance(_RoomBalance), New SumTechnicalSupplyAirBalance(_RoomBalance), New RequiredRoomAirBalance(_RoomBalance), New ResultantRoomAirBalance(_RoomBalance),
                                       New SupplyLed.Supply.SumSupplyAirBalanceInput(_RoomBalance), New SumTechnicalExtractAirBalance(_RoomBalance), New SupplyLed.Exhaust.RequiredRoomExtractAirBalance(_RoomBalance), New SupplyLed.Exhaust.ResultantRoomExtractAirBalance(_RoomBalance), New SupplyLed.Exhaust.SumExtractAirBalanceInput(_RoomBalance), New AirTransferBalance(_RoomData)})
            End If
            Return _balanceList
        End Function

        Public Function GetPrintRoomBalances(conType As ControlTypeData) As IEnumerable(Of IBalance) Implements IRoomBalanceCalculator.GetPrintRoomBalances
            Dim _balanceList As New List(Of IBalance)

            ' Branches on the control type as GetSubBalances does, but the print set drops
            ' RequiredRoomAirBalance, adds AirChangeBalance and moves the opposite side's required
            ' balance to the end, so printed row order differs from the sub-balance order.
            If conType.Equals(ControlTypeData.OUTPUT) Then
                _balanceList.AddRange({New ExtractLed.Exhaust.MinimumRequiredExtractAirBalance(_RoomBalance), New SumTechnicalExtractAirBalance(_RoomBalance),
                                       New ResultantRoomAirBalance(_RoomBalance), New ExtractLed.Exhaust.SumExtractAirBalanceOutput(_RoomBalance), New SumTechnicalSupplyAirBalance(_RoomBalance), New ExtractLed.Supply.ResultantRoomSupplyAirBalance(_RoomBalance), New ExtractLed.Supply.SumSupplyAirBalanceOutput(_RoomBalance),
                                       New AirTransferBalance(_RoomData), New AirChangeBalance(_RoomBalance), New ExtractLed.Supply.RequiredRoomSupplyAirBalance(_RoomBalance)})
            Else
                _balanceList.AddRange({New SupplyLed.Supply.MinimumRequiredSupplyAirBalance(_RoomBalance), New SumTechnicalSupplyAirBalance(_RoomBalance), New ResultantRoomAirBalance(_RoomBalance),
                                       New SupplyLed.Supply.SumSupplyAirBalanceInput(_RoomBalance), New SumTechnicalExtractAirBalance(_RoomBalance), New SupplyLed.Exhaust.ResultantRoomExtractAirBalance(_RoomBalance), New SupplyLed.Exhaust.SumExtractAirBalanceInput(_RoomBalance),
                                       New AirTransferBalance(_RoomData), New AirChangeBalance(_RoomBalance), New SupplyLed.Exhaust.RequiredRoomExtractAirBalance(_RoomBalance)})
            End If

            Return _balanceList
        End Function
    End Class
End Namespace
