' Exercises VDI geometry generation with order codes resolved by the container's IOCService or
' assembled by OrderCodeOf, which builds OrderCode, OrderCodePart and OrderCodeOption objects
' through their non-public members by reflection. The codes go to VDILite_Vars.GeoMetrie, to
' VdiLiteGenerator with VdiGenerator.SaveVdiGeo, or to the non-public variable methods of
' VDI_Part05 and VDI_Part35, which read a VDI100.VDI110 catalogue the test fills line by line. The
' constructor redirects the XDG folders to a per-test directory before creating the container. The
' ServiceLocator collection keeps these tests from running in parallel with other classes sharing
' the static locator.
Imports System.IO
Imports System.Reflection
Imports CommonServiceLocator
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.IOC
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

        ''' <summary>
        ''' xUnit builds a new instance for each test, so each test gets its own folder under the
        ''' temp path.
        ''' </summary>
        Private ReadOnly _settingsHome As String = Path.Combine(Path.GetTempPath(), "CYSADEX.VB.Tests.Vdi." & Guid.NewGuid().ToString("N"))

        Public Sub New()
            Directory.CreateDirectory(_settingsHome)
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", _settingsHome)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", _settingsHome)
            ' Ordered after the directory and variables, so the container is created with the
            ' test's folder already in place.
            CysadexContainer.CreateAndRequest()
        End Sub

        ''' <summary>
        ''' Setting a variable to Nothing removes it from the process; the recursive delete removes
        ''' any files the test left in the folder.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Nothing)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", Nothing)
            Directory.Delete(_settingsHome, True)
        End Sub

        <Fact>
        Public Sub VdiLiteGeometry_OfATvrOrderCode_IsWrittenWithItsReferenceAndCalculatedSizes()
            ' IOCService resolves the code from the string; AbstractProductData takes the code's
            ' plug-in name and carries the code itself, and both go to the generator.
            Dim oc = ServiceLocator.Current.GetInstance(Of IOCService)().GetOrdercode(New OrderCodeString("TVR#02$01$200#04$01$~150"))
            Dim data As New AbstractProductData(oc.PlugInName) With {.OrderCode = oc}
            ' Checked first, so a series without a lite rule fails here rather than somewhere
            ' inside generation.
            Assert.True(VdiLiteGenerator.HasVdiLiteRule(oc.OrdercodeID))

            ' SaveVdiGeo writes the geometry and returns the file as a FileInfo; the third
            ' argument becomes the start of the file name, as the next test shows.
            Dim file = VdiGenerator.SaveVdiGeo(VdiLiteGenerator.CreateVdiLiteGeo(data, False), data, "TVR")

            ' Only the first line is matched in place; the other records are found anywhere in the
            ' file, so the test does not fix their order.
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

            ' The same geometry and data are saved twice with only the prefix changed; each name
            ' starts with its prefix and an underscore.
            Dim first = VdiGenerator.SaveVdiGeo(geo, data, "TVR")
            Dim second = VdiGenerator.SaveVdiGeo(geo, data, "TVJ")

            Assert.StartsWith("TVR_", first.Name)
            Assert.StartsWith("TVJ_", second.Name)
            ' Checked after the second save, so saving under another prefix leaves the first file
            ' in place.
            Assert.True(IO.File.Exists(first.FullName))
        End Sub

        <Fact>
        Public Sub VdiLiteVariables_OfATfcHoodOfSize825WithoutTheLid_GiveItsWidthJ()
            ' The arguments after the series are (part, option, value) triples: 02$01 is 825,
            ' 02$04 is 2, and 01$08 is given explicitly empty, which equals the default for
            ' options no triple names.
            Dim oc = OrderCodeOf("TFC-2014", "02", "01", "825", "02", "04", "2", "01", "08", "")

            ' J is W + 3 + 2 * T, as for every other size: 788 + 3 + 4.
            Assert.Equal("795", VDILite_Vars.GeoMetrie(oc).Variables("J"))
        End Sub

        <Fact>
        Public Sub VdiLiteVariables_OfAnEk2CeilingSealS2_TakeTheColourOfOption04()
            ' Five triples: sizes on part 03, then S2 and RAL 9010 on part 06; the colour is read
            ' from the Colors table under Farbe1, not from Variables.
            Dim oc = OrderCodeOf("EK2-EU-2014", "03", "01", "400", "03", "02", "300", "03", "03", "500",
                                 "06", "01", "S2", "06", "04", "RAL 9010")

            Assert.Equal("RAL 9010", VDILite_Vars.GeoMetrie(oc).Colors("Farbe1"))
        End Sub

        <Fact>
        Public Sub VdiLiteVariables_OfAWgJzDoorInTheThirdHeightBandWithoutS_LeaveNsAt0()
            ' Part 02 options 01 and 02 both take 600, and 01$06 is given empty, matching the
            ' test's case without S.
            Dim oc = OrderCodeOf("WG-JZ-2014", "02", "01", "600", "02", "02", "600", "01", "06", "")

            Dim vars = VDILite_Vars.GeoMetrie(oc).Variables
            Assert.Equal("3", vars("N"))
            Assert.Equal("0", vars("NS"))
        End Sub

        <Fact>
        Public Sub VdiVariables_OfADlqOfASizeWithoutA700Record_AreNone()
            ' The second argument matches the part class used with the catalogue: 5 with
            ' VDI_Part05 here and below, 35 with VDI_Part35.
            Dim catalogue As New VDI100.VDI110("110;1;1;DLQ", "5")
            ' The catalogue's only 700 record is for 400, while the order code asks for 500
            ' (02$01), so no record matches.
            catalogue.Add("700;1;1;DLQ- /400;400")
            Dim oc = OrderCodeOf("DLQ-2014", "01", "03", "A", "02", "01", "500")

            ' Invoke writes a ByRef argument back into the array it was given, so args(1) holds
            ' the method's output; it stays Nothing when no variables are found.
            Dim args As Object() = {oc, Nothing}
            GetType(VDI_Part05).GetMethod("TryGetVariables", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(New VDI_Part05(catalogue), args)

            Assert.Null(args(1))
        End Sub

        <Fact>
        Public Sub VdiLiteVariables_OfAnIdhWithTheOptionWT_SetZ()
            Dim oc = OrderCodeOf("IDH-2014", "01", "01", "2", "01", "02", "WT", "01", "03", "E1",
                                 "02", "01", "1000", "05", "01", "P0")

            Assert.Equal("1", VDILite_Vars.GeoMetrie(oc).Variables("Z"))
        End Sub

        <Fact>
        Public Sub VdiLiteVariables_OfACakOfNominalSize400_Give16Bolts()
            Dim oc = OrderCodeOf("CAK-2014", "02", "01", "400", "02", "03", "500")

            Assert.Equal("16", VDILite_Vars.GeoMetrie(oc).Variables("N"))
        End Sub

        <Fact>
        Public Sub VdiVariables_OfATveWithACladdingThatTheSheetLacks_AreRefused()
            Dim catalogue As New VDI100.VDI110("110;1;1;TVE", "35")
            catalogue.Add("700;1;1;;;;250")
            Dim oc = OrderCodeOf("TVE-Vari-2014", "01", "01", "K", "02", "01", "250")

            Dim args As Object() = {oc, "", Nothing}
            ' Reflection wraps an exception thrown by the invoked method in
            ' TargetInvocationException; the method's own NotSupportedException is its
            ' InnerException.
            Dim ex = Assert.Throws(Of TargetInvocationException)(
                Sub() GetType(VDI_Part35).GetMethod("TryGetVariables", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(New VDI_Part35(catalogue), args))

            Assert.IsType(Of NotSupportedException)(ex.InnerException)
        End Sub

        <Fact>
        Public Sub VdiSheet14_Record700WithAllItsFields_KeepsTheMaximumGapWidth()
            Dim catalogue As New VDI100.VDI110("110;1;1;MSA", "14")
            catalogue.Add("700;1;1;MSA100;KULISSE;;;;;;;;;;;250;;;100;")

            ' V700 is read with 1, and the 250 standing among the record's many empty fields
            ' reaches SpaltenbreiteMaximal unchanged.
            Assert.Equal("250", catalogue.V700(1).SpaltenbreiteMaximal)
        End Sub

        <Fact>
        Public Sub VdiVariables_OfAQlWeEWithADimensionThatTheSheetLacks_AreNone()
            Dim catalogue As New VDI100.VDI110("110;1;1;QL-WE-E", "5")
            ' The dimension rows are numbered from 0, so their lists have no empty first place.
            For Each line In {"700;1;1;QL-WE-E", "710.11;0;600", "710.12;0;300", "710.13;0;150", "710.14;0;500", "710.15;0;300"}
                catalogue.Add(line)
            Next
            ' Of the five dimensions in 600x300x150-500x400 only the last, 400, differs from the
            ' row values 600, 300, 150, 500, 300, so Vars_QL_WE_E returns Nothing; it takes the
            ' adapter, not the bare order code.
            Dim oc As New Tools.OrderCode.OrdercodeAdapter(OrderCodeOf("QL-WE-E", "02", "01", "600x300x150-500x400"))

            Dim vars = GetType(VDI_Part05).GetMethod("Vars_QL_WE_E", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(New VDI_Part05(catalogue), {oc})

            Assert.Null(vars)
        End Sub

        <Fact>
        Public Sub VdiVariables_OfAnF631OfAWidthWithoutA700Record_AreNone()
            Dim catalogue As New VDI100.VDI110("110;1;1;F631", "5")
            Dim code = OrderCodeOf("F631")
            ' The strategy is given "1" and registered under "Width" through the non-public
            ' SetSearchStrategies; the catalogue has no 700 record at all.
            Dim width As New CYSADEX.Core.Model.OC.Strategy.StaticValueSearchStrategy()
            width.AddParam("1")
            GetType(OrderCode).GetMethod("SetSearchStrategies", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(code,
                {New Dictionary(Of String, CYSADEX.Core.Model.IOC.Strategy.ISearchStrategy(Of String, String)) From {{"Width", width}}})

            ' Vars_F631 takes the catalogue and the adapter; with no record for the width it
            ' returns Nothing.
            Dim vars = GetType(VDI_Part05).GetMethod("Vars_F631", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(New VDI_Part05(catalogue), {catalogue, New Tools.OrderCode.OrdercodeAdapter(code)})

            Assert.Null(vars)
        End Sub

        ''' <summary>
        ''' An order code of the series with one signature chosen for each (part, option,
        ''' presentation) triple, built of the order-code classes as OCService builds it from the
        ''' rows; every other option that the variables read has an empty signature.
        ''' </summary>
        Private Shared Function OrderCodeOf(serie As String, ParamArray chosen As String()) As IOrderCode
            ' Every member OrderCodeOf calls on the order-code classes is a non-public instance
            ' member, reached with these flags.
            Const friendly = BindingFlags.Instance Or BindingFlags.NonPublic
            ' Passing True lets Activator use a non-public parameterless constructor.
            Dim oc = DirectCast(Activator.CreateInstance(GetType(OrderCode), True), OrderCode)
            GetType(OrderCode).GetMethod("SetSerie", friendly).Invoke(oc, {serie})
            Dim values As New Dictionary(Of String, String)
            ' Example: the triple ("02","01","825") gives values("02$01") = "825". Chosen must
            ' hold whole triples, and a later triple for the same part and option replaces an
            ' earlier one.
            For i = 0 To chosen.Length - 1 Step 3
                values(chosen(i) & "$" & chosen(i + 1)) = chosen(i + 2)
            Next
            ' Parts 01 to 06, each with options 01 to 08, are built every time, 48 options in all;
            ' a triple outside these keys is never read.
            For Each partKey In {"01", "02", "03", "04", "05", "06"}
                Dim part = Activator.CreateInstance(GetType(OrderCodePart), True)
                GetType(OrderCodePart).GetMethod("SetKey", friendly).Invoke(part, {partKey})
                GetType(OrderCode).GetMethod("AddOrderCodePart", friendly).Invoke(oc, {part})
                For optionIndex = 1 To 8
                    Dim optionKey = optionIndex.ToString("00")
                    Dim value As String = Nothing
                    ' Options that no triple names get the empty signature.
                    If Not values.TryGetValue(partKey & "$" & optionKey, value) Then value = ""
                    Dim ocOption = Activator.CreateInstance(GetType(OrderCodeOption), True)
                    GetType(OrderCodeOption).GetMethod("SetKey", friendly).Invoke(ocOption, {optionKey})
                    GetType(OrderCodePart).GetMethod("AddOrderCodeOption", friendly).Invoke(part, {ocOption})
                    ' The one value fills every text argument of the signature, which is made
                    ' selectable.
                    Dim signature As New Signature(value, value, value, value, Nothing, AccessStateSignature.Selectable, True, value, Nothing, True)
                    signature.SetValue(value)
                    ' AddSignature is looked up on SegmentView but invoked on the option, so the
                    ' option must be a SegmentView for the call to succeed.
                    GetType(SegmentView).GetMethod("AddSignature", friendly).Invoke(ocOption, {signature, True})
                Next
            Next
            Return oc
        End Function

    End Class

End Namespace
