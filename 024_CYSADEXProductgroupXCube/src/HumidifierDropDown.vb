' A drop-down control whose popup is a humidifier editing panel and whose collapsed caption
' summarizes the current humidifier selection. Callers assign XCubeData and then call Initialize,
' which passes that data to the panel, makes the panel the popup and builds the caption. Changes
' inside the panel refresh the caption and are re-raised as HumidifierDataChanged. Closing the
' popup, either through the panel's close request or the base CloseUp event, calls
' UpdateData(False) and then rebuilds the caption. Text is translated through ITranslatingService,
' which is resolved from the service locator on each use.
Imports System
Imports System.Drawing.Design
Imports System.Windows.Forms
Imports CommonServiceLocator
Imports DevExpress.Utils
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Productgroup.XCube.Data
Imports Tools.Interchange

Public Class HumidifierDropDown
    Inherits DropDownWithPopUp

#Region "Private Fields"

    ''' <summary>
    ''' Capsulate Datamodel, solve binding problems
    ''' </summary>
    ''' <remarks></remarks>
    Private _XCubeData As XCubeData

#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "Public Properties"

    ''' <summary>
    ''' XCube data
    ''' </summary>
    Public Property XCubeData() As XCubeData
        Get
            Return _XCubeData
        End Get
        Set(ByVal value As XCubeData)
            _XCubeData = value
        End Set
    End Property

#End Region
#Region "Private Methods"

    ''' <summary>
    ''' In the development environment the text is returned unchanged; otherwise the translating
    ''' service is resolved from the locator on every call.
    ''' </summary>
    Private Function Translate(ByVal text As String) As String
        If EnvironmentHelper.InDevelopmentEnvironment Then
            Return text
        End If

        Dim translateService As ITranslatingService = (ServiceLocator.Current.GetInstance(Of ITranslatingService)())

        Return translateService.Translate(text)
    End Function
#End Region

#Region "Public Events"

    Public Event HumidifierDataChanged As EventHandler

#End Region

#Region "Private Events"

    ''' <summary>
    ''' Created together with this control and reused as PopUpControl; WithEvents lets the handlers
    ''' below subscribe to its events.
    ''' </summary>
    Private WithEvents _ContentControl As New PanelHumidifier

    Private Sub ContentControl_HumidifierDataChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _ContentControl.HumidifierDataChanged
        UpdateCaption()
        ' The panel is passed on as sender, not this control.
        RaiseEvent HumidifierDataChanged(sender, e)
    End Sub

    Private Sub ContentControl_ClosePullDownMenu(ByVal sender As Object, ByVal e As System.EventArgs) Handles _ContentControl.ClosePullDownMenu
        HideDropDown()
        ' Data is synced before the caption is rebuilt, so the caption shows the values just taken
        ' from the panel.
        UpdateData(False)
        UpdateCaption()
    End Sub


#Region "DropDownWithPopUp Properties"
    Private Sub OnCloseUp(sender As Object, e As EventArgs) Handles MyBase.CloseUp
        UpdateData(False)
        UpdateCaption()
    End Sub

    ''' <summary>
    ''' Despite its name, this handles this control's own SizeChanged event, not the panel's.
    ''' </summary>
    Private Sub ContentControl_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        UpdateCaption()
    End Sub
#End Region
#End Region

#Region "Public Methods"
    Public Sub Initialize()
        Me.InitializeControls()
    End Sub
#End Region

