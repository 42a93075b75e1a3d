' Holds the calculated results of one weather resistant louvre position and derives from them the
' lookup keys, description text and options table the program displays. The order code's series
' drives most of it. CoefficientVariant and TechnicalDataVariant map the series to variant names,
' and IsPhotoKeyValid builds photo keys from it. GetProductDataText formats the stored display
' values in the user's unit system and adds size rows only when the louvre is split. The report
' and text services are resolved from the service locator on each call.
Imports evrilix.ListLabel23
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Productgroup.Jalousie.Print
Imports CYSADEX.Productgroup.Jalousie.Reporting
Imports System.Runtime.Serialization

<DataContract()>
Public Class WeatherGridData
    Inherits BaseProductData

    Public Overrides Function GetVDIData() As Core.IVDIData
        Dim vdiData As Core.IVDIData = New VDIDataFactory().GetVDIDataForOrdercode(OrderCode)
        ' Dimensioning arguments from the factory are kept; only an empty value is replaced by
        ' this default. Its {0} and {1} placeholders remain for the caller.
        If (String.IsNullOrEmpty(vdiData.DimensioningArguments)) Then
            vdiData.DimensioningArguments = """{0}"" {1} 0.7071068 0.3535534 0.6123724 0.7071068 0.3535534 -0.6123724"
        End If

        Return vdiData
    End Function

    Public ReadOnly Property CoefficientVariant() As String
        Get
            ' Series WG and WGK are used unchanged as the prefix, while WGF is written "WG-F". A
            ' WGF order code with construction type T gives "WG-F T". Any other series gives
            ' Nothing.
            Select Case OrderCode.Serie
                Case "WG"
                    Return "WG " & ConstructionType
                Case "WGK"
                    Return "WGK " & ConstructionType
                Case "WGF"
                    Return "WG-F " & ConstructionType
                Case Else
                    Return Nothing
            End Select
        End Get
    End Property

    Public ReadOnly Property TechnicalDataVariant() As String
        Get
            ' Unlike CoefficientVariant, WGF has no entry here and yields Nothing.
            Select Case OrderCode.Serie
                Case "WG"
                    ' For WG the material comes from the signature key of option 01 in part 01. A2
                    ' and AL have their own variants; any other key falls back to plain "WG".
                    Dim materialKey As String = OrderCode.GetPart("01").GetOption("01").CurrentSignature.SignaturKey
                    Select Case materialKey
                        Case "A2"
                            Return "WG-A2"
                        Case "AL"
                            Return "WG-AL"
                        Case Else
                            Return "WG"
                    End Select
                Case "WGK"
                    Return "WGK"
                Case Else
                    Return Nothing
            End Select
        End Get
    End Property

    Public Sub New(ByVal orderCode As ICode, ByVal plugInName As String)
        MyBase.New(orderCode, plugInName)
    End Sub

    Public Overrides Function IsPhotoKeyValid(photoKey As String, phototype As Media.MediaType) As Boolean
        Dim result As Boolean = False
        Dim translationService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        ' Photo keys here are built from the series alone, not from order-code options.
        Dim orderCodeKey As String = OrderCode.Serie
        Dim isSplit As Boolean = Not (SplitDirection = SplitDirection.None)
        ' Adding one maps the split direction's underlying value 0 to the empty first choice, so
        ' the split branch below is skipped for it.
        Dim divideDirection As String = VBLang.Choose(SplitDirection + 1, String.Empty, "breitengeteilt", "hoehengeteilt").ToString()
        Dim specialDimension As String = If(isSplit, "Zwischenmass", "Standardmass")
        ' The installation key is translated before matching, so a stored photo key must carry the
        ' translated text.
        Dim key_Installation As String = translationService.Translate("Einbauarten")

        ' Tab1 needs the bare series. Other tabs first accept "<series> <installation>", then,
        ' when split, "WG " plus the direction text whatever the series is, and otherwise
        ' "<series>" plus the dimension word.
        Select Case phototype
            Case Media.MediaType.Tab1
                result = photoKey.Equals(orderCodeKey)
            Case Else
                result = photoKey.Equals(String.Format("{0} {1}", orderCodeKey, key_Installation))
                If (Not String.IsNullOrEmpty(divideDirection) AndAlso Not result) Then
                    result = photoKey.Equals("WG " & divideDirection)
                ElseIf (Not result) Then
                    result = photoKey.Equals(String.Format("{0} {1}", orderCodeKey, specialDimension))
                End If
        End Select

        Return result
    End Function

    Public Overrides Function GetPrintObject() As Object
        Dim settingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)
        Dim translationService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        Return New WeatherGridDetailReport(Me, settingsService, translationService)
    End Function

    Public Overrides Function GetProductDataText(html As Boolean) As String
        Dim settingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)
        Dim settings As SettingsUnitsData = settingsService.GetSettings(Of SettingsUnitsData)()
        Dim units As Tools.Interchange.clsUnits = New Tools.Interchange.clsUnits(settings.SystemOfUnitsShortCut)
        Dim service = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        Dim dataTable As System.Data.DataTable = New System.Data.DataTable()
        dataTable.Columns.Add("Description", Type.GetType("System.String"))
        dataTable.Columns.Add("Value", Type.GetType("System.String"))

        ' Only split louvres get size rows. The size along the split direction comes from
        ' WeatherGridTechnicalData.CalculateSplitValue, with the split dimension passed first.
        If (Not SplitDirection = SplitDirection.None) Then
            Dim dimensions As String = String.Empty
            Dim splitValue As Integer = WeatherGridTechnicalData.CalculateSplitValue(If(SplitDirection = SplitDirection.Width, GetWidth(), GetHeight()), GetHeight(), GetWidth(), SplitDirection)
            Dim metricUnits = Tools.UnitsHelper.GetMetricShortCut()

            If (SplitDirection = SplitDirection.Width) Then
                ' US shows inches followed by millimetres in parentheses and a trailing space.
                ' Metric shows only millimetres, e.g. "600 x 1000" for splitValue 600 and height
                ' 1000.
                If (units.Location = "US") Then
                    dimensions = String.Format("{0} x {1} {2}", units.DisplayValue(splitValue, Tools.Interchange.clsUnits.eUnit.INCH), units.DisplayValue(GetHeight(), Tools.Interchange.clsUnits.eUnit.INCH), metricUnits.Unit(Tools.Interchange.clsUnits.eUnit.INCH))
                    dimensions = String.Format("{0} {1} ", dimensions, String.Format("({0} x {1} mm)", splitValue, GetHeight()))
                Else
                    dimensions = String.Format("{0} x {1}", splitValue, GetHeight())
                End If

                dataTable.Rows.Add(String.Format("2 {0} à ", service.Translate("Weather resistant louvres")), dimensions)
                ' Unlike the damper text, the subdivision row gets no attachment suffix.
                dataTable.Rows.Add(service.Translate("Subdivided on B dimension"), "")
            ElseIf (SplitDirection = SplitDirection.Height) Then
                If (units.Location = "US") Then
                    Dim splitValueimperial As String = units.DisplayValue(splitValue, Tools.Interchange.clsUnits.eUnit.INCH)
                    Dim actualWidthImperial As String = units.DisplayValue(GetWidth(), Tools.Interchange.clsUnits.eUnit.INCH)

                    dimensions = String.Format("{0} x {1} {2}", actualWidthImperial, splitValueimperial, metricUnits.Unit(Tools.Interchange.clsUnits.eUnit.INCH))
                    dimensions = String.Format("{0} {1} ", dimensions, String.Format("({0} x {1} mm)", GetWidth(), splitValue))
                Else
                    dimensions = String.Format("{0} x {1}", GetWidth(), splitValue)
                End If

                dataTable.Rows.Add(String.Format("2 {0} à ", service.Translate("Weather resistant louvres")), dimensions)
                dataTable.Rows.Add(service.Translate("Subdivided on H dimension"), "")
            End If
        End If

        ' Measurement rows follow for every louvre, split or not. There is no velocity footnote
        ' and no torque row, and weight uses the "Weight ca" label.
        dataTable.Rows.Add("V", String.Format("{0} {1}", AirVolumeflowDisplay, units.Unit(Tools.Interchange.clsUnits.eUnit.m3_h)))
        dataTable.Rows.Add("v", String.Format("{0} {1}", AirVelocityDisplay, units.Unit(Tools.Interchange.clsUnits.eUnit.m_s)))
        dataTable.Rows.Add("Δp", String.Format("{0} {1}", AirPressureDropDisplay, units.Unit(Tools.Interchange.clsUnits.eUnit.Pa)))
        dataTable.Rows.Add("LWA", String.Format("{0} {1}", SoundPowerLevelDisplay, units.Unit(Tools.Interchange.clsUnits.eUnit.dB)))
        dataTable.Rows.Add(service.Translate("Weight ca"), String.Format("{0} {1}", WeightDisplay, units.Unit(Tools.Interchange.clsUnits.eUnit.kg)))

        Return dataTable.AsTextTable(html)
    End Function

    ''' <summary>
    ''' Visible parts and options only, in order-code order, one row per option with the fourth
    ''' column fixed at 0.
    ''' </summary>
    Public Overrides Function CreateOptionsTable(sizePartKey As String, sizeOptionKey As String) As DataTable
        Dim translationService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        Dim optionsTable As DataTable = CreateEmptyOptionsTable()

        For Each part As IOrderCodePart In Me.OrderCode.GetParts()
            If (part.AccessState = Enumeration.AccessState.Invisible) Then
                Continue For
            End If

            For Each option1 As IOrderCodeOption In part.GetOptions()
                ' Options without a current signature, with an invisible signature or with no
                ' presentation text are skipped.
                If (option1.CurrentSignature Is Nothing OrElse option1.CurrentSignature.State = Enumeration.AccessStateSignature.Invisible OrElse String.IsNullOrEmpty(option1.CurrentSignature.Presentation)) Then
                    Continue For
                End If

                Dim optionTitle As String = translationService.Translate(option1.Title)
                Dim optionCurrentPresentation As String = translationService.Translate(option1.CurrentSignature.Presentation)
                Dim optionCurrentSignatureTitle As String = translationService.Translate(option1.CurrentSignature.Title)

                ' Size-part rows use the part title as label and the option title as third column.
                ' Other rows use the option title as label and the signature title as third
                ' column.
                If (part.Key = sizePartKey) Then
                    optionsTable.Rows.Add(translationService.Translate(part.Title), optionCurrentPresentation, optionTitle, 0)
                Else
                    ' Blanking keeps the presentation text from appearing twice in one row.
                    If (optionCurrentSignatureTitle = optionCurrentPresentation) Then
                        optionCurrentSignatureTitle = String.Empty
                    End If

                    optionsTable.Rows.Add(optionTitle, optionCurrentPresentation, optionCurrentSignatureTitle, 0)
                End If
            Next
        Next

        Return optionsTable
    End Function
End Class
