' Declares contracts for room air balances. IStaticBalance is a read-only set of four flow values,
' each given as a Double and as a UnitValue, and tagged with a balance type. IBalance carries the
' same values, is disposable, and adds GetValues and Plot. IRoomBalanceCalculator is initialised
' with the wizard data and yields IBalance sequences for a given control type.
Imports System.ComponentModel
Imports CYSADEX.Core.Math

Namespace RoomBalance

    Public Interface IStaticBalance
        ''' <summary>
        ''' No explicit values are assigned, so members are numbered from 0 in declaration order,
        ''' and inserting a member shifts the number of every later one.
        ''' </summary>
        Enum EBalanceType
            RequiredRoomAirBalance
            ResultantRoomAirBalance
            SumTechnicalExtractAirBalance
            SumTechnicalSupplyAirBalance
            MinimumRequiredExtractAirBalance
            SumExtractAirBalanceOutput
            RequiredRoomSupplyAirBalance
            ResultantRoomSupplyAirBalance
            SumSupplyAirBalanceOutput
            RequiredRoomExtractAirBalance
            ResultantRoomExtractAirBalance
            SumExtractAirBalanceInput
            MinimumRequiredSupplyAirBalance
            SumSupplyAirBalanceInput
            AirChangeBalance
            AirTransferBalance
        End Enum

        ReadOnly Property Description As String
        ReadOnly Property Vmin As Double
        ReadOnly Property Vmax As Double
        ReadOnly Property VReducedOperation As Double
        ReadOnly Property VIncreasedOperation As Double
        ''' <summary>
        ''' These UV variants give the same four flows as UnitValue objects from CYSADEX.Core.Math.
        ''' </summary>
        ReadOnly Property VminUV As UnitValue
        ReadOnly Property VmaxUV As UnitValue
        ReadOnly Property VReducedOperationUV As UnitValue
        ReadOnly Property VIncreasedOperationUV As UnitValue
        ReadOnly Property BalanceType As EBalanceType
    End Interface

    ''' <summary>
    ''' Unlike IStaticBalance, this has no BalanceType, and it inherits IDisposable.
    ''' </summary>
    Public Interface IBalance
        Inherits IDisposable

        ReadOnly Property Description As String

        ReadOnly Property Vmin As Double
        ReadOnly Property Vmax As Double
        ReadOnly Property VReducedOperation As Double
        ReadOnly Property VIncreasedOperation As Double
        ReadOnly Property VminUV As UnitValue
        ReadOnly Property VmaxUV As UnitValue
        ReadOnly Property VReducedOperationUV As UnitValue
        ReadOnly Property VIncreasedOperationUV As UnitValue

        Sub GetValues()
        Sub Plot()

    End Interface

    Public Interface IRoomBalanceCalculator

        ''' <summary>
        ''' Init is the only member that receives the wizard data. Each Get function takes nothing
        ''' but a ControlTypeData.
        ''' </summary>
        Sub Init(labControlWizardData As LabControlWizardData)

        Function GetSubBalances(conType As ControlTypeData) As IEnumerable(Of IBalance)

        ''' <summary>
        ''' This has the same signature as GetSubBalances but is the separate entry point used for
        ''' printed balances.
        ''' </summary>
        Function GetPrintRoomBalances(conType As ControlTypeData) As IEnumerable(Of IBalance)

    End Interface

End Namespace
