Option Strict On
Option Explicit On

Imports CYSADEX.Core
Imports CYSADEX.Core.Forms
Imports CYSADEX.Productgroup.FilterExt.Data
Imports Tools.Interchange
Imports CYSADEX.Core.Settings
Imports DevExpress.LookAndFeel
Imports CommonServiceLocator
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.Extensions
Imports System.Text.RegularExpressions

Public Class HEPAFilterResultControl
    Inherits UserControl

	Private Const SizePartKey As String = "02"
    Private Const NominalSizeOptionKey As String = "01"

    Public Property HEPAFilterData As HEPAFilterData
    Public Property HEPAFilterResultData As HEPAFilterResultData


    ''' <summary>
    ''' Entry point for initializing control.
    ''' </summary>
    Public Sub Initialize()
        ' Initialize controls.
        InitializeControls()

        ' Add event handler.
        AddEventHandler()

        Me.AutoScroll = True
    End Sub

    ''' <summary>
    ''' Initializes controls.
    ''' </summary>
    Private Sub InitializeControls()
        ' Without filter data, the control stays disabled and no values are written.
        If HEPAFilterData Is Nothing Then
            Me.Enabled = False
            Exit Sub
        End If

        UpdateData(True)
    End Sub

    ''' <summary>
    ''' Add event handler.
    ''' </summary>
    Private Sub AddEventHandler()
    End Sub

    ''' <summary>
    ''' Remove event handler.
    ''' </summary>
    Private Sub RemoveEventHandler()
    End Sub

    ''' <summary>
    ''' Updates language depended parts in GUI.
    ''' </summary>
    Public Sub UpdateLanguage()
        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        filterDepthLabelControl.Text = translatingService.Translate("Filter depth")
    End Sub

    ''' <summary>
    ''' Updates dependent parts of GUI and exchange data regarding to selected system of units.
    ''' </summary>
    Public Sub UpdateSystemOfUnits()
        Dim settingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim interchangeUnits = New clsUnits(settingsService.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)
        filterDepthUnitControl.Text = interchangeUnits.Unit(clsUnits.eUnit.Dimension)
        filterDepthOutputControl.Text = RecalculateValueForUnits()
    End Sub

    Private Function RecalculateValueForUnits() As String
        If filterDepthOutputControl Is Nothing OrElse filterDepthOutputControl.EditValue Is Nothing Then
            Return ""
        Else
            Dim settingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
            Dim interchangeUnits = New clsUnits(settingsService.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)
            Dim recalculatedString As String = String.Empty

            If settingsService.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut = "US" Then
                Dim splitRegex As String = " o. "
                Dim depthArray As String() = Regex.Split(filterDepthOutputControl.EditValue.ToString(), splitRegex)
                For i As Integer = 0 To depthArray.Count - 1
                    ' Each part must parse as a number, or CDbl throws. It is scaled by 1/1000
                    ' like width and height, converted with the Dimension factor, and rounded to
                    ' whole units.
                    recalculatedString += CType(Math.Round((CDbl(depthArray.ElementAt(i)) / 1000) * interchangeUnits.Factor(clsUnits.eUnit.Dimension), 0), String)
                    recalculatedString += "/"
                Next i
                ' Regex.Split returns at least one element, so a trailing "/" always exists to
                ' remove. For example, "292 o. 150" becomes two converted parts rejoined with " o.
                ' ".
                recalculatedString = recalculatedString.Remove(recalculatedString.LastIndexOf("/"c)).Replace("/", splitRegex)
            Else
                recalculatedString = filterDepthOutputControl.EditValue.ToString()
            End If
            Return recalculatedString
        End If
    End Function

    ''' <summary>
    ''' Updates dependent parts of GUI and exchange data regarding to price settings.
    ''' </summary>
    Public Sub UpdatePriceSettings()

    End Sub

	''' <summary>
	''' Updates dependent parts of GUI and exchange data regarding to selected market area.
	''' </summary>
	Public Sub UpdateMarketArea()

	End Sub

	''' <summary>
	''' General routine for updating exchange data or GUI regarding to selected parameter.
	''' </summary>
	''' <param name="writeToControl">Determines, if exchange data should be written to controls or read from controls.</param>
	Public Sub UpdateData(writeToControl As Boolean)
		If Me.HEPAFilterResultData Is Nothing Then
			Exit Sub
		End If

		If writeToControl Then
			RemoveEventHandler()

			' Without acoustic results, the four values are zeroed on the shared data object
			' itself, which then hides their rows.
			If HEPAFilterResultData.AcousticResults Is Nothing Then
                HEPAFilterResultData.VelocityAtH1 = 0.0
                HEPAFilterResultData.VelocityAtL = 0.0
                HEPAFilterResultData.TemperatureDifferencetH1 = 0.0
                HEPAFilterResultData.TemperatureDifferencetL = 0.0
            End If

			SetValueWithSpezChar(
				VelocityAtH1OutputControl, HEPAFilterResultData.VelocityAtH1)
			SetValueWithSpezChar(
				VelocityAtLOutputControl, HEPAFilterResultData.VelocityAtL)
			' Temperatures skip the "<0.1" treatment and show negative values as they are.
			temperatureDifferenceH1OutputControl.InternalValue = HEPAFilterResultData.TemperatureDifferencetH1
			temperatureDifferenceLOutputControl.InternalValue = HEPAFilterResultData.TemperatureDifferencetL

			HideTemperatureAndVolumeFlow()

			' The control takes the value divided by 1000, so 600 becomes 0.6.
			filterWidthOutputControl.InternalValue = HEPAFilterResultData.FilterWidth/1000
			filterHeightOutputControl.InternalValue = HEPAFilterResultData.FilterHeight/1000
			' FilterDepth must not be Nothing here. Several depths separated by "/" are shown
			' joined by " o. ".
			filterDepthOutputControl.EditValue = HEPAFilterResultData.FilterDepth.Replace("/", " o. ")

			AddEventHandler()
		End If
	End Sub


    Private Sub HideTemperatureAndVolumeFlow()
        ' Reads the values back from the controls, so it must run after they are filled. A
        ' velocity shown as "<0.1" holds 0.1 and counts as nonzero. All four rows are shown or
        ' hidden together.
        Dim visible = (Not VelocityAtH1OutputControl.InternalValue.IsEqual(0, 3)) _
                      OrElse (Not temperatureDifferenceH1OutputControl.InternalValue.IsEqual(0, 3)) _
                      OrElse (Not VelocityAtLOutputControl.InternalValue.IsEqual(0, 3)) _
                      OrElse (Not temperatureDifferenceLOutputControl.InternalValue.IsEqual(0, 3))

        VelocityAtH1OutputControl.Visible = visible
        temperatureDifferenceH1OutputControl.Visible = visible
        VelocityAtLOutputControl.Visible = visible
        temperatureDifferenceLOutputControl.Visible = visible
    End Sub

    ''' <summary>
    ''' Sets the value of the control depending on value. 
    ''' Values above 0.001 up to 0.1 and negative values will be represented by "<0.1" in the control.
    ''' </summary>
    Private Sub SetValueWithSpezChar(control As InputControl, value As Double)
		Dim absValue = Math.Abs(value)

		' AndAlso binds tighter than OrElse, so any negative value, or a magnitude in (0.001,
		' 0.1], shows "<0.1". For example, 0.05 and -3 both show "<0.1", while 0.0005 and 2.4 show
		' as they are.
		If absValue.IsGreater(0.001, 3) AndAlso absValue.IsLowerOrEqual(0.1, 3) OrElse value < 0 Then
			control.SpezChar = "<"
			control.InternalValue = 0.1
		Else
			control.SpezChar = String.Empty
			control.InternalValue = absValue
		End If
	End Sub

End Class
