Imports System.IO
Imports System.Xml.Linq
Imports CommonServiceLocator
Imports CYSADEX.Application.Controls.ProductTree
Imports CYSADEX.Application.Forms
Imports CYSADEX.Business.Product
Imports CYSADEX.Core
Imports CYSADEX.Core.Boostrapper.Bootstrap
Imports CYSADEX.Core.Forms.Controls.ContentPanels
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Services
Imports CYSADEX.Productgroup.GenericAdapter.Data
Imports CYSADEX.Productgroup.Silencers
Imports CYSADEX.Productgroup.Silencers.Data
Imports Xunit

Namespace MainWindow

    ''' <summary>
    ''' File > X-BIM Export and File > System XML Export of a project with an air grille AGS-2014
    ''' and a circular silencer CS, written by the main window's project tree.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class ExportTests
        Implements IDisposable

        Private ReadOnly _settingsHome As String = Path.Combine(Path.GetTempPath(), "CYSADEX.VB.Tests.Export." & Guid.NewGuid().ToString("N"))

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

        Private Function CreateProject(form As MainForm) As CYSADEX.Application.Controls.ProjectTree.ProjectTree
            form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("CS")
            Dim silencer = DirectCast(form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single().DataObject, SilencersData)
            silencer.Volumeflow = New MinMaxValue(250)
            Call New clsSilencers().Calculate(silencer)
            Dim tree = form.Controls.Find("tvwProject", True).OfType(Of CYSADEX.Application.Controls.ProjectTree.ProjectTree)().Single()
            Dim projectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
            projectService.CreateProductItem(tree.DataSource.Id, "Supply duct", 2, silencer)
            Dim business = ServiceLocator.Current.GetInstance(Of IProductFactory)().GetProduct(5)
            business.AllTechnicalProperties.Single(Function(tp) tp.Symbol = "B").Value = 600
            business.AllTechnicalProperties.Single(Function(tp) tp.Symbol = "H").Value = 500
            business.AllTechnicalProperties.Single(Function(tp) tp.Symbol = "q").Value = 1080
            Dim grille = New GenericProductData(business)
            projectService.CreateProductItem(tree.DataSource.Id, "Entrance", 4, grille)
            Return tree
        End Function

        ''' <summary>
        ''' One product element per position, with its VDI 3805 product group (silencer, grille),
        ''' its attributes (order code, technical properties) and its specification text; the generic
        ''' grille's ventilation data.
        ''' </summary>
        <Fact>
        Public Sub XBimExport_WritesAProductForEachPosition()
            Using form As New MainForm()
                form.Show()
                Dim tree = CreateProject(form)
                Dim file = New FileInfo(Path.Combine(_settingsHome, "xbim.xml"))
                tree.Export(file)

                Dim products = XDocument.Load(file.FullName).Root.Elements("product").ToList()
                Assert.Equal({"CS050/200x1000", "AGS/400x200"}, products.Select(Function(p) p.Element("ordercode").Value).ToArray())
                Assert.Equal({"L_SDL", "L_GI"}, products.Select(Function(p) p.Element("typeVentilation").Value).ToArray())
                Assert.Equal({"Supply duct", "Entrance"}, products.Select(Function(p) p.Element("shortDescription").Value).ToArray())
                Assert.Contains("LWA [dB(A)]26", products(0).Element("longDescription").Value)
                Dim attributes = products.Select(Function(p) p.Element("attributes").Elements("attribute").ToDictionary(Function(a) a.Element("name").Value, Function(a) a.Element("value").Value)).ToList()
                ' The silencer's technical properties: volume flow, pressure drop, sound power, insertion loss.
                Assert.Equal("900", attributes(0)("TX_Volumeflow"))
                Assert.Equal("57", attributes(0)("TX_Pressure_drop"))
                Assert.Equal("26", attributes(0)("TX_Sound_power_level [dB(A)]"))
                Assert.Equal("14", attributes(0)("TX_Insertion_loss_Octave_8000_Hz [dB]"))
                Assert.Equal("AGS/400x200", attributes(1)("TX_Ordercode"))
                Assert.Equal("AGS|02_01=400x200", attributes(1)("ocState"))
                ' The generic grille's volume flow and face velocity, and its ventilation data over the volume-flow range.
                Assert.Equal("1080", attributes(1)("TX_Volume_flow_rate"))
                Assert.Equal("1", attributes(1)("TX_Face_velocity"))
                Assert.Equal("10;20000", products(1).Element("ventilationData").Element("airflowMinMax").Value)
            End Using
        End Sub

        ''' <summary>
        ''' A technical property is handed to the service contract by the name its type writes: every
        ''' name of the core's types is one of the contract's, with the same number where both hold it.
        ''' </summary>
        <Fact>
        Public Sub EveryTechnicalPropertyType_IsKnownToTheServiceContract()
            For Each type As CYSADEX.Core.TechnicalPropertyType In [Enum].GetValues(GetType(CYSADEX.Core.TechnicalPropertyType))
                Dim contractType = CInt([Enum].Parse(GetType(CYSADEX.Application.Service.v1.TechnicalPropertyType), type.ToString()))
                If type <= CYSADEX.Core.TechnicalPropertyType.StaticDifferentialPressureMin Then Assert.Equal(CInt(type), contractType)
            Next
            For Each discriminator As CYSADEX.Core.TechnicalPropertyTypeDiscriminator In [Enum].GetValues(GetType(CYSADEX.Core.TechnicalPropertyTypeDiscriminator))
                Dim contractDiscriminator = CInt([Enum].Parse(GetType(CYSADEX.Application.Service.v1.TechnicalPropertyTypeDiscriminator), discriminator.ToString()))
                If discriminator <= CYSADEX.Core.TechnicalPropertyTypeDiscriminator.BranchHeating Then Assert.Equal(CInt(discriminator), contractDiscriminator)
            Next
        End Sub

        ''' <summary>
        ''' The project element with a product element per position: order code, product group,
        ''' quantity, specification text and, for the generic grille, its technical properties.
        ''' </summary>
        <Fact>
        Public Sub SystemXmlExport_WritesThePositionsWithTheirTechnicalProperties()
            Using form As New MainForm()
                form.Show()
                Dim tree = CreateProject(form)
                Dim file = New FileInfo(Path.Combine(_settingsHome, "system.xml"))
                tree.ExportSystemFile(file)

                Dim project = XDocument.Load(file.FullName).Root
                Assert.Equal(tree.DataSource.Title, project.Element("Title").Value)
                Dim products = project.Elements("ProductElement").ToList()
                Assert.Equal({"CS050/200x1000", "AGS/400x200"}, products.Select(Function(p) p.Element("OrderCode").Value).ToArray())
                Assert.Equal({"2", "4"}, products.Select(Function(p) p.Element("Quantity").Value).ToArray())
                Assert.Equal("Silencers", products(0).Element("ProductGroup").Value)
                Dim properties = products(1).Element("TechnicalProperties").Elements("TechnicalPropertyItem").ToDictionary(Function(p) p.Element("DisplayName").Value, Function(p) p.Element("Value").Value)
                Assert.Equal({"Width", "Height", "Volume flow rate", "Face velocity"}, properties.Keys.ToArray())
                Assert.Equal({"600", "500", "1,080", "1.00"}, properties.Values.ToArray())
            End Using
        End Sub

        ''' <summary>
        ''' A position in a group inside a group: the inner group's element sits in the outer one's
        ''' and holds the position's product element.
        ''' </summary>
        <Fact>
        Public Sub SystemXmlExport_PutsAGroupInsideItsGroup()
            Using form As New MainForm()
                form.Show()
                Dim tree = form.Controls.Find("tvwProject", True).OfType(Of CYSADEX.Application.Controls.ProjectTree.ProjectTree)().Single()
                Dim projectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
                Dim building = projectService.CreateClassificationItem(tree.DataSource.Id, "Building A")
                Dim floor = projectService.CreateClassificationItem(building.Id, "First floor")
                projectService.CreateProductItem(floor.Id, "Entrance", 4, New GenericProductData(ServiceLocator.Current.GetInstance(Of IProductFactory)().GetProduct(5)))
                Dim file = New FileInfo(Path.Combine(_settingsHome, "system.xml"))
                tree.ExportSystemFile(file)

                Dim inner = XDocument.Load(file.FullName).Root.Element("ClassificationItem").Element("ClassificationItem")
                Assert.Equal("First floor", inner.Element("Title").Value)
                Assert.Equal("Entrance", inner.Element("ProductElement").Element("Title").Value)
            End Using
        End Sub

    End Class

End Namespace
