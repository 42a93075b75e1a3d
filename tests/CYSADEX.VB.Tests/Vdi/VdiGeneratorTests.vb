Imports System.IO
Imports CommonServiceLocator
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.ProductData.Services
Imports CYSADEX.Core.Service
Imports CYSADEX.Core.Unity.Container
Imports VDI
Imports Xunit

Namespace Vdi

    ''' <summary>
    ''' The VDI geometry file of an order code, made from its VDI rule and the geometry texts shipped
    ''' beside the program.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class VdiGeneratorTests
        Implements IDisposable

        Private ReadOnly _settingsHome As String = Path.Combine(Path.GetTempPath(), "CYSADEX.VB.Tests.Vdi." & Guid.NewGuid().ToString("N"))

        Public Sub New()
            Directory.CreateDirectory(_settingsHome)
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", _settingsHome)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", _settingsHome)
            CysadexContainer.CreateAndRequest()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Nothing)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", Nothing)
            Directory.Delete(_settingsHome, True)
        End Sub

        <Fact>
        Public Sub VdiLiteGeometry_OfATvrOrderCode_IsWrittenWithItsReferenceAndCalculatedSizes()
            Dim oc = ServiceLocator.Current.GetInstance(Of IOCService)().GetOrdercode(New OrderCodeString("TVR#02$01$200#04$01$~150"))
            Dim data As New AbstractProductData(oc.PlugInName) With {.OrderCode = oc}
            Assert.True(VdiLiteGenerator.HasVdiLiteRule(oc.OrdercodeID))

            Dim file = VdiGenerator.SaveVdiGeo(VdiLiteGenerator.CreateVdiLiteGeo(data, False), data, "TVR")

            Dim lines = IO.File.ReadAllLines(file.FullName)
            Assert.Equal("920;1;2;1", lines(0))
            Assert.Contains("970;1;ZYLI;GEHAEUSE;0;0;0;0;100;310;", lines)
            Assert.Contains("970;2;QUAD;STELLANTRIEB;0;100;0;150;80;100;", lines)
        End Sub

        <Fact>
        Public Sub VdiGeometry_SavedForTwoProducts_GoesToAFileNamedForEach()
            Dim oc = ServiceLocator.Current.GetInstance(Of IOCService)().GetOrdercode(New OrderCodeString("TVR#02$01$200#04$01$~150"))
            Dim data As New AbstractProductData(oc.PlugInName) With {.OrderCode = oc}
            Dim geo = VdiLiteGenerator.CreateVdiLiteGeo(data, False)

            Dim first = VdiGenerator.SaveVdiGeo(geo, data, "TVR")
            Dim second = VdiGenerator.SaveVdiGeo(geo, data, "TVJ")

            Assert.StartsWith("TVR_", first.Name)
            Assert.StartsWith("TVJ_", second.Name)
            Assert.True(IO.File.Exists(first.FullName))
        End Sub

    End Class

End Namespace
