Imports System.IO
Imports CYSADEX.Core
Imports CYSADEX.Core.Boostrapper.Bootstrap
Imports CYSADEX.Productgroup.AirWaterSystems.Wizards.Data
Imports CYSADEX.Services.AirWaterSystem.Wizards.Generic
Imports CYSADEX.Services.Wizard.Data.AirWaterSystem
Imports Tools.Zalnero
Imports Xunit

Namespace AirWaterSystems

    ''' <summary>
    ''' The air-water room wizard's solutions: the room data of 079 (its defaults from the room
    ''' wizard settings) with the room, ceiling grid and arrangement the wizard page sets, handed to
    ''' the results service of 029 as the container registers its series configurations; the
    ''' chilled beams are the generic products DID614-2014 (linear outlet) and DID-R-2014.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class AirWaterSystemsRoomWizardTests
        Implements IDisposable

        Private ReadOnly _settingsHome As String = Path.Combine(Path.GetTempPath(), "CYSADEX.VB.Tests.AirWaterSystemsRoomWizard." & Guid.NewGuid().ToString("N"))

        Public Sub New()
            Directory.CreateDirectory(_settingsHome)
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", _settingsHome)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", _settingsHome)
            Bootstrapper.Run()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Nothing)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", Nothing)
            Directory.Delete(_settingsHome, True)
        End Sub

        ''' <summary>
        ''' A room of 6 x 8 m and 2.8 m height under a 625 mm ceiling grid, 196 l/s of primary air,
        ''' continuous rows laid out automatically, linear outlets.
        ''' </summary>
        Private Shared Function Room(airVolumeFlow As Double) As RoomWizardDataBase
            Dim data = New AirWaterSystemsRoomWizardData()
            With data.ArrangementData
                .Length = New MinMaxValue(8.0)
                .Width = New MinMaxValue(6.0)
                .AutomaticalArrangement = True
                .SlotType = eSlotType.Continuous
                .Orientation = eOrientation.Lengthwise
                .Raster.Type = eRaster.Raster_625
                .Raster.SizeX = New MinMaxValue(0.625)
                .Raster.SizeY = New MinMaxValue(0.625)
                .Raster.OffsetX = New MinMaxValue(0)
                .Raster.OffsetY = New MinMaxValue(0)
            End With
            data.ProductSelectionData.AirVolumeFlow = New MinMaxValue(airVolumeFlow)
            data.ProductSelectionData.AirDischargeType = 1
            data.ProductSelectionData.Height.Value = 2.8
            Return data.GetBaseData()
        End Function

        ''' <summary>
        ''' The solutions are DID614 chilled beams in rows across the 6 m width, each with its
        ''' order code, quantity, share of the air and the cooling output of air and water; the
        ''' velocity in the occupied zone keeps to the comfort target.
        ''' </summary>
        <Fact>
        Public Sub TheRoom_GivesChilledBeamSolutions()
            Dim data = Room(196)
            Dim results = New AWSWizardResultsService().BuildWizardGridData(data)

            Assert.NotEmpty(results)
            Assert.All(results.Values, Sub(r)
                                           Assert.StartsWith("DID614-", r.Ordercode)
                                           Assert.Equal("DID614-2014", r.Serie)
                                           Assert.Equal(196 / r.Count, r.AirVolumeFlow, 6)
                                           Assert.True(r.dCoolQWater > 0 AndAlso r.dCoolQAir > 0)
                                           Assert.True(r.vH1 <= data.ComfortCriteriaData.AirVelocityTargetValue.Value)
                                       End Sub)
        End Sub

        ''' <summary>
        ''' A continuous row fills the 6 m width with beams of one grid length, so a row holds
        ''' 6 m / length beams and the solution counts rows times that (1200 mm: 5 a row), the
        ''' quantity of its position too.
        ''' </summary>
        <Fact>
        Public Sub TheNumberOfBeams_FillsTheRoomWidthWithRows()
            Dim results = New AWSWizardResultsService().BuildWizardGridData(Room(196))

            Assert.Contains(results.Values, Function(r) r.Ordercode.Contains("/1200-"))
            Assert.All(results.Values, Sub(r)
                                           Dim length = CInt(r.Ordercode.Split("/"c)(1).Split("-"c)(0)) / 1000.0
                                           Dim perRow = CInt(6.0 / length)
                                           Assert.Equal(r.Slots * perRow, r.Count)
                                           Assert.Equal($"{r.Count} ({r.Slots}x{perRow})", r.QTY)
                                           ' The quantity the position takes is the number shown.
                                           Assert.Equal(r.Count, r.QTYHidden)
                                       End Sub)
        End Sub

        ''' <summary>
        ''' The radial outlet steps the square beams DID312-2014 and DID642 through their sizes with
        ''' the width kept to the length, so each solution is 600-600 or 1200-1200, never 1200-600.
        ''' </summary>
        <Fact>
        Public Sub TheRadialOutlet_GivesSquareBeamsOnly()
            Dim data = Room(196)
            data.ProductSelectionData.AirDischargeType = 2
            Dim results = New AWSWizardResultsService().BuildWizardGridData(data)

            Assert.Contains(results.Values, Function(r) r.Serie = "DID312-2014")
            Assert.Contains(results.Values, Function(r) r.Serie = "DID642")
            Assert.All(results.Values, Sub(r)
                                           Dim size = r.Ordercode.Split("/"c)(1).Split("-"c)
                                           Assert.Equal(size(0), size(1))
                                       End Sub)
        End Sub

        ''' <summary>
        ''' A manual layout on a free raster of 0.6 x 1.2 m cells with its rows along the room
        ''' spaces them by the cells typed for the length times the cell length: 2 cells give
        ''' A = 2.4 m, not the 1.2 m of the cell width.
        ''' </summary>
        <Fact>
        Public Sub AManualLayoutAlongTheRoom_SpacesTheRowsByTheCellLength()
            Dim data = Room(196)
            With data.ArrangementData
                .AutomaticalArrangement = False
                .Raster.Type = eRaster.FreeRaster
                .Raster.SizeX = New MinMaxValue(0.6)
                .Raster.SizeY = New MinMaxValue(1.2)
                .ElementsInWidth = New MinMaxValue(2)
                .ElementsInLength = New MinMaxValue(1)
                .SpacingInX = New MinMaxValue(3)
                .SpacingInY = New MinMaxValue(2)
            End With
            Dim results = New AWSWizardResultsService().BuildWizardGridData(data)

            Assert.NotEmpty(results)
            Assert.All(results.Values, Sub(r) Assert.Equal(2.4, r.A, 6))
        End Sub

        ''' <summary>
        ''' A manual layout of six discrete beams along the length gives solutions of six beams, each
        ''' with its share of the air.
        ''' </summary>
        <Fact>
        Public Sub AManualLayoutOfDiscreteBeams_SharesTheAirAmongThem()
            Dim data = Room(196)
            With data.ArrangementData
                .AutomaticalArrangement = False
                .SlotType = eSlotType.Discrete
                .Raster.Type = eRaster.NoRaster
                .ElementsInWidth = New MinMaxValue(1)
                .ElementsInLength = New MinMaxValue(6)
            End With
            Dim results = New AWSWizardResultsService().BuildWizardGridData(data)

            Assert.NotEmpty(results)
            Assert.All(results.Values, Sub(r)
                                           Assert.Equal("6 (6x1)", r.QTY)
                                           Assert.Equal(6, r.QTYHidden)
                                           Assert.Equal(196 / 6, r.AirVolumeFlow, 6)
                                       End Sub)
        End Sub

        ''' <summary>
        ''' An air volume no layout of beams takes within their primary air range (20 to 250 m³/h
        ''' a beam) gives no solution.
        ''' </summary>
        <Fact>
        Public Sub AnAirVolumeOutOfTheBeamsRange_GivesNoSolution()
            Assert.Empty(New AWSWizardResultsService().BuildWizardGridData(Room(2000)))
        End Sub
    End Class
End Namespace
