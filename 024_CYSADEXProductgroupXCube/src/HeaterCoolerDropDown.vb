' Wraps a HeaterCoolerDropDownContent as the popup of a drop-down and keeps the drop-down caption
' in step with the pre-heater, heater and chiller data held in XCubeData. Each change event from
' the content first rebuilds the caption and is then re-raised with the content's sender. Closing,
' leaving or closing up syncs data through the content and rebuilds the caption, while a resize
' only rebuilds it. UpdateCaption caches one text line per coil, which ExtToolTip reuses for the
' tooltip. XCubeData must be assigned before Initialize, because that is the only place it is
' handed to the content.
Imports DevExpress.Utils
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Productgroup.XCube.Data
Imports Tools.Interchange

Partial Public Class HeaterCoolerDropDown
    Inherits DropDownWithPopUp

    Private _XCubeData As XCubeData
    ''' <summary>
    ''' The setter only stores the reference; the content receives it once in InitializeControls, so
    ''' a later assignment reaches the caption but not the content.
    ''' </summary>
    Property XCubeData() As XCubeData
        Get
            Return _XCubeData
        End Get
        Set(value As XCubeData)
            _XCubeData = value
        End Set
    End Property

#Region "Language"

    Private Function Translate(ByVal text As String) As String
        ' In the development environment text comes back untranslated, so keys such as
        ' Vorkonditionierung appear exactly as written.
        If EnvironmentHelper.InDevelopmentEnvironment Then Return text

        Dim languageService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        Return languageService.Translate(text)
    End Function

#End Region

    'EVENT Pre HeaterData changed
    Public Event PreHeaterDataChanged As EventHandler

    'EVENT Heater Data changed
    Public Event HeaterDataChanged As EventHandler

    'EVENT Chiller Data changed
    Public Event ChillerDataChanged As EventHandler

    'Damit Änderung der Luftwerte aus Erhitzerdurchsatzsanneo (UnderChart Humid) im Verteilgerät berücksichtigt wird.
    Public Event WinterAirPropertiesDataChangedByHeaterCooler As EventHandler

    Public Event PreHeaterDownstreamDataChanged As EventHandler

