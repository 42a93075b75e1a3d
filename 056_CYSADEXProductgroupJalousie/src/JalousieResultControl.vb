' Shows the calculated results of a louvre or damper product selection in a DevExpress layout: air
' volume flow, duct velocity, pressure drop, sound power level, weight and, for JalousieData only,
' minimum torque and number of blades. Initialize runs InitializeControls, which translates the
' captions and calls UpdateData(True). UpdateData then fills the fields from CurrentCell and
' toggles layout items according to ProductData. ProductData and CurrentCell are the shared state
' and must be assigned before Initialize. When the product is split, EvaluateSplittingSize and
' GetAttachmentText build the splitting and orientation texts.
Imports CYSADEX.Core
Imports CYSADEX.Core.Settings
Imports CommonServiceLocator
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Productgroup
Imports CYSADEX.Productgroup.Jalousie.Data
Imports CYSADEX.Core.CYSADEXGlobalization
Imports DevExpress.XtraLayout

''' <summary>
''' The caller sets ProductData to the product being calculated and CurrentCell to the selected
''' result row. The control only reads both.
''' </summary>
Public Class JalousieResultControl
    Public Property ProductData As BaseProductData
    Public Property CurrentCell As IBaseTechnicalDataGridPresentationNG

    ''' <summary>
    ''' Controls are set up before handlers are attached, so writing the initial values does not
    ''' trigger change handling.
    ''' </summary>
    Public Sub Initialize()
        InitializeControls()
        AddEventHandler()
    End Sub

    Private Sub InitializeControls()
        Dim settingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim units As New Tools.Interchange.clsUnits(settingsService.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)

        ' Without product data the whole control is disabled and left untranslated. UpdateData
        ' would also skip its work in this case.
        If ProductData Is Nothing Then
            Me.Enabled = False
            Return
        End If

        ' This is an exact type comparison, so a subclass of JalousieData would also lose the
        ' torque and blade rows.
        If ProductData.GetType IsNot GetType(JalousieData) Then
            LayoutCtrltemTorq.Visibility = Utils.LayoutVisibility.Never
            LayoutCtrlItemTorqUnit.Visibility = Utils.LayoutVisibility.Never

            drehmomentTextEdit.Visible = False
            nmUnitLabel.Visible = False

            drehmomentTextEdit.Enabled = False
            nmUnitLabel.Enabled = False

            lamellarTextEdit.Visible = False
            LayoutCtrlItemLamelar.Visibility = Utils.LayoutVisibility.Never
            lamellarTextEdit.Enabled = False
        End If

        Dim translatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        'Translating
        LayoutCtrlItemVolFlow.Text = translatingService.Translate("Air volume flow")
        LayoutCtrlItemVelocity.Text = translatingService.Translate("Duct air velocity")
        LayoutCtrllItemPressureDrop.Text = translatingService.Translate("Differential pressure")
        LayoutCtrlItemSoundPowerLevel.Text = translatingService.Translate("Sound power level")
        LayoutCtrlItemWeigth.Text = translatingService.Translate("Weight ca")
        LayoutCtrltemTorq.Text = translatingService.Translate("Minimum torque")
        LayoutCtrlItemLamelar.Text = translatingService.Translate("Number of blades")

        ' UpdateData runs before the unit labels below are set. Those labels are therefore filled
        ' even when CurrentCell is Nothing and UpdateData leaves them untouched.
        UpdateData(True)

        ' The velocity limit is inserted into the translated warning as text: "1575 fpm" for the
        ' US location and "8 m/s" otherwise.
        Dim Geschwindigkeitint As String = If(units.Location = "US", "1575 fpm", "8 m/s")
        velocityUnitLabel.Text = Tools.UnitsHelper.ActualUnit(eUnit.Velocity)
        pressureDropUnitLabel.Text = Tools.UnitsHelper.ActualUnit(eUnit.Pressure)
        weightUnitLabel.Text = Tools.UnitsHelper.ActualUnit(eUnit.Weight)
        DuctVelocityWarning.Text = String.Format(translatingService.Translate("JalousieDuctVelocityMax8Warning"), Geschwindigkeitint)

    End Sub

    Private Sub AddEventHandler()

    End Sub

    Private Sub RemoveEventHandler()

    End Sub

    ''' <summary>
    ''' The splitting rows are refreshed on every call. Result values are written only when
    ''' writeToControl is True, and nothing happens at all when ProductData is Nothing.
    ''' </summary>
    Public Sub UpdateData(ByVal writeToControl As Boolean)
        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim attachmentText As String = String.Empty

        If ProductData Is Nothing = False Then

            ' For a split product, EvaluateSplittingSize also sets lbcSplittingInfo.Visible to
            ' True. This undoes the False set by the other branch on an earlier unsplit update.
            If Me.ProductData.SplitDirection <> SplitDirection.None Then
                attachmentText = Me.GetAttachmentText()

                Dim technicianName As String
                If TypeOf CurrentCell Is IJalousieTechnicalDataGridPresentation Then
                    technicianName = "Multileaf dampers"
                Else
                    technicianName = "Weather resistant louvres"
                End If

                ' For example, a Jalousie row with split value 600 and height 800 shows "2
                ' Multileaf dampers à 600 x 800" followed by the length unit.
                lbcSplittingInfo.Text = String.Format("2 {0} à {1}", translatingService.Translate(technicianName), EvaluateSplittingSize())
                LayoutCtrlItemSplitInfo.Visibility = Utils.LayoutVisibility.Always
                ClapOrientationLabelControl.Visible = True
                LayoutControlItemClapOrientation.Visibility = Utils.LayoutVisibility.Always
            Else
                lbcSplittingInfo.Visible = False
                LayoutCtrlItemSplitInfo.Visibility = Utils.LayoutVisibility.Never
                ClapOrientationLabelControl.Visible = False
                LayoutControlItemClapOrientation.Visibility = Utils.LayoutVisibility.Never
            End If

            If writeToControl Then
                RemoveEventHandler()

                Dim settingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
                Dim units As New Tools.Interchange.clsUnits(settingsService.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)


                ' The volume flow and velocity rows are shown only when the product's air volume
                ' flow is not flagged valid. Otherwise they are hidden together with their layout
                ' items.
                Dim airVolumeFlowControlVisible As Boolean = Not ProductData.IsAirVolumeflowValid

                'Da die Luftmenge hier so gerechnet wird, dass hier quasi eine Sicherheit mit eingearbeitet ist, wird als Volumenstrom hier immer auch in l/s dargestellt.
                volumeflowResultTextBox.Visible = airVolumeFlowControlVisible
                LayoutCtrlItemVolFlow.Visibility = If(airVolumeFlowControlVisible, Utils.LayoutVisibility.Always, Utils.LayoutVisibility.Never)
                volumeflowUnitLabel.Visible = Not ProductData.IsAirVolumeflowValid

                ' GetUnitText always reads the metric unit set, so this label stays metric
                ' whatever the user's system of units is.
                volumeflowUnitLabel.Text = GetUnitText(Tools.Interchange.clsUnits.eUnit.airVolumeFlow)

                LayoutControlItem3.Visibility = If(airVolumeFlowControlVisible, Utils.LayoutVisibility.Always, Utils.LayoutVisibility.Never)
                velocityResultText.Visible = airVolumeFlowControlVisible
                velocityUnitLabel.Visible = airVolumeFlowControlVisible
                velocityUnitLabel.Text = Tools.UnitsHelper.ActualUnit(eUnit.Velocity)
                LayoutCtrlItemVelocity.Visibility = If(airVolumeFlowControlVisible, Utils.LayoutVisibility.Always, Utils.LayoutVisibility.Never)
                LayoutControlItem6.Visibility = If(airVolumeFlowControlVisible, Utils.LayoutVisibility.Always, Utils.LayoutVisibility.Never)

                'Die Geschwindigkeitswarnung wird bei Kanalgeschwindigkeiten > 8m/s angezeigt. Jedoch für WD nicht, da es sich hier um eindeutige Zulässigkeiten handelt
                LayoutCtrlItemDuctVelocityWarning.Visibility = If(ProductData.AirVelocity.Value > 8 AndAlso TypeOf ProductData IsNot WeatherGridData, Utils.LayoutVisibility.Always, Utils.LayoutVisibility.Never)

                ' Without a selected result cell, the result text fields keep their previous
                ' contents. Only the visibility changes above apply.
                If CurrentCell IsNot Nothing Then
                    volumeflowResultTextBox.Text = CurrentCell.VolumeflowResult
                    velocityResultText.Text = CurrentCell.DuctVelocityResult
                    Try
                        ' If reading the result as a Double throws, the catch block shows the
                        ' unconverted result instead of leaving the field stale.
                        Dim presssureVal As Double = CurrentCell.PressureDropResult
                        Dim maxpressureVal As Double = If(units.Location = "US", 2.5, 500)

                        ' Values above the cap are shown as a lower bound. The cap is 2.5 for the
                        ' US location and 500 otherwise, so a non-US value of 620 is displayed as
                        ' ">500".
                        pressureDropTextBox.Text = If(presssureVal > maxpressureVal, String.Format(">{0}", maxpressureVal), CurrentCell.PressureDropResult)
                    Catch ex As Exception
                        pressureDropTextBox.Text = CurrentCell.PressureDropResult
                    End Try
                    pressureDropUnitLabel.Text = Tools.UnitsHelper.ActualUnit(eUnit.Pressure)
                    soundPowerLevelTextBox.Text = CurrentCell.SoundPowerLevelResult
                    weightTextBox.Text = CurrentCell.WeightResult
                    weightUnitLabel.Text = Tools.UnitsHelper.ActualUnit(eUnit.Weight)

                    ' attachmentText is empty unless the product is split and has a selected
                    ' construction. In that case it starts with ", 2 ", so it reads as a
                    ' continuation of the splitting result.
                    ClapOrientationLabelControl.Text = CurrentCell.SplittingResult & attachmentText

                    ' Only Jalousie result rows provide torque and blade counts. For other rows
                    ' these fields keep whatever they held, while InitializeControls has already
                    ' hidden them.
                    If TypeOf CurrentCell Is IJalousieTechnicalDataGridPresentation Then
                        Dim jalousieTechnicalData As IJalousieTechnicalDataGridPresentation = CType(CurrentCell, IJalousieTechnicalDataGridPresentation)

                        drehmomentTextEdit.Text = jalousieTechnicalData.MinTorqueResult
                        nmUnitLabel.Text = Tools.UnitsHelper.ActualUnit(eUnit.newton_meter)

                        lamellarTextEdit.Text = jalousieTechnicalData.NumberOfBladesResult
                    End If
                End If

                AddEventHandler()
            End If

        End If
    End Sub

    ''' <summary>
    ''' This method is called only for split products. It returns the size of one part as "part
    ''' width x height" for a horizontal split, or "width x part height" otherwise.
    ''' </summary>
    Private Function EvaluateSplittingSize() As String
        Dim splittArtDescription As String = String.Empty

        Dim splittingLength As Integer
        ' A horizontal split divides the width. Any other split direction divides the height.
        If Me.ProductData.SplitDirection = SplitDirection.Horizontal Then
            splittingLength = Me.ProductData.GetWidth
        Else
            splittingLength = Me.ProductData.GetHeight
        End If

        'Splitfaktor berechnen
        Dim splittValue As Integer
        Dim settingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim units As New Tools.Interchange.clsUnits(settingsService.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)
        ' Each product type has its own split calculation. Any other ProductData type throws,
        ' which would propagate out of UpdateData.
        If TypeOf Me.ProductData Is JalousieData Then
            splittValue = JalousieTechnicalData.CalculateSplitValue(splittingLength, Me.ProductData.GetHeight, Me.ProductData.GetWidth, Me.ProductData.SplitDirection)
        ElseIf TypeOf Me.ProductData Is WeatherGridData Then
            splittValue = WeatherGridTechnicalData.CalculateSplitValue(splittingLength, Me.ProductData.GetHeight, Me.ProductData.GetWidth, Me.ProductData.SplitDirection)
        Else
            Throw New Exception("Not expected product data type")
        End If
        Dim localUnit As Tools.Interchange.clsUnits = Tools.UnitsHelper.GetMetricShortCut
        lbcSplittingInfo.Visible = True
        LayoutCtrlItemSplitInfo.Visibility = Utils.LayoutVisibility.Always

        If Me.ProductData.SplitDirection = SplitDirection.Horizontal Then
            'Höhe bei Splittung gleich bleibendes Mass
            'und splitValue die dazu infrage kommenden Breiten
            If units.Location = "US" Then
                ' For the US location, the values are converted for display and the millimetre
                ' values are appended. For example, split value 600 with height 800 gives the
                ' converted pair plus " (600 x 800 mm)".
                Dim tmpHeight As String = units.DisplayValue(ProductData.GetHeight, Tools.Interchange.clsUnits.eUnit.length)
                Dim tmpSplittValue As String = units.DisplayValue(splittValue, Tools.Interchange.clsUnits.eUnit.length)
                splittArtDescription = String.Format("{0} x {1} {2}", tmpSplittValue, tmpHeight, units.Unit(Tools.Interchange.clsUnits.eUnit.length))
                splittArtDescription = splittArtDescription & " " & String.Format("({0} x {1} mm)", splittValue, ProductData.GetHeight)
            Else
                ' Outside the US, the raw values are shown with the unit from the metric shortcut
                ' rather than from the user's settings.
                splittArtDescription = String.Format("{0} x {1} {2}", splittValue, ProductData.GetHeight, localUnit.Unit(Tools.Interchange.clsUnits.eUnit.length))
            End If
        Else
            'Breite bei Splittung gleich bleibendes Mass
            'und splitValue die dazu infrage kommenden höhen
            If units.Location = "US" Then
                Dim tmpSplittValue As String = units.DisplayValue(splittValue, Tools.Interchange.clsUnits.eUnit.length)
                Dim tmpWidth As String = units.DisplayValue(ProductData.GetWidth, Tools.Interchange.clsUnits.eUnit.length)
                splittArtDescription = String.Format("{0} x {1} {2}", tmpWidth, tmpSplittValue, units.Unit(Tools.Interchange.clsUnits.eUnit.length))
                splittArtDescription = splittArtDescription & " " & String.Format("({0} x {1} mm)", ProductData.GetWidth, splittValue)
            Else
                splittArtDescription = String.Format("{0} x {1} {2}", ProductData.GetWidth, splittValue, localUnit.Unit(Tools.Interchange.clsUnits.eUnit.length))
            End If
        End If

        Return splittArtDescription
    End Function

    ''' <summary>
    ''' The result does not depend on the user's system of units.
    ''' </summary>
    Private Function GetUnitText(unit As Tools.Interchange.clsUnits.eUnit) As String
        Return Tools.UnitsHelper.GetMetricShortCut.Unit(unit)
    End Function

    Private Function ConvertUI2SI(value As Double, unit As Tools.Interchange.clsUnits.eUnit) As Double
        Return ServiceLocator.Current.GetInstance(Of ISystemOfUnitsConversionService)().ConvertFromSItoUI(value, unit)
    End Function

    ''' <summary>
    ''' Hole den Zahlwert zur Anzahl der Lamellen. Ist die Information nicht vorhanden, wird ein leerer String zurückgegeben.
    ''' </summary>
    ''' <returns><see cref="System.String"/> mit der Produktinformation.</returns>
    Private Function GetLamellar() As String
        ' A non-Jalousie product yields an empty string rather than an error.
        Dim jalData As JalousieData = TryCast(ProductData, JalousieData)

        If jalData Is Nothing Then
            Return ""
        End If

        Return jalData.LamellarDisplay
    End Function

    ''' <summary>
    ''' Hole den Wert des Drehmoments. Ist die Information nicht vorhanden, wird 0 zurückgegeben.
    ''' </summary>
    ''' <returns><see cref="System.Double"/> mit der Produktinformation.</returns>
    Private Function GetDrehmoment() As Double
        ' A non-Jalousie product yields 0, so callers cannot tell a missing torque from a real
        ' zero.
        Dim jalData As JalousieData = TryCast(ProductData, JalousieData)

        If jalData Is Nothing Then
            Return 0
        End If

        Return jalData.Drehmoment
    End Function

    ''' <summary>
    ''' The text is appended to CurrentCell.SplittingResult. The construction code "FE" gives ", 2
    ''' Attachments", any other code gives ", 2 Drives", and no selected construction gives an empty
    ''' string. Both labels are translated.
    ''' </summary>
    Private Function GetAttachmentText() As String
        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim attachmentText As String

        If Me.ProductData.SelectedConstruction IsNot Nothing Then
            Dim durchschlagsicherung As String = Me.ProductData.SelectedConstruction.Ausfuehrung
            Select Case durchschlagsicherung
                Case "FE"
                    attachmentText = ", 2 " & translatingService.Translate("Attachments")
                Case Else
                    attachmentText = ", 2 " & translatingService.Translate("Drives")
            End Select
        Else
            attachmentText = String.Empty
        End If

        Return attachmentText
    End Function

End Class
