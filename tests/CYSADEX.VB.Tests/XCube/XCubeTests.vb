Imports System.IO
Imports System.Windows.Forms
Imports CommonServiceLocator
Imports CYSADEX.Application.Controls.ProductTree
Imports CYSADEX.Application.Forms
Imports CYSADEX.Core.Boostrapper.Bootstrap
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Forms.Controls.ContentPanels
Imports CYSADEX.Core.Services
Imports CYSADEX.Productgroup.XCube.Data
Imports Xunit

Namespace XCube

    ''' <summary>
    ''' The X-CUBE air-handling unit as the program joins it: the container built by the
    ''' bootstrapper, the shipped database and a settings folder of the test's own.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class XCubeTests
        Implements IDisposable

        Private ReadOnly _settingsHome As String = Path.Combine(Path.GetTempPath(), "CYSADEX.VB.Tests.XCube." & Guid.NewGuid().ToString("N"))

        Public Sub New()
            Directory.CreateDirectory(_settingsHome)
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", _settingsHome)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", _settingsHome)
            Bootstrapper.Run()
            ' The series' page data that earlier tests left in the program's cache opens anew.
            CYSADEX.Core.Caching.CacheFactory.GetCacheManager("cacheManager")?.Flush()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Nothing)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", Nothing)
            Directory.Delete(_settingsHome, True)
        End Sub

        ''' <summary>
        ''' The series chosen in the product tree opens its page, which calculates the rotor units
        ''' whose air-volume range holds the default 1300 m³/h; a larger air volume typed and
        ''' Calculate give other results; the action button adds the unit to the project.
        ''' </summary>
        <Fact>
        Public Sub ProductTree_OpensTheXCubePage_AndCalculateFillsTheVariants()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("XCUBE")

                Dim panel = form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single()
                Dim data = Assert.IsType(Of XCubeData)(panel.DataObject)
                Assert.Equal("XCUBE-R-R/1300/1P/F7/FI", data.OrderCodePresentation)
                Assert.Equal({"R1300", "R2000", "R3000"}, data.XCubeResultData.XCubeResults.Select(Function(r) r.XCubeType.ToString()))
                Assert.Equal(EnergyLabel.APlus, data.XCubeResultData.CurrentResultSelection.EnergyLabel)
                Dim first = data.XCubeResultData.XCubeResults.Single(Function(r) r.XCubeType = XCubeType.R3000)
                Assert.Equal(CYSADEX.Core.Forms.EfficiencyClass.APlus, form.Controls.Find("EfficiencyLogo", True).OfType(Of CYSADEX.Core.Forms.EfficiencyLogo)().First().Class)
                Dim acoustics = form.Controls.Find("xcubeAcousticControl", True).OfType(Of CYSADEX.Productgroup.XCube.XCubeResultAcousticsControl)().Single()
                Assert.True(acoustics.FrequencyZULValues.Max() > 0)

                ' 2000 m³/h on both sides: the air moves faster through the rotor, which recovers less.
                data.XCubeInputData.SupplyAirVolumeflow = 2000 / 3.6
                data.XCubeInputData.ExtractAirVolumeflow = 2000 / 3.6
                Dim page = form.Controls.Find("xcubeResultGridControl", True).Single().Parent
                While Not TypeOf page Is CYSADEX.Productgroup.XCube.XCubeProductPage : page = page.Parent : End While
                DirectCast(page, CYSADEX.Productgroup.XCube.XCubeProductPage).OnCalculateButtonClick(form.Controls.Find("calculateButton", True).Single(), EventArgs.Empty)
                Dim second = data.XCubeResultData.XCubeResults.Single(Function(r) r.XCubeType = first.XCubeType)
                Assert.True(second.WrgValuesWinter.SupplyTemperaturHinterWRG < first.WrgValuesWinter.SupplyTemperaturHinterWRG)

                DirectCast(panel.Controls.Find("AddNewPositionButton", True).Single(), DevExpress.XtraEditors.SimpleButton).PerformClick()
                Dim projects = ServiceLocator.Current.GetInstance(Of IProjectService)()
                Assert.Equal(data.OrderCodePresentation, projects.GetDataByIds(projects.GetIds()).OfType(Of XCubeData)().Single().OrderCodePresentation)
            End Using
        End Sub

        ''' <summary>
        ''' The accessory XCC-EPH (electric pre-heater register) opened from the product tree: its
        ''' order-code button opens the option dialog, and Right chosen there changes its order code.
        ''' </summary>
        <Fact>
        Public Sub AnAccessorysOptionDialog_ChangesItsOrderCode()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("XCC-EPH")
                Dim panel = form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single()
                Assert.Equal("XCC-EPH-L-P/1230", panel.DataObject.OrderCodePresentation)
                Dim opened = False
                Dim chooser As New Timer With {.Interval = 100}
                AddHandler chooser.Tick, Sub()
                                             Dim dialog = System.Windows.Forms.Application.OpenForms.OfType(Of frmOptionStandard)().FirstOrDefault()
                                             If dialog Is Nothing Then Return
                                             chooser.Stop()
                                             opened = True
                                             Dim radios = Descendants(dialog).OfType(Of DevExpress.XtraEditors.RadioGroup)().First()
                                             radios.SelectedIndex = radios.Properties.Items.Cast(Of DevExpress.XtraEditors.Controls.RadioGroupItem)().ToList().FindIndex(Function(i) DirectCast(i.Value, CYSADEX.Core.Model.IOC.ISignature).SignaturKey = "R")
                                             DirectCast(Descendants(dialog).Single(Function(c) c.Name = "pbtOK"), Button).PerformClick()
                                         End Sub
                chooser.Start()
                Descendants(panel).OfType(Of DevExpress.XtraEditors.SimpleButton)().Single(Function(b) b.Text = "XCC-EPH-L-P/1230").PerformClick()
                chooser.Dispose()

                Assert.True(opened)
                Assert.Equal("XCC-EPH-R-P/1230", panel.DataObject.OrderCodePresentation)
            End Using
        End Sub

        Private Shared Function Descendants(parent As Control) As IEnumerable(Of Control)
            Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(Descendants(c)))
        End Function

        ''' <summary>
        ''' Behind the rotor the outdoor air of the default unit takes up heat from the extract air
        ''' in winter (-12 °C outside, 22 °C extract) and gives heat to it in summer (32 °C outside,
        ''' 26 °C extract): the supply temperature lies between the two, nearer the extract air the
        ''' higher the recovery.
        ''' </summary>
        <Fact>
        Public Sub SupplyTemperatureAfterHeatRecovery_LiesBetweenOutdoorAndExtractAir()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("XCUBE")
                Dim data = DirectCast(form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single().DataObject, XCubeData)

                Dim result = data.XCubeResultData.CurrentResultSelection
                Dim winter = result.WrgValuesWinter.SupplyTemperaturHinterWRG
                Dim summer = result.WrgValuesSummer.SupplyTemperaturHinterWRG
                Assert.InRange(winter, -12 + 34 * 0.5, -12 + 34 * 0.95)
                Assert.InRange(summer, 26, 32 - 6 * 0.5)
                Assert.True(result.WrgValuesWinter.TrockeneRueckwaermzahl > 50)
            End Using
        End Sub

        ''' <summary>
        ''' The default unit's results (R1300 at 1300 m³/h, one piece): the winter's total thermal
        ''' capacity adds the rotor's 17.61 kW and the water heater's 3.49 kW (15.3 to 24 °C with
        ''' 55/35 °C water), and the unit weighs the 506 kg of its casing row. The rotor at 5000 m³/h,
        ''' then the counterflow plate chosen in the device configuration at 3000, 3600, 2400 and
        ''' 1300 m³/h: each size listed gets an energy label (their fans stay within nominal speed and
        ''' power inside the envelope of their pair), and the smallest plate unit, picked, a total that
        ''' is a number (its heater reaches 24 °C).
        ''' </summary>
        <Fact>
        Public Sub Results_ShowTheTotalThermalCapacityAndTheWeightOfTheUnit()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("XCUBE")
                Dim data = DirectCast(form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single().DataObject, XCubeData)

                Dim result = data.XCubeResultData.CurrentResultSelection
                Assert.Equal(XCubeType.R1300, result.XCubeType)
                Assert.Equal(3.487, result.ReportData.HeaterData.Capacity, 3)
                Dim grid = form.Controls.Find("airPropertiesGridControl", True).OfType(Of DevExpress.XtraGrid.GridControl)().Single()
                Dim total = DirectCast(grid.DataSource, System.Data.DataTable).Rows.Cast(Of System.Data.DataRow)().Single(Function(r) CStr(r("Property")) = "Total thermal capacity")
                Assert.Equal($"{result.WrgValuesWinter.WaermeleistungQ + 3.48746666666667:0.00} W", total("Winter"))
                Assert.Equal(506.0, result.Gewicht)

                ' The calculation's error box is closed, so that a failed calculation fails the test.
                Dim page = form.Controls.Find("xcubeResultGridControl", True).Single().Parent
                While Not TypeOf page Is CYSADEX.Productgroup.XCube.XCubeProductPage : page = page.Parent : End While
                Dim calculate = Sub(volumeflow As Integer, sizes As String())
                                    data.XCubeInputData.SupplyAirVolumeflow = volumeflow / 3.6
                                    data.XCubeInputData.ExtractAirVolumeflow = volumeflow / 3.6
                                    Using closer As New Timer With {.Interval = 500}
                                        AddHandler closer.Tick, Sub() System.Windows.Forms.Application.OpenForms.OfType(Of Form)().FirstOrDefault(Function(f) f.Modal)?.Close()
                                        closer.Start()
                                        DirectCast(page, CYSADEX.Productgroup.XCube.XCubeProductPage).OnCalculateButtonClick(form.Controls.Find("calculateButton", True).Single(), EventArgs.Empty)
                                    End Using
                                    Assert.Equal(sizes, data.XCubeResultData.XCubeResults.Select(Function(r) r.XCubeType.ToString()))
                                    Assert.DoesNotContain(EnergyLabel.None, data.XCubeResultData.XCubeResults.Select(Function(r) r.EnergyLabel))
                                End Sub
                calculate(5000, {"R5250"})
                Dim dropDown = form.Controls.Find("xcubeHeatRecoveryOperationgSideDropDown", True).Single()
                DirectCast(dropDown.Controls.Find("DropDown", True).Single(), DevExpress.XtraEditors.DropDownButton).ShowDropDown()
                Dim content = DirectCast(GetType(DropDownWithPopUp).GetProperty("PopUpControl", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(dropDown), Control)
                DirectCast(content.Controls.Find("heatRecoveryRadioGroup", True).Single(), DevExpress.XtraEditors.RadioGroup).SelectedIndex = 1
                calculate(3000, {"P2400", "P3600"})
                calculate(3600, {"P3600"})
                ' At 2400 m³/h P1800 runs with the fan of its pair R2000.
                calculate(2400, {"P1800", "P2400", "P3600"})
                calculate(1300, {"P1230", "P1800", "P2400", "P3600"})
                DirectCast(form.Controls.Find("xcubeResultGridControl", True).Single().Controls.Find("gridControl", True).OfType(Of DevExpress.XtraGrid.GridControl)().Single().MainView, DevExpress.XtraGrid.Views.Base.ColumnView).FocusedRowHandle = 0
                result = data.XCubeResultData.CurrentResultSelection
                total = DirectCast(grid.DataSource, System.Data.DataTable).Rows.Cast(Of System.Data.DataRow)().Single(Function(r) CStr(r("Property")) = "Total thermal capacity")
                Assert.InRange(result.ReportData.HeaterData.Capacity, 1, 10)
                Assert.Equal($"{result.WrgValuesWinter.WaermeleistungQ + result.ReportData.HeaterData.Capacity:0.00} W", total("Winter"))
            End Using
        End Sub

        ''' <summary>
        ''' The efficiency tab of the default unit (R1300 at 1300 m³/h) classes the air velocity it
        ''' shows: 1.7 m/s lies in EN 13053's V2 (1.6 to 1.8 m/s).
        ''' </summary>
        <Fact>
        Public Sub EfficiencyTab_ClassesTheAirVelocityItShows()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("XCUBE")

                Dim grid = form.Controls.Find("gridResultProperties", True).OfType(Of DevExpress.XtraGrid.GridControl)().Single()
                Dim rows = DirectCast(grid.DataSource, System.Data.DataTable).Rows.Cast(Of System.Data.DataRow)().ToDictionary(Function(r) CStr(r(0)), Function(r) CStr(r(1)))
                Assert.Equal("1.7 m/s", rows("Air velocity"))
                Assert.Equal("V2", rows("Class V"))
            End Using
        End Sub

        ''' <summary>
        ''' The unit R3000 chosen in the result list (filter class F7) takes its replacement filter
        ''' set from the accessory series XCC-Filters: the filter group is locked on the set matched
        ''' from the unit's order code, and that set lists the two compact filters it holds.
        ''' </summary>
        <Fact>
        Public Sub FilterGroup_LocksTheReplacementFilterSetMatchedFromTheUnit()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("XCUBE")
                Dim data = DirectCast(form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single().DataObject, XCubeData)
                Dim grid = DirectCast(form.Controls.Find("gridControl", True).OfType(Of DevExpress.XtraGrid.GridControl)().Single(Function(g) g.Parent.Name = "xcubeResultGridControl").MainView, DevExpress.XtraGrid.Views.Grid.GridView)
                grid.FocusedRowHandle = Enumerable.Range(0, grid.RowCount).Single(Function(i) DirectCast(grid.GetRow(i), System.Data.DataRowView).Row.ItemArray.Contains("R3000"))
                Assert.Equal("XCUBE-R-R/3000/1P/F7/FI", data.OrderCodePresentation)

                Dim filters = AccessoryFactory.Instance.GetAccesoryGroupForFilter(data.GetAccessoryData())
                Assert.False(filters.IsEditable)
                Assert.Equal("XCC-Filters-MFI-F7-R/3000", filters.SelectedAccessory.Ordercode.OrderCodeAsString)
                Dim filterSet = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Services.UI.IDataService)().GetDataByOrderCode(Of CYSADEX.Productgroup.XCube.Data.Accessories.XCubeAccessoryData)(filters.SelectedAccessory.Ordercode, "XCubeAccessories")
                Assert.Contains("Quantity         2x MFI-F7-PLA/592x490x292-6", filterSet.GetProductDataText(False))
            End Using
        End Sub

        ''' <summary>
        ''' Temperatures typed key by key into the inlet temperatures' drop-down, whose fields
        ''' validate and store at each key: the winter supply air takes -10 and the extract air 24,
        ''' as typed, and the fields show them.
        ''' </summary>
        <Fact>
        Public Sub InletTemperatures_TypedKeyByKey_AreTakenAsTyped()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("XCUBE")
                Dim data = DirectCast(form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single().DataObject, XCubeData)
                Dim dropDown = form.Controls.Find("xcubeAirPropertiesWinterSummerDropDown", True).Single()
                DirectCast(dropDown.Controls.Find("DropDown", True).Single(), DevExpress.XtraEditors.DropDownButton).ShowDropDown()
                Dim content = DirectCast(GetType(DropDownWithPopUp).GetProperty("PopUpControl", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(dropDown), Control)
                Dim winter = content.Controls.Find("AirPropertiesControl1", True).Single()

                For Each typed In {("supplyAirTemperatureInputControl", "-10"), ("extractAirTemperatureInputControl", "24")}
                    Dim edit = DirectCast(winter.Controls.Find(typed.Item1, True).Single(), CYSADEX.Core.Forms.InputControl).TextInput
                    edit.Focus()
                    edit.SelectAll()
                    For Each character In typed.Item2
                        Type(edit, character)
                    Next
                    Assert.Equal(typed.Item2, edit.Text)
                Next
                Assert.Equal(-10.0, data.XCubeAirData.WinterAirProperties.SupplyAirTemperature)
                Assert.Equal(24.0, data.XCubeAirData.WinterAirProperties.ExtractAirTemperature)
            End Using
        End Sub

        ''' <summary>
        ''' The device configuration bar opens its popup (with the unit's picture); Up from the feet
        ''' chosen there chooses "none", which reaches the order code and, once Escape closes the
        ''' popup, the bar's caption; the bar is high enough for both caption lines, and a result row
        ''' picked after Calculate finds the one heater module without feet.
        ''' </summary>
        <Fact>
        Public Sub DeviceConfigurationPopup_FeetNone_ReachesTheOrderCodeAndTheHeaterModule()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("XCUBE")
                Dim data = DirectCast(form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single().DataObject, XCubeData)
                Dim dropDown = form.Controls.Find("xcubeHeatRecoveryOperationgSideDropDown", True).Single()
                Dim bar = DirectCast(dropDown.Controls.Find("DropDown", True).Single(), DevExpress.XtraEditors.DropDownButton)
                bar.ShowDropDown()
                Dim content = DirectCast(GetType(DropDownWithPopUp).GetProperty("PopUpControl", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(dropDown), Control)
                content.Controls.Find("rgFeet", True).Single().Controls(0).Controls.OfType(Of RadioButton)().Single(Function(r) r.Checked).Focus()
                Type(content, ChrW(Keys.Up))
                Assert.Equal("XCUBE-R-R/1300/1P/F7/none", data.OrderCodePresentation)
                Type(content, ChrW(Keys.Escape))
                Assert.Contains(vbCrLf & "Device division: 1P", bar.Text)
                Assert.EndsWith("Feet: Without feet", bar.Text)
                Assert.True(bar.Height > 2 * bar.Font.Height)
                DirectCast(form.Controls.Find("calculateButton", True).Single(), DevExpress.XtraEditors.SimpleButton).PerformClick()
                Dim view = DirectCast(form.Controls.Find("xcubeResultGridControl", True).Single().Controls.Find("gridControl", True).OfType(Of DevExpress.XtraGrid.GridControl)().Single().MainView, DevExpress.XtraGrid.Views.Base.ColumnView)
                view.FocusedRowHandle = 1
                Assert.Equal("XCC-HM-R-R/2000-none", data.GetAccessoryData().Groups.Single(Function(g) g.Id = 39).SelectedAccessory.Ordercode.GetOriginalOrderCode(Of CYSADEX.Core.Model.IOC.IOrderCode)().CurrentPresentation)
            End Using
        End Sub

        ''' <summary>
        ''' The inlet temperatures' drop-down holds its humidity row within the popup: Tab from the
        ''' winter supply temperature goes on to its humidity, 50 typed there reads on the bar, and
        ''' Calculate takes it: the supply air behind the rotor is drier than at the default 80 %.
        ''' </summary>
        <Fact>
        Public Sub InletHumidity_TypedAfterTab_ShowsOnTheBarAndIsCalculated()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("XCUBE")
                Dim data = DirectCast(form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single().DataObject, XCubeData)
                Dim before = data.XCubeResultData.CurrentResultSelection.WrgValuesWinter.SupplyRelFeuchteHinterWRG
                Dim dropDown = form.Controls.Find("xcubeAirPropertiesWinterSummerDropDown", True).Single()
                Dim bar = DirectCast(dropDown.Controls.Find("DropDown", True).Single(), DevExpress.XtraEditors.DropDownButton)
                bar.ShowDropDown()
                Dim content = DirectCast(GetType(DropDownWithPopUp).GetProperty("PopUpControl", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(dropDown), Control)
                Dim winter = content.Controls.Find("AirPropertiesControl1", True).Single()
                Dim humidity = DirectCast(winter.Controls.Find("supplyAirHumidityInputControl", True).Single(), CYSADEX.Core.Forms.InputControl).TextInput
                Dim popup As Control = humidity
                Do Until TypeOf popup Is ToolStripDropDown : popup = popup.Parent : Loop
                Assert.True(popup.RectangleToScreen(popup.ClientRectangle).Contains(humidity.RectangleToScreen(humidity.ClientRectangle)))

                DirectCast(winter.Controls.Find("supplyAirTemperatureInputControl", True).Single(), CYSADEX.Core.Forms.InputControl).TextInput.Focus()
                For Each character In ControlChars.Tab & "50" & ChrW(Keys.Escape)
                    Type(winter, character)
                Next
                Assert.Equal("50", humidity.Text)
                Assert.Contains("-12.0 °C, 50 % r.F.", bar.Text)
                DirectCast(form.Controls.Find("calculateButton", True).Single(), DevExpress.XtraEditors.SimpleButton).PerformClick()
                Assert.True(data.XCubeResultData.CurrentResultSelection.WrgValuesWinter.SupplyRelFeuchteHinterWRG < before)
            End Using
        End Sub

        ''' <summary>
        ''' A character typed into the control that holds the focus: its key-down and character
        ''' messages, each through the control's key handling first, as the message loop hands them on
        ''' (to an open drop-down first, which holds the keyboard); a key-down taken makes no character.
        ''' </summary>
        Private Shared Sub Type(control As Control, character As Char)
            Dim focused = control
            Do While focused.Controls.Cast(Of Control)().Any(Function(c) c.ContainsFocus)
                focused = focused.Controls.Cast(Of Control)().First(Function(c) c.ContainsFocus)
            Loop
            Dim popup = focused
            Do Until popup Is Nothing OrElse TypeOf popup Is ToolStripDropDown : popup = popup.Parent : Loop
            Dim key = If(character = "-"c, Keys.OemMinus, CType(AscW(character), Keys))
            For Each sent In {Message.Create(focused.Handle, &H100, New IntPtr(key), IntPtr.Zero), Message.Create(focused.Handle, &H102, New IntPtr(AscW(character)), IntPtr.Zero)}
                If popup IsNot Nothing AndAlso popup.PreProcessControlMessage(Message.Create(popup.Handle, sent.Msg, sent.WParam, sent.LParam)) = PreProcessControlState.MessageProcessed Then Return
                If focused.PreProcessMessage(sent) Then
                    If sent.Msg = &H100 Then Return
                Else
                    focused.WindowTarget.OnMessage(sent)
                End If
            Next
        End Sub

        ''' <summary>
        ''' An electric heater asked for 60 °C behind a 2500 m³/h unit reaches less: the result grid
        ''' marks the chosen unit's name cell with the heater's warning as its error-icon hint, and the
        ''' name stays readable on the focused row.
        ''' </summary>
        <Fact>
        Public Sub ElectricHeaterOutletNotReached_MarksTheUnitInTheResultGrid()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("XCUBE")
                Dim data = DirectCast(form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single().DataObject, XCubeData)
                data.XCubeInputData.SupplyAirVolumeflow = 2500 / 3.6
                data.XCubeInputData.ExtractAirVolumeflow = 2500 / 3.6
                data.XCubeHeaterData.HeaterTypeSelection = KindOfCoil.ElectricHeater
                data.XCubeHeaterData.DownstreamTemperatureOut = 60
                Dim page = form.Controls.Find("xcubeResultGridControl", True).Single().Parent
                While Not TypeOf page Is CYSADEX.Productgroup.XCube.XCubeProductPage : page = page.Parent : End While
                DirectCast(page, CYSADEX.Productgroup.XCube.XCubeProductPage).OnCalculateButtonClick(form.Controls.Find("calculateButton", True).Single(), EventArgs.Empty)

                Dim cells = form.Controls.Find("xcubeResultGridControl", True).Single().Controls.Find("gridControl", True).OfType(Of DevExpress.XtraGrid.GridControl)().Single().Controls.OfType(Of DataGridView)().Single()
                Using shown As New System.Drawing.Bitmap(cells.Width, cells.Height)
                    cells.DrawToBitmap(shown, New System.Drawing.Rectangle(System.Drawing.Point.Empty, cells.Size))
                    Dim focused = cells.CurrentCell.RowIndex
                    Assert.StartsWith("Electric heater air outlet temperature 60.0 °C can not be reached. This heater was calculated with", cells.Rows(focused).Cells(0).ErrorText)
                    Dim nameCell = System.Drawing.Rectangle.Inflate(cells.GetCellDisplayRectangle(0, focused, False), -3, -3)
                    Dim colours = Enumerable.Range(nameCell.Left, nameCell.Width).SelectMany(Function(x) Enumerable.Range(nameCell.Top, nameCell.Height).Select(Function(y) shown.GetPixel(x, y))).Distinct().Count()
                    Assert.True(colours > 1)
                End Using
            End Using
        End Sub

        ''' <summary>
        ''' The default unit's water heater reaches its 24 °C with 55 °C water, and no result carries a
        ''' warning; asked for 60 °C it falls short, and each unit's result carries the heater's warning.
        ''' </summary>
        <Fact>
        Public Sub WaterHeaterOutletNotReached_WarnsOnlyThen()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("XCUBE")
                Dim data = DirectCast(form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single().DataObject, XCubeData)
                Assert.All(data.XCubeResultData.XCubeResults, Sub(r) Assert.Empty(r.Warnings))

                data.XCubeHeaterData.DownstreamTemperatureOut = 60
                Dim page = form.Controls.Find("xcubeResultGridControl", True).Single().Parent
                While Not TypeOf page Is CYSADEX.Productgroup.XCube.XCubeProductPage : page = page.Parent : End While
                DirectCast(page, CYSADEX.Productgroup.XCube.XCubeProductPage).OnCalculateButtonClick(form.Controls.Find("calculateButton", True).Single(), EventArgs.Empty)
                Assert.NotEmpty(data.XCubeResultData.XCubeResults)
                Assert.All(data.XCubeResultData.XCubeResults, Sub(r) Assert.Contains(r.Warnings, Function(w) w.Message.StartsWith("Heater air outlet temperature 60")))
            End Using
        End Sub

        ''' <summary>
        ''' The PWW heater with PKW cooler module chosen in the heater/cooler popup: the bar reads its
        ''' chiller under PKW, with the air leaving at 18 °C and the 6/12 °C water.
        ''' </summary>
        <Fact>
        Public Sub HeaterCoolerBar_ReadsTheChillerOfTheHeaterCoolerModule()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("XCUBE")
                Dim dropDown = form.Controls.Find("xcubeHeaterCoolerDropDown", True).Single()
                Dim bar = DirectCast(dropDown.Controls.Find("DropDown", True).Single(), DevExpress.XtraEditors.DropDownButton)
                bar.ShowDropDown()
                Dim content = DirectCast(GetType(DropDownWithPopUp).GetProperty("PopUpControl", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(dropDown), Control)
                DirectCast(content.Controls.Find("chkHeaterPWWCoolerPKW", True).Single(), DevExpress.XtraEditors.CheckEdit).Checked = True

                Assert.Contains("PKW:" & vbTab & " Te. :  n. WRG/18.0", bar.Text)
                Assert.Contains("VL/RL:  6.0/12.0", bar.Text)
            End Using
        End Sub

        ''' <summary>
        ''' The unit added from its Accessories tab with its replacement filter set: a double click
        ''' on its Filter sub-position in the project tree opens that position's page, its option
        ''' groups in their scrolled panel, and nothing reaches the error report.
        ''' </summary>
        <Fact>
        Public Sub TheFilterSubPosition_OpensOnItsPage()
            Dim errors As New List(Of Exception)
            Dim report As Threading.ThreadExceptionEventHandler = Sub(sender, e) errors.Add(e.Exception)
            AddHandler System.Windows.Forms.Application.ThreadException, report
            Try
                Using form As New MainForm()
                    form.Show()
                    form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("XCUBE")
                    Dim panel = form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single()
                    Dim tabs = DirectCast(panel.Controls.Find("tabControl", True).Single(), DevExpress.XtraTab.XtraTabControl)
                    tabs.SelectedTabPage = tabs.TabPages(1)
                    DirectCast(panel.Controls.Find("AddNewPositionButton", True).Single(), DevExpress.XtraEditors.SimpleButton).PerformClick()

                    Dim view = form.Controls.Find("tvwProject", True).OfType(Of CYSADEX.Core.Forms.ExplorerTree)().Single().Controls.OfType(Of TreeView)().Single()
                    Dim line = Lines(view.Nodes).Single(Function(n) n.Text.StartsWith("Filter"))
                    Dim point As New IntPtr((line.Bounds.Top + 3) << 16 Or (line.Bounds.Left + 3))
                    For Each message In {&H201, &H202, &H203, &H202}
                        view.WindowTarget.OnMessage(System.Windows.Forms.Message.Create(view.Handle, message, New IntPtr(If(message = &H202, 0, 1)), point))
                    Next

                    Assert.StartsWith("XCC-Filters-MFI-", Assert.IsType(Of CYSADEX.Productgroup.XCube.Data.Accessories.XCubeAccessoryData)(panel.DataObject).OrderCodePresentation)
                    Assert.True(panel.Controls.Find("OptionScrollContainer", True).Single().Visible)
                    Assert.Empty(errors)
                End Using
            Finally
                RemoveHandler System.Windows.Forms.Application.ThreadException, report
            End Try
        End Sub


        ''' <summary>
        ''' The default unit's heater is the water heater module with 55/35 °C plain water: the
        ''' heater/cooler bar names no glycol coil.
        ''' </summary>
        <Fact>
        Public Sub DefaultHeater_IsTheWaterModuleWithoutGlycol()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("XCUBE")
                Dim bar = form.Controls.Find("xcubeHeaterCoolerDropDown", True).Single().Controls.Find("DropDown", True).Single()
                Assert.Contains("VL/RL:  55.0/35.0", bar.Text)
                Assert.DoesNotContain("Glycol", bar.Text)
            End Using
        End Sub

        ''' <summary>
        ''' Under imperial units an electric heater asked for 60 °C (140 °F) behind an R2000 at
        ''' 2000 m³/h and 15 °C warns with the temperature it reaches in °F too; so does the default
        ''' unit's water heater asked for 60 °C.
        ''' </summary>
        <Fact>
        Public Sub HeaterOutletNotReached_UnderImperialUnits_WarnsInFahrenheit()
            Dim settings = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Settings.ISettingsService)()
            settings.GetUnsavedSettings(Of CYSADEX.Core.Settings.Data.SettingsUnitsData)().SystemOfUnits = "Imperial/USA units"
            settings.Save(Of CYSADEX.Core.Settings.Data.SettingsUnitsData)()
            Dim coil = New ElectroCoil().CalculateCoil(New CoilIn With {.AirInletVolume = 2000, .AirInletTemperature = 15, .AirInletHumidity = 0.4, .AirOutletTemperature = 60}, XCubeType.R2000)
            Assert.Equal($"Electric heater air outlet temperature 140.0 F can not be reached. This heater was calculated with {coil.AirOutTemperature * 1.8 + 32:F1} F", coil.WarningMessage.Single().Message)

            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("XCUBE")
                Dim data = DirectCast(form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single().DataObject, XCubeData)
                data.XCubeHeaterData.DownstreamTemperatureOut = 60
                Dim page = form.Controls.Find("xcubeResultGridControl", True).Single().Parent
                While Not TypeOf page Is CYSADEX.Productgroup.XCube.XCubeProductPage : page = page.Parent : End While
                DirectCast(page, CYSADEX.Productgroup.XCube.XCubeProductPage).OnCalculateButtonClick(form.Controls.Find("calculateButton", True).Single(), EventArgs.Empty)
                Assert.All(data.XCubeResultData.XCubeResults, Sub(r) Assert.Contains(r.Warnings, Function(w) w.Message = "Heater air outlet temperature 140.0 F can not be reached"))
            End Using
        End Sub

        ''' <summary>
        ''' A fan's reply gives its motor torque from its input power and speed: 1500 W at
        ''' 1432.4 1/min is 10 N·m, whatever speed its eco-design data names.
        ''' </summary>
        <Fact>
        Public Sub FanReply_MotorTorque_IsPowerOverAngularSpeed()
            Dim bands = {63, 125, 250, 500, 1000, 2000, 4000, 8000}.Select(Function(f) New GraphPoint(f, 40)).ToList()
            Dim fan As New ResultFan With {
                .CalculationData = New CalculationData With {.InputPower = 1500, .RotationSpeed = 1432.394, .WeightedSpectrumInlet = bands, .WeightedSpectrumOutlet = bands},
                .ErpData = New ErpData With {.RotationalSpeed = 1450}}
            Assert.Equal(10.0, FanResult.GetFanReply(1, fan).motorTorque, 3)
        End Sub

        ''' <summary>
        ''' A fan the fan library cannot calculate (a number it holds no fan for) is refused with the
        ''' calculator's exception, which drops that unit size, and not answered with zeros.
        ''' </summary>
        <Fact>
        Public Sub AFanTheLibraryCannotCalculate_IsRefused()
            Dim criteria As New CriteriaCalculation With {.IdFans = 1, .AirFlow = 1300, .RequestPressure = 400, .Density = 1.2, .Frequency = "50-60", .StaticPressure = True}
            Assert.Throws(Of XCubeCalculatorException)(Function() New CybetecFanImporter().calculateFan(criteria))
        End Sub


        Private Shared Iterator Function Lines(nodes As TreeNodeCollection) As IEnumerable(Of TreeNode)
            For Each node As TreeNode In nodes
                Yield node
                For Each child In Lines(node.Nodes)
                    Yield child
                Next
            Next
        End Function

    End Class

End Namespace
