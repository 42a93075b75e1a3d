' The tests activate the AGS-2014 node in the product tree, which fills the product panel. They
' find the GenericInput and GenericOutput controls inside it with Descendants, which walks the
' whole control tree. TypeValue pushes a number through the edit's data binding, DoEvents runs
' pending window messages, and ResultText reads the computed label. In the face-velocity checks,
' 1080 m³/h is 0.3 m³/s, and 600 x 500 mm is 0.3 m², so the result is 1.00 m/s. One test changes
' the unit settings and bootstraps again before a new page is built.
Imports System.IO
Imports System.Windows.Forms
Imports CYSADEX.Application.Controls.ProductTree
Imports CYSADEX.Application.Forms
Imports CYSADEX.Core.Boostrapper.Bootstrap
Imports CYSADEX.Core.Forms.Controls.ContentPanels
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Presentation.Product.ViewModels
Imports CYSADEX.Presentation.Win.Views
Imports CYSADEX.Productgroup.GenericAdapter.Data
Imports CYSADEX.Productgroup.GenericAdapter.Pages.Controls
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.DXErrorProvider
Imports Xunit

Namespace MainWindow

    ''' <summary>
    ''' The generic product page of the air grille AGS-2014 in the main window's product panel: its
    ''' input side takes the typed values, its result side shows what the product computes.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class ProductPageTests
        Implements IDisposable

        ''' <summary>
        ''' Each test instance gets a unique folder, so saved unit settings cannot leak into another
        ''' test.
        ''' </summary>
        Private ReadOnly _settingsHome As String = Path.Combine(Path.GetTempPath(), "CYSADEX.VB.Tests.MainWindow." & Guid.NewGuid().ToString("N"))

        ''' <summary>
        ''' The XDG variables must be set before Bootstrapper.Run for the run to see this test's
        ''' folder.
        ''' </summary>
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

        <Fact>
        Public Sub TheResults_FollowTheTypedInput()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("AGS-2014")
                Dim page = form.Controls.Find("productPanel", True).Single()
                Dim input = Descendants(page).OfType(Of GenericInput)().Single()
                Dim output = Descendants(page).OfType(Of GenericOutput)().Single()

                TypeValue(input, "Width B", 600)
                TypeValue(input, "Height H", 500)
                TypeValue(input, "Volume flow rate q", 1080)
                ' This runs the queued window messages so the result side has updated before it is
                ' read.
                System.Windows.Forms.Application.DoEvents()
                Assert.Equal("1.00", ResultText(output, "Face velocity v"))
                ' The input group shows all three fields within its bounds.
                Dim group = Descendants(input).OfType(Of GroupControl)().Single()
                ' Each editor's client rectangle is mapped to screen coordinates and then into the
                ' group's client coordinates. Its bottom must not pass the group's client height,
                ' which means no field is cut off.
                Assert.All(Descendants(group).OfType(Of TextEdit)(), Sub(e) Assert.True(group.RectangleToClient(e.RectangleToScreen(e.ClientRectangle)).Bottom <= group.ClientSize.Height))

                TypeValue(input, "Width B", 400)
                System.Windows.Forms.Application.DoEvents()
                ' With a width of 400 mm the area is 0.4 x 0.5 = 0.2 m², so 0.3 m³/s gives 1.50
                ' m/s.
                Assert.Equal("1.50", ResultText(output, "Face velocity v"))
            End Using
        End Sub

        ''' <summary>
        ''' Started again under "SI units with l/s", a new page takes the volume flow in l/s: 300 l/s
        ''' over 600 x 500 mm give 1.00 m/s, as 1080 m³/h do.
        ''' </summary>
        <Fact>
        Public Sub AfterARestartUnderLitresPerSecond_ANewPageTakesTheVolumeFlowInLitresPerSecond()
            Dim settings = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISettingsService)()
            settings.GetUnsavedSettings(Of SettingsUnitsData)().SystemOfUnits = "SI units with l/s"
            settings.Save(Of SettingsUnitsData)()
            ' The settings are saved first, and the second Run then starts the application over
            ' them, as a restart would.
            Bootstrapper.Run()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("AGS-2014")
                Dim page = form.Controls.Find("productPanel", True).Single()
                Dim input = Descendants(page).OfType(Of GenericInput)().Single()
                Dim view = Descendants(input).OfType(Of TechnicalPropertyView)().Single(Function(v) Descendants(v).Any(Function(c) c.Text = "Volume flow rate q"))
                Assert.Equal("l/s", Descendants(view).Single(Function(c) c.Name = "labelUnit").Text)

                TypeValue(input, "Width B", 600)
                TypeValue(input, "Height H", 500)
                ' 300 l/s is 0.3 m³/s, the same flow as 1080 m³/h, so the face velocity stays at
                ' 1.00.
                TypeValue(input, "Volume flow rate q", 300)
                System.Windows.Forms.Application.DoEvents()
                Assert.Equal("1.00", ResultText(Descendants(page).OfType(Of GenericOutput)().Single(), "Face velocity v"))
            End Using
        End Sub

        ''' <summary>A typed value is shown in its field with the field's precision: 500.4 m³/h shows as 500.</summary>
        <Fact>
        Public Sub ATypedValue_IsShownWithItsFieldsPrecision()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("AGS-2014")
                Dim input = Descendants(form.Controls.Find("productPanel", True).Single()).OfType(Of GenericInput)().Single()
                TypeValue(input, "Volume flow rate q", 500.4)
                System.Windows.Forms.Application.DoEvents()
                Dim view = Descendants(input).OfType(Of TechnicalPropertyView)().Single(Function(v) Descendants(v).Any(Function(c) c.Text = "Volume flow rate q"))
                ' The field shows no decimals, so 500.4 is displayed as 500.
                Assert.Equal("500", Descendants(view).OfType(Of TextEdit)().Single().Text)
            End Using
        End Sub

        ''' <summary>A width below the range shown beside the field is reported on the field.</summary>
        <Fact>
        Public Sub AValueBelowTheRange_IsReportedOnItsField()
            Dim product = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Business.Product.IProductFactory)().GetProduct(5)
            Dim width = product.AllTechnicalProperties.Single(Function(tp) tp.Symbol = "B")
            Dim field As New TechnicalPropertyViewModel(width)
            ' The range string comes from the width property itself, and 50 lies below its lower
            ' bound of 100.
            Assert.Equal("100 - 2000", field.ValueRange)

            width.Value = 50
            Dim info As New ErrorInfo()
            ' The view model is cast to IDXDataErrorInfo so the interface method can be called;
            ' that method fills info with the text and severity for the "Value" property.
            DirectCast(field, IDXDataErrorInfo).GetPropertyError("Value", info)

            Assert.Equal("Width (50 mm) is too low!", info.ErrorText)
            Assert.Equal(ErrorType.Critical, info.ErrorType)
        End Sub

        ''' <summary>Types a value into the field of the given label and leaves it, as the binding writes it.</summary>
        Private Shared Sub TypeValue(input As Control, label As String, value As Double)
            ' Single fails if no view, or more than one, contains a control whose text equals the
            ' label.
            Dim view = Descendants(input).OfType(Of TechnicalPropertyView)().Single(Function(v) Descendants(v).Any(Function(c) c.Text = label))
            Dim edit = Descendants(view).OfType(Of TextEdit)().Single()
            edit.EditValue = value
            ' WriteValue pushes the edit value into the bound property at once, without waiting
            ' for the edit to lose focus.
            edit.DataBindings("EditValue").WriteValue()
        End Sub

        Private Shared Function ResultText(output As Control, label As String) As String
            ' The view is found by its caption text. The value is read from the first LabelControl
            ' in control order, and the asserted results show that this label holds the computed
            ' number.
            Dim view = Descendants(output).OfType(Of TechnicalPropertyViewReadonly)().Single(Function(v) Descendants(v).Any(Function(c) c.Text = label))
            Return Descendants(view).OfType(Of LabelControl)().First().Text
        End Function

        Private Shared Function Descendants(parent As Control) As IEnumerable(Of Control)
            ' The walk is lazy and depth-first in pre-order, and the parent itself is not
            ' included. Each call re-enumerates the current control tree.
            Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(Descendants(c)))
        End Function

    End Class

End Namespace