#Region "Private Methods"
    ''' <summary>
    ''' XCubeData must already be set. If it is Nothing, the panel receives Nothing and
    ''' UpdateCaption exits, leaving DropDownText unchanged.
    ''' </summary>
    Private Sub InitializeControls()
        With _ContentControl
            .AutoSize = True
            .AutoSizeMode = AutoSizeMode.GrowAndShrink
            .Dock = DockStyle.Fill
            .XCubeData = XCubeData
            .Initialize()
        End With

        SetAppearance()

        PopUpControl = _ContentControl

        UpdateCaption()

        ShowCloseButton = True
    End Sub

    ''' <summary>
    ''' Update data between this controls and the contentcontrol
    ''' </summary>
    ''' <param name="writeToControl"></param>
    ''' <remarks></remarks>
    Private Sub UpdateData(ByVal writeToControl As Boolean)
        _ContentControl.UpdateData(writeToControl)
    End Sub

    Public Sub UpdateLanguage()
        ' When XCubeData is set, UpdateCaption overwrites this header right away, so the header
        ' stays visible only while XCubeData is Nothing.
        DropDownText = Translate("Steam humidifier")
        _ContentControl.UpdateLanguage()
        UpdateCaption()
    End Sub

    Public Sub UpdateSystemOfUnits()
        _ContentControl.UpdateSystemOfUnits()
    End Sub

    Private Sub UpdateCaption()
        If (XCubeData Is Nothing) Then
            Exit Sub
        End If

        ' An undefined selection shows a fixed message instead of intake and outlet values.
        If (XCubeData.XCubeHumidifierData.HumidifierSelection = HumidifierSelection.Undefined) Then
            DropDownText = Translate("Kein Dampfbefeuchter ausgewählt")
        Else
            Dim humidifierData = XCubeData.XCubeHumidifierData
            ' The format string has only {0} and {1}, so String.Format ignores Environment.NewLine
            ' and the intake and outlet parts are joined by a single space.
            DropDownText = String.Format("{0} {1}", GetCaption(humidifierData, True, Translate(""), True), GetCaption(humidifierData, False, Translate(""), True), Environment.NewLine)

        End If
    End Sub

#Region "Caption for CollapsedPanel"
    ''' <summary>
    ''' Returns only the translated preText when fulltext is False or no data is given; otherwise it
    ''' returns preText, a space and the intake or outlet text.
    ''' </summary>
    Private Function GetCaption(ByVal humidifierProperties As XCubeHumidifierData, ByVal InOut As Boolean, ByVal preText As String, ByVal fulltext As Boolean) As String
        Dim translateService As ITranslatingService = (ServiceLocator.Current.GetInstance(Of ITranslatingService)())
        Dim blank = translateService.Translate(preText)

        If (Not fulltext) OrElse (humidifierProperties Is Nothing) Then
            Return blank
        Else
            Return $"{blank} {GetCaptionText(humidifierProperties, InOut)}"
        End If
    End Function

    Private Function GetCaptionText(humidifierProperties As XCubeHumidifierData, InOut As Boolean) As String
        Dim translateService As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim settingsService As ISettingsService = (ServiceLocator.Current.GetInstance(Of ISettingsService)())
        ' The unit formatter is rebuilt from the current settings on each call, so a change to the
        ' system of units shows on the next caption update.
        Dim clsUnits As New clsUnits(settingsService.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)

        If (InOut) Then
            ' Temperature is converted by clsUnits, while relative humidity is inserted as the raw
            ' property value followed by "%".
            Return $"{translateService.Translate("Humidifier") + ":" + AddTabs(5)} {translateService.Translate("Intake")}: {clsUnits.DisplayValue(humidifierProperties.TemperatureIn, clsUnits.eUnit.Temperature)}/ {humidifierProperties.RelHumidityIn} % {translateService.Translate("Rel. humidity")}"
        Else
            ' The outlet part starts with AddTabs(11), or AddTabs(8) when TemperatureIn is NaN.
            ' For example, a NaN intake temperature gives 8 leading tabs instead of 11.
            Dim startNumber As Int16 = 11
            If Double.IsNaN(humidifierProperties.TemperatureIn) Then startNumber = 8
            Return $"{AddTabs(startNumber) + translateService.Translate("Outlet")}: {clsUnits.DisplayValue(humidifierProperties.TemperatureOut, clsUnits.eUnit.Temperature)}/ {humidifierProperties.RelHumidityOut} % {translateService.Translate("Rel. humidity")} "
        End If
    End Function
#End Region

#End Region


    ''' <summary>
    ''' Long captions wrap at word boundaries and are trimmed with an ellipsis at a word when they
    ''' still do not fit.
    ''' </summary>
    Private Sub SetAppearance()
        DropDownWordWrap = WordWrap.Wrap
        DropDownTextTrimming = Trimming.EllipsisWord
        DropDownSkin = "QuaroFen"
    End Sub

End Class
