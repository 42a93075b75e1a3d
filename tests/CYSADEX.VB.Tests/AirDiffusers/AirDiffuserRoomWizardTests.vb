Imports System.IO
Imports CommonServiceLocator
Imports CYSADEX.Business.Product
Imports CYSADEX.Core
Imports CYSADEX.Core.Boostrapper.Bootstrap
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Services.AirDiffuser.Wizards.Generic
Imports CYSADEX.Services.AirDiffuser.Wizards.Generic.PatternConfigurators
Imports CYSADEX.Services.AirDiffuser.Wizards.Generic.Services.Interfaces
Imports CYSADEX.Services.Wizard.Data.AirDiffuser
Imports Tools.Interchange.OrderCode
Imports Tools.Zalnero
Imports Xunit

Namespace AirDiffusers

    ''' <summary>
    ''' The air-diffuser room wizard's results service (105) over the generic ceiling diffusers of
    ''' the database, as the program's container registers its series configurations: a room, its
    ''' ceiling grid, the air volume, the temperatures and the comfort targets give the diffusers
    ''' and their arrangements.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class AirDiffuserRoomWizardTests
        Implements IDisposable

        Private ReadOnly _settingsHome As String = Path.Combine(Path.GetTempPath(), "CYSADEX.VB.Tests.AirDiffuserRoomWizard." & Guid.NewGuid().ToString("N"))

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
        ''' A room of width x length x 3 m with a 600 mm ceiling grid, 400 l/s, supply air at 16 °C
        ''' into 22 °C, at most 0.21 m/s and 35 dB(A) plus 5 dB room attenuation.
        ''' </summary>
        Private Shared Function Room(width As Double, length As Double) As RoomWizardDataBase
            Dim arrangement As New OutletArrangementData()
            arrangement.Width = New MinMaxValue(width)
            arrangement.Length = New MinMaxValue(length)
            arrangement.AutomaticalArrangement = True
            arrangement.Raster.Type = eRaster.GridCeilingSystemUser600
            arrangement.Raster.SizeX = New MinMaxValue(0.6)
            arrangement.Raster.SizeY = New MinMaxValue(0.6)
            arrangement.Raster.OffsetX = New MinMaxValue(0)
            arrangement.Raster.OffsetY = New MinMaxValue(0)
            Return New RoomWizardDataBase() With {
                .ArrangementData = arrangement,
                .ComfortCriteriaData = New ComfortCriteriaDataObject() With {
                    .AirVelocityTargetValue = New MinMaxValue(0.21),
                    .SoundPressureLevelTargetValue = New MinMaxValue(35),
                    .RoomAbsorption = New MinMaxValue(5),
                    .SupplyAirTemperature = New MinMaxValue(16),
                    .RoomAirTemperature = New MinMaxValue(22)},
                .ProductSelectionData = New ProductSelectionData() With {
                    .DiffuserType = eProductGroupType.AirDiffuserCeilingDiffusers,
                    .AirVolumeFlow = New MinMaxValue(400),
                    .Height = New MinMaxValue(3)}}
        End Function

        <Fact>
        Public Sub ARoomOf6x8m_WithACeilingGrid_ListsTheCeilingDiffusersAndTheirArrangements()
            Dim results = New NonSlotWizardResultService(False).BuildWizardGridData(Room(6, 8), "INT")

            Assert.NotEmpty(results)
            Assert.Equal({"ADLQ-2014", "DLQ-2014"}, results.Values.Select(Function(r) r.Serie).Distinct().OrderBy(Function(s) s))
            Assert.All(results.Values, Sub(r)
                                           Assert.True(r.LWA <= 40, r.Ordercode & ": " & r.LWA)
                                           Assert.True(r.vL <= 0.63, r.Ordercode & ": " & r.vL)
                                           Assert.Equal(r.DiffInWidth * r.DiffInLength, r.QTYHidden)
                                           ' Each diffuser takes its share of the 400 l/s.
                                           Assert.Equal(400.0 / r.QTYHidden, r.AirVolumeFlow, 6)
                                           ' A diffuser sits in the middle of a grid plate.
                                           Assert.Equal(0.3, System.Math.Round(r.X1 Mod 0.6, 6))
                                       End Sub)
            ' The 625 mm size is not for a 600 mm grid.
            Assert.DoesNotContain(results.Values, Function(r) r.Ordercode.Contains("625"))
        End Sub

        ''' <summary>
        ''' The grid pattern places the diffusers of DLQ-2014 (600) in a room of 6 x 8 m on a
        ''' 600 mm grid: an even number of plates takes an even number of diffusers, each centred on
        ''' its plate.
        ''' </summary>
        <Fact>
        Public Sub TheGridPattern_GivesTheNumberOfDiffusersForTheRoomAndTheGrid()
            Dim configurations = ServiceLocator.Current.GetInstance(Of IProductConfigurations)("AirDiffuserGenericProducts")
            Dim settings = configurations.SingleBySerie("DLQ-2014")
            Dim serieId = ServiceLocator.Current.GetInstance(Of CYSADEX.Data.DataAccess.Interfaces.ISerieRepository)().GetAll().Single(Function(s) s.SerieText = "DLQ-2014").SerieID
            Dim product As New WizardWrapper(ServiceLocator.Current.GetInstance(Of IProductFactory)().GetProduct(serieId), settings)
            Assert.True(product.NextVariant())
            product.Product.Ordercode.GetOptionByReference("02", "01").SetCurrent("600")

            Dim schemes = New AutomaticGridPatternConfiguration(Room(6, 8), product).NextScheme().ToList()

            ' 10 plates across: an even number of diffusers, 2 to 10; 13 plates along: 2 to 7.
            Assert.Equal({2, 4, 6, 8, 10}, schemes.Select(Function(s) s.WidthPositions).Distinct())
            Assert.Equal({2, 3, 4, 5, 6, 7}, schemes.Select(Function(s) s.LengthPositions).Distinct().OrderBy(Function(n) n))
            Assert.Equal(30, schemes.Count)
            ' 2 x 2: 3 plates (1.8 m) apart across, 4 plates (2.4 m) along, 2.1 m and 2.7 m from the walls.
            Dim first = schemes.First()
            Assert.Equal("2x2 B=1.8 A=2.4 X1=2.1 Y1=2.7", String.Format(Globalization.CultureInfo.InvariantCulture, "{0}x{1} B={2:0.0} A={3:0.0} X1={4:0.0} Y1={5:0.0}", first.WidthPositions, first.LengthPositions, first.DistanceB, first.DistanceA, first.OffsetX1, first.OffsetY1))
        End Sub

        ''' <summary>
        ''' The arrangement of a room of 5 x 8 m on its grid, saved and read again as a project
        ''' is, keeps its room, its grid and its distance limits.
        ''' </summary>
        <Fact>
        Public Sub TheArrangementReadAgain_KeepsItsRoomGridAndLimits()
            Dim arrangement = Room(5, 8).ArrangementData
            arrangement.Raster.IsArrangementRaster = True

            Dim copy = CYSADEX.Core.Extensions.CloneExtensions.CloneDataContract(arrangement)

            Assert.Equal({5.0, 8.0}, {copy.Width.Value, copy.Length.Value})
            Assert.Equal(eRaster.GridCeilingSystemUser600, copy.Raster.Type)
            Assert.True(copy.Raster.IsArrangementRaster)
            Assert.Equal(0.0, copy.Restrictions.MinDistanceToWallInWidth)
        End Sub

        ''' <summary>
        ''' A room narrower than twice a diffuser's distance to the wall (1 m) takes no diffuser.
        ''' </summary>
        <Fact>
        Public Sub ARoomNarrowerThanTwoWallDistances_GivesNoResult()
            Dim results = New NonSlotWizardResultService(False).BuildWizardGridData(Room(1.5, 8), "INT")

            Assert.Empty(results)
        End Sub

        ''' <summary>
        ''' The generic diffusers take their input from the room wizard alone: the product tree
        ''' leaves them out, the wizard still lists them, and their results stand under a caption
        ''' that names what they are.
        ''' </summary>
        <Fact>
        Public Sub TheGenericDiffusers_StandInTheWizardOnly_NotInTheProductTree()
            Dim series = {"TDF-2014", "WD-2014", "ADLQ-2014", "DLQ-2014", "VSD35-2014", "VSD50-2014"}
            Using form As New CYSADEX.Application.Forms.MainForm()
                form.Show()
                Dim tree = form.Controls.Find("tvwProduct", True).OfType(Of CYSADEX.Application.Controls.ProductTree.ProductTree)().Single().TreeList
                Dim shown = TreeNodes(tree.Nodes).Select(Function(n) Convert.ToString(n.GetValue("Serie"))).ToList()
                Assert.Contains("AGS-2014", shown)
                Assert.Empty(shown.Intersect(series))
            End Using
            Assert.Contains(New NonSlotWizardResultService(False).BuildWizardGridData(Room(6, 8), "INT").Values, Function(r) r.Serie = "ADLQ-2014")
            Dim serieId = ServiceLocator.Current.GetInstance(Of CYSADEX.Data.DataAccess.Interfaces.ISerieRepository)().GetAll().Single(Function(s) s.SerieText = "ADLQ-2014").SerieID
            Assert.Equal("Technical data", ServiceLocator.Current.GetInstance(Of IProductFactory)().GetProduct(serieId).TechnicalPropertySetsOutput.First().Name)
        End Sub

        Private Shared Function TreeNodes(nodes As IEnumerable(Of DevExpress.XtraTreeList.Nodes.TreeListNode)) As IEnumerable(Of DevExpress.XtraTreeList.Nodes.TreeListNode)
            Return nodes.SelectMany(Function(n) {n}.Concat(TreeNodes(n.Nodes)))
        End Function

        ''' <summary>ADLQ-2014 of size 600 has the free area of its factor 0.13: 0.0468 m².</summary>
        <Fact>
        Public Sub ADLQ600_HasTheFreeAreaOfItsFactor()
            Dim serieId = ServiceLocator.Current.GetInstance(Of CYSADEX.Data.DataAccess.Interfaces.ISerieRepository)().GetAll().Single(Function(s) s.SerieText = "ADLQ-2014").SerieID
            Dim product = ServiceLocator.Current.GetInstance(Of IProductFactory)().GetProduct(serieId)
            product.Ordercode.GetOptionByReference("02", "01").SetCurrent("600")

            Assert.Equal(0.0468, product.AllTechnicalProperties.Single(Function(tp) tp.Symbol = "Ae").Value, 6)
        End Sub
    End Class
End Namespace