#Region "Private Members"
    'EVENT: ClosePullDownMenu
    Private WithEvents _ContentControl As New HeaterCoolerDropDownContent

    ''' <summary>
    ''' The caption is rebuilt before the event is re-raised, so subscribers already see current
    ''' text; the content's sender is passed on, not this drop-down.
    ''' </summary>
    Private Sub ContentControl_PreHeaterDataChanged(sender As Object, e As EventArgs) Handles _ContentControl.PreHeaterDataChanged
        UpdateCaption()
        RaiseEvent PreHeaterDataChanged(sender, e)
    End Sub

    Private Sub ContentControl_PreHeaterDownstreamDataChanged(sender As Object, e As EventArgs) Handles _ContentControl.PreHeaterDownstreamDataChanged
        UpdateCaption()
        RaiseEvent PreHeaterDownstreamDataChanged(sender, e)
    End Sub

    Private Sub ContentControl_HeaterDataChanged(sender As Object, e As EventArgs) Handles _ContentControl.HeaterDataChanged
        UpdateCaption()
        RaiseEvent HeaterDataChanged(sender, e)
    End Sub

    Private Sub ContentControl_ChillerDataChanged(sender As Object, e As EventArgs) Handles _ContentControl.ChillerDataChanged
        UpdateCaption()
        RaiseEvent ChillerDataChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Hides the popup first, then calls the content's UpdateData with writeToControl False and
    ''' rebuilds the caption; Leave and CloseUp repeat the last two steps without hiding.
    ''' </summary>
    Private Sub ContentControl_ClosePullDownMenu(sender As Object, e As EventArgs) Handles _ContentControl.ClosePullDownMenu
        HideDropDown()
        UpdateData(False)
        UpdateCaption()
    End Sub

    Private Sub ContentControl_Leave(sender As Object, e As EventArgs) Handles _ContentControl.Leave
        UpdateData(False)
        UpdateCaption()
    End Sub

    Private Sub OnCloseUp(sender As Object, e As EventArgs) Handles Me.CloseUp
        UpdateData(False)
        UpdateCaption()
    End Sub
    ''' <summary>
    ''' Handles this drop-down's own SizeChanged, not the content's.
    ''' </summary>
    Private Sub ContentControl_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        UpdateCaption()
    End Sub

    Private Sub OnUpdateCaptionHeaterCooler(sender As Object, e As EventArgs) Handles _ContentControl.UpdateCaptionHeaterCooler
        UpdateCaption()
    End Sub

#End Region

#Region "Initializing"
    Public Sub Initialize()
        InitializeControls()
    End Sub

    Private Sub InitializeControls()
        With _ContentControl
            .AutoSize = True
            .AutoSizeMode = AutoSizeMode.GrowAndShrink
            .Dock = DockStyle.Fill

            ' The content must get XCubeData before its Initialize runs; if XCubeData is still
            ' Nothing here, the UpdateCaption call below does nothing.
            .XCubeData = XCubeData
            .Initialize()
        End With
        SetAppearance()
        PopUpControl = _ContentControl

        UpdateCaption()

        ShowCloseButton = True
    End Sub
#End Region

#Region "Update Data"
    Private Sub UpdateData(ByVal writeToControl As Boolean)
        _ContentControl.UpdateData(writeToControl)
    End Sub
#End Region

#Region "Language"
    Public Sub UpdateLanguage()
        ' UpdateCaption overwrites this title whenever XCubeData is set, so the generic text
        ' remains only while there is no data.
        DropDownText = Translate("Cooler/Heater")
        _ContentControl.UpdateLanguage()
        UpdateCaption()
    End Sub
#End Region

#Region "System Of Units"
    Public Sub UpdateSystemOfUnits()
        ' The caption is not rebuilt here; it takes on the new unit system at the next
        ' UpdateCaption call.
        _ContentControl.UpdateSystemOfUnits()
    End Sub

#End Region

    Public Sub SetHeaterCoolerAccessory()
        _ContentControl.SetHeaterCoolerAccessory()
    End Sub

    Friend Sub UpdateAirProperties(ByVal updatePreHeater As Boolean)
        _ContentControl.UpdateAirProperties(updatePreHeater)
        UpdateCaption()
    End Sub

#Region "ToolTip"
    ''' <summary>
    ''' Lines written by UpdateCaption and read by ExtToolTip; they stay empty until the first
    ''' caption build with data.
    ''' </summary>
    Private DropDownTextPreheater As String = String.Empty
    Private DropDownTextHeater As String = String.Empty
    Private DropDownTextChiller As String = String.Empty

    Protected Overrides Sub ExtToolTip(text As String, Optional delay As Integer = 5000)
        ' The text argument is ignored; the tooltip is rebuilt from the three cached lines.
        ' The chiller line is padded in a copy, so the cached line keeps its padding.
        Dim chillerText As String = DropDownTextChiller
        ' RemoveTabs strips only leading tab characters, so fewer than seven go when the line
        ' starts with fewer.
        If chillerText.Contains(Translate("No selection")) Then
            'delete 7 tabs
            chillerText = RemoveTabs(chillerText, 7)
        Else
            chillerText = AddTabs(6) & " " & chillerText
        End If

        ' The tooltip puts each coil on its own line, unlike the caption, and passes 40000 in
        ' place of the delay argument.
        ToolTipText = String.Format("{0} {3} {1} {3}  {2}", DropDownTextPreheater, DropDownTextHeater, chillerText, Environment.NewLine)
        MyBase.ExtToolTip(ToolTipText, 40000)
    End Sub

    Private Sub UpdateCaption()
        ' Without data the caption and the cached tooltip lines keep their previous values, so
        ' every handler calling this is a no-op until XCubeData is set.
        If XCubeData Is Nothing Then Exit Sub

        Dim settings As ISettingsService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISettingsService)()
        ' The unit system is read from settings on each call, so a changed setting shows at the
        ' next rebuild.
        Dim units As New clsUnits(settings.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)


        'PreHeater

        If XCubeData.XCubePreHeaterData.PreHeaterTypeSelection = KindOfHeatRegister.No_Selection Then
            DropDownTextPreheater = Translate("Vorkonditionierung") & ":" & AddTabs(2) & Translate("No selection")
        Else
            DropDownTextPreheater = Translate("Vorkonditionierung") & ":" & AddTabs(2) &
                units.DisplayValue(XCubeData.XCubePreHeaterData.TemperatureIn, clsUnits.eUnit.temperature, 1) & "/" &
                units.DisplayValue(XCubeData.XCubePreHeaterData.TemperatureOut, clsUnits.eUnit.temperature, 1)
        End If

        'heater
        If XCubeData.XCubeHeaterData.HeaterTypeSelection = KindOfCoil.No_Selection Then
            DropDownTextHeater = Translate("Nachbehandlung") & ":" & AddTabs(2) & "   " & "PWW" & ": " & Translate("No selection")
        Else
            ' The heater kind label is the enum name up to its first underscore, translated; a
            ' name without an underscore is used whole.
            Dim s = Split(XCubeData.XCubeHeaterData.HeaterTypeSelection.ToString, "_")
            Dim fixPos = ""

            ' Only an electric kind gets a single tab; every other kind gets AddTabs(1) plus two
            ' spaces before the temperature parts.
            If s(0) = "electric" Then
                fixPos = fixPos & vbTab
            Else
                fixPos = fixPos & AddTabs(1) & "  "
            End If

            DropDownTextHeater = String.Format("{0} {1}{2} {3}", Translate("Nachbehandlung") & ":", AddTabs(2) & "  " & Translate(s(0)) & fixPos, GetCaption(XCubeData.XCubeHeaterData, Translate("Te. ") & ":", True), GetCaption(XCubeData.XCubeHeaterData, Translate("VL/RL") & ":", True))
        End If

        'chiller
        If Not XCubeData.XCubeChillerData.ChillerTypeSelection = ChillerSelection.Chiller Then
            ' Any ChillerSelection other than Chiller is shown as no selection.
            DropDownTextChiller = AddTabs(2) & "PKW: " & Translate("No selection")
        Else
            DropDownTextChiller = String.Format("{0} {1} {2}" _
            , (AddTabs(3) & "PKW:" & vbTab) _
            , GetCaption(XCubeData.XCubeChillerData, Translate("Te. ") & ":", True) _
            , GetCaption(XCubeData.XCubeChillerData, Translate("VL/RL") & ":", True))
        End If

        ' Heater and chiller share the caption's second line, separated by a space.
        DropDownText = String.Format("{0} {3}{1} {2}", DropDownTextPreheater, DropDownTextHeater, DropDownTextChiller, Environment.NewLine)
    End Sub

    Private Function GetCaption(ByVal coilData As XCubeCoilData, ByVal preText As String, fulltext As Boolean) As String
        ' Unlike Translate, this lookup goes to the service even in the development environment,
        ' and callers pass preText already translated.
        Dim text = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate(preText)

        ' With fulltext False or no coil data, only the label is returned.
        If Not fulltext OrElse coilData Is Nothing Then Return text

        With coilData
            ' preText is compared with the translated label keys: Te. shows downstream air
            ' temperatures plus a trailing tab, VL/RL the media temperatures, and any other label
            ' gets no values.
            Select Case preText
                Case Translate("Te. ") & ":"
                    Return String.Format("{0  }  {1}", text, (GetCaptionText(.DownstreamTemperatureIn, .DownstreamTemperatureOut) & vbTab))
                Case Translate("VL/RL") & ":"
                    Return String.Format("{0  }  {1}", text, GetCaptionText(.MediaTemperatureIn, .MediaTemperatureOut))
                Case Else
                    Return text
            End Select
        End With
    End Function

    Private Function GetCaptionText(ByVal TemperatureIn As Double, ByVal TemperatureOut As Double) As String
        Dim settings As ISettingsService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim units As New clsUnits(settings.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)
        ' A NaN inlet shows the literal n. WRG, so an inlet of NaN and an outlet of 22 give n.
        ' WRG, a slash and the displayed 22; the outlet is always formatted with one decimal.
        Return String.Format("{0}/{1}", If(Double.IsNaN(TemperatureIn), "n. WRG", units.DisplayValue(TemperatureIn, clsUnits.eUnit.temperature, 1)), units.DisplayValue(TemperatureOut, clsUnits.eUnit.temperature, 1))
    End Function
#End Region

    Private Sub SetAppearance()
        DropDownWordWrap = WordWrap.Wrap
        DropDownTextTrimming = Trimming.EllipsisWord
        DropDownSkin = "QuaroFen"
    End Sub

    Private Function RemoveTabs(ByVal s As String, ByVal tabNumber As Integer) As String
        ' A count below one leaves the string unchanged.
        If tabNumber < 1 Then Return s
        ' Removes one leading tab per pass: with two leading tabs and a count of 7, both go and
        ' the loop stops at the first non-tab character.
        While s.StartsWith(vbTab) AndAlso tabNumber > 0
            s = s.Remove(0, 1)
            tabNumber -= 1
        End While
        Return s
    End Function

End Class
