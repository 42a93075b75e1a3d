' Holds the calculated results of one multileaf damper position and turns them into the texts,
' keys and tables the program shows. Values arrive either through the data contract or through
' AssignJalousieData, which reads a saved XML document. The display properties convert stored SI
' values into the user's unit system on every read. The conversion service they use is resolved
' from the service locator each time. GetProductDataText builds a two-column description table
' from those display values, FillAdditionalRows and GetAttachmentText. IsPhotoKeyValid and
' OCVariant both take their keys from CreateOCVariantKey, which reads options of order-code part
' 01.
Imports evrilix.ListLabel23
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Attributes
Imports CYSADEX.Core.Converter
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Productgroup.Jalousie.Print
Imports CYSADEX.Productgroup.Jalousie.Reporting
Imports System.Runtime.Serialization

<DataContract()>
Public Class JalousieData
    Inherits BaseProductData

    ''' <summary>
    ''' Serialized with the data contract in the unit it was set in. The Drehmoment getter converts
    ''' it on every read, so this field and the property value can differ.
    ''' </summary>
    <DataMember()>
    Private _drehmoment As Double

    Public ReadOnly Property OCVariant() As String
        Get
            ' Recomputed on each read, so it follows later changes to the order code; see
            ' CreateOCVariantKey for the format.
            Return CreateOCVariantKey(Me.OrderCode)
        End Get
    End Property

    Public Sub New(ByVal orderCode As ICode, ByVal plugInName As String)
        MyBase.New(orderCode, plugInName)
    End Sub

    Public Overrides Function GetVDIData() As Core.IVDIData
        Dim vdiData As Core.IVDIData = New VDIDataFactory().GetVDIDataForOrdercode(OrderCode)
        ' Always overwrites whatever dimensioning arguments the factory returned. The {0} and {1}
        ' placeholders are left for the consumer of the VDI data to fill.
        vdiData.DimensioningArguments = """{0}"" {1} 0.7071068 0.3535534 -0.6123724 -0.7071068 0.3535534 -0.6123724"

        Return vdiData
    End Function

    <GridBrowsable("Flap angle", DisplayName:="Damper blade position", DisplayUnit:=CYSADEXGlobalization.eUnit.Grad, Precision:=0)>
    <NumericData(True, 0)>
    Public Overridable ReadOnly Property AngleDisplay As Double
        Get
            ' Angle is kept in SI form. The conversion service is looked up on each read and
            ' converts it to degrees for the grid, which shows zero decimals.
            Return ServiceLocator.Current.GetInstance(Of ISystemOfUnitsConversionService)().ConvertFromSItoUI(Me.Angle, CYSADEXGlobalization.eUnit.Grad)
        End Get
    End Property

    <GridBrowsable("Lamellar", DisplayName:="Number of blades", Precision:=0, Type:=GetType(String))>
    Public Overridable ReadOnly Property LamellarDisplay As String
        Get
            ' Any split prefixes the blade count with a factor of two: Lamellar 8 gives "2 x 8",
            ' and without a split it gives "8".
            If (SplitDirection <> SplitDirection.None) Then
                Return String.Format("2 x {0}", Lamellar)
            Else
                Return Lamellar.ToString()
            End If
        End Get
    End Property

    Public Overridable Property Drehmoment As Double
        Get
            ' The getter returns the UI-unit value, while the setter stores its argument
            ' unchanged. Assigning the getter's result back would therefore be converted again on
            ' the next read.
            Return ServiceLocator.Current.GetInstance(Of ISystemOfUnitsConversionService)().ConvertFromSItoUI(_drehmoment, Tools.Interchange.clsUnits.eUnit.Nm)
        End Get
        Set(value As Double)
            _drehmoment = value
        End Set
    End Property

    Public Function GetAttachmentText() As String
        Dim translationService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        Dim attachmentText As String

        ' Without a selected construction the suffix is empty, so the subdivision row in
        ' GetProductDataText carries only its own label. The result starts with ", 2 " so it can
        ' be appended directly after that label.
        If (Not SelectedConstruction() Is Nothing) Then
            ' Ausfuehrung "FE" names attachments; every other value names drives.
            Select Case SelectedConstruction().Ausfuehrung
                Case "FE"
                    attachmentText = ", 2 " & translationService.Translate("Attachments")
                Case Else
                    attachmentText = ", 2 " & translationService.Translate("Drives")
            End Select
        Else
            attachmentText = String.Empty
        End If

        Return attachmentText
    End Function

    Public Overrides Function IsPhotoKeyValid(photoKey As String, phototype As MediaType) As Boolean
        Dim result As Boolean = False
        Dim orderCodeKey As String = CreateOCVariantKey(Me.OrderCode)
        ' Adding one maps the split direction's underlying value 0 to the first choice (empty), 1
        ' to "breitengeteilt" and 2 to "hoehengeteilt".
        Dim divideDirection As String = VBLang.Choose(Me.SplitDirection + 1, String.Empty, "breitengeteilt", "hoehengeteilt").ToString()
        ' Only reached below when divideDirection is empty, because the split branch takes
        ' precedence.
        Dim specialDimension As String = If(Me.HasSpecialDimensionHeight() = True, "Zwischenmass", "Standardmass")
        Dim key_Installation As String = "Einbauarten"

        ' Tab1 accepts only the exact variant key. Other tabs first accept "Einbauarten", then the
        ' split key when split, otherwise the variant key plus the dimension suffix. For example,
        ' unsplit with OCVariant "JZ-A" and a special height, "JZ-A Zwischenmass" is valid.
        Select Case phototype
            Case MediaType.Tab1
                result = photoKey.Equals(orderCodeKey)
            Case Else
                result = photoKey.Equals(key_Installation)
                If (Not String.IsNullOrEmpty(divideDirection) AndAlso Not result) Then
                    result = photoKey.Equals(divideDirection)
                ElseIf (Not result) Then
                    result = photoKey.Equals(String.Format("{0} {1}", orderCodeKey, specialDimension))
                End If
        End Select

        Return result
    End Function

    Public Overrides Function GetPrintObject() As Object
        ' Both services are resolved here and handed to the report, which renders this data.
        Dim settingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)
        Dim translationService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        Return New JalousieDetailReport(Me, settingsService, translationService)
    End Function

    Public Overrides Function GetProductDataText(html As Boolean) As String
        Dim settingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)
        Dim settings As SettingsUnitsData = settingsService.GetSettings(Of SettingsUnitsData)()
        ' Built from the user's unit-system shortcut. Its Location decides below between inch and
        ' millimetre formatting and picks the velocity limit text.
        Dim units As Tools.Interchange.clsUnits = New Tools.Interchange.clsUnits(settings.SystemOfUnitsShortCut)
        Dim service = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        Dim dataTable As System.Data.DataTable = New System.Data.DataTable()
        dataTable.Columns.Add("Description", Type.GetType("System.String"))
        dataTable.Columns.Add("Value", Type.GetType("System.String"))
        Dim remark As String = String.Empty

        ' A raw stored velocity above 8 marks the velocity row with " *1)" and later adds the
        ' matching footnote row.
        If (Me.AirVelocity.Value > 8) Then
            remark = " *1)"
        End If

        If (Not Me.SplitDirection = SplitDirection.None) Then
            Dim dimensions As String = String.Empty
            ' The dimension along the split direction is passed first, followed by height, width
            ' and the direction itself. The result replaces that dimension in the displayed size.
            Dim splitValue As Integer = JalousieTechnicalData.CalculateSplitValue(If(Me.SplitDirection = SplitDirection.Width, Me.GetWidth(), Me.GetHeight()), Me.GetHeight(), Me.GetWidth(), Me.SplitDirection)
            Dim metricUnits = Tools.UnitsHelper.GetMetricShortCut()

            If (Me.SplitDirection = SplitDirection.Width) Then
                ' US formatting shows inches first, then the millimetre values in parentheses,
                ' ending in a space. Metric shows only millimetres: splitValue 600 with height
                ' 1000 gives "600 x 1000".
                If (units.Location = "US") Then
                    Dim widthSplitImperial As String = units.DisplayValue(splitValue, Tools.Interchange.clsUnits.eUnit.INCH)
                    Dim actualHeightImperial As String = units.DisplayValue(Me.GetHeight(), Tools.Interchange.clsUnits.eUnit.INCH)

                    dimensions = String.Format("{0} x {1} {2}", widthSplitImperial, actualHeightImperial, metricUnits.Unit(Tools.Interchange.clsUnits.eUnit.INCH))
                    dimensions = String.Format("{0} {1} ", dimensions, String.Format("({0} x {1} mm)", splitValue, Me.GetHeight()))
                Else
                    dimensions = String.Format("{0} x {1}", splitValue, Me.GetHeight())
                End If

                ' The label reads "2 <translated name> à " followed by the size. The next row
                ' names the split side and appends GetAttachmentText.
                dataTable.Rows.Add(String.Format("2 {0} à ", service.Translate("Multileaf dampers")), dimensions)
                dataTable.Rows.Add(String.Concat(service.Translate("Subdivided on B dimension"), GetAttachmentText()), "")
            ElseIf (Me.SplitDirection = SplitDirection.Height) Then
                If (units.Location = "US") Then
                    Dim splitValueimperial As String = units.DisplayValue(splitValue, Tools.Interchange.clsUnits.eUnit.INCH)
                    Dim actualWidthImperial As String = units.DisplayValue(Me.GetWidth(), Tools.Interchange.clsUnits.eUnit.INCH)

                    dimensions = String.Format("{0} x {1} {2}", actualWidthImperial, splitValueimperial, metricUnits.Unit(Tools.Interchange.clsUnits.eUnit.INCH))
                    dimensions = String.Format("{0} {1} ", dimensions, String.Format("({0} x {1} mm)", Me.GetWidth(), splitValue))
                Else
                    dimensions = String.Format("{0} x {1}", Me.GetWidth(), splitValue)
                End If

                dataTable.Rows.Add(String.Format("2 {0} à ", service.Translate("Multileaf dampers")), dimensions)
                dataTable.Rows.Add(String.Concat(service.Translate("Subdivided on H dimension"), GetAttachmentText()), "")
            End If

            FillAdditionalRows(units, service, dataTable, remark)
            ' The split case prints the converted torque directly and adds "per motor", whereas
            ' the unsplit case below formats it through DisplayValuefactor1.
            dataTable.Rows.Add(String.Concat(service.Translate("Minimum torque"), " ", service.Translate("per motor")), String.Format("{0} {1}", Drehmoment, units.Unit(Tools.Interchange.clsUnits.eUnit.Nm)))
        Else
            FillAdditionalRows(units, service, dataTable, remark)
            dataTable.Rows.Add(service.Translate("Minimum torque"), String.Format("{0} {1}", units.DisplayValuefactor1(Drehmoment, Tools.Interchange.clsUnits.eUnit.Nm), units.Unit(Tools.Interchange.clsUnits.eUnit.Nm)))
        End If

        ' The footnote follows an empty spacer row. The limit text is fixed per location rather
        ' than converted: "1575 fpm" for US and "8 m/s" otherwise.
        If Not String.IsNullOrEmpty(remark) Then
            Dim limitAirVelocity As String = If(units.Location = "US", "1575 fpm", "8 m/s")

            dataTable.Rows.Add(String.Empty, String.Empty)
            dataTable.Rows.Add("*1)", String.Format(service.Translate("JalousieDuctVelocityMax8Warning"), limitAirVelocity))
        End If

        Return dataTable.AsTextTable(html)
    End Function

    ''' <summary>
    ''' Appends the six measurement rows in a fixed order and is shared by both branches of
    ''' GetProductDataText. remark is placed right after the velocity unit so the footnote marker
    ''' sits on that row.
    ''' </summary>
    Private Sub FillAdditionalRows(units As Tools.Interchange.clsUnits, service As ITranslatingService, ByRef dataTable As System.Data.DataTable, remark As String)
        dataTable.Rows.Add("V", String.Format("{0} {1}", AirVolumeflowDisplay, units.Unit(Tools.Interchange.clsUnits.eUnit.m3_h)))
        dataTable.Rows.Add("v", String.Format("{0} {1}", AirVelocityDisplay, String.Format("{0}{1}", units.Unit(Tools.Interchange.clsUnits.eUnit.m_s), remark)))
        dataTable.Rows.Add("Δp", String.Format("{0} {1}", AirPressureDropDisplay, units.Unit(Tools.Interchange.clsUnits.eUnit.Pa)))
        dataTable.Rows.Add("LWA", String.Format("{0} {1}", SoundPowerLevelDisplay, units.Unit(Tools.Interchange.clsUnits.eUnit.dB)))
        dataTable.Rows.Add(service.Translate("Weight"), String.Format("{0} {1}", WeightDisplay, units.Unit(Tools.Interchange.clsUnits.eUnit.kg)))
        dataTable.Rows.Add(service.Translate("Number of blades"), String.Format("{0}", LamellarDisplay))
    End Sub

    ''' <summary>
    ''' Walks the visible parts and their visible options in order-code order. It adds one row per
    ''' option, with the fourth column fixed at 0.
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
                ' presentation text produce no row.
                If (option1.CurrentSignature Is Nothing OrElse option1.CurrentSignature.State = Enumeration.AccessStateSignature.Invisible OrElse String.IsNullOrEmpty(option1.CurrentSignature.Presentation)) Then
                    Continue For
                End If

                Dim optionTitle As String = translationService.Translate(option1.Title)
                Dim optionCurrentPresentation As String = translationService.Translate(option1.CurrentSignature.Presentation)
                Dim optionCurrentSignatureTitle As String = translationService.Translate(option1.CurrentSignature.Title)

                ' Rows of the size part are labelled with the part title and carry the option
                ' title in the third column. Rows of other parts use the option title as their
                ' label.
                If (part.Key = sizePartKey) Then
                    optionsTable.Rows.Add(translationService.Translate(part.Title), optionCurrentPresentation, optionTitle, 0)
                Else
                    ' A signature title identical to the presentation is blanked so the same text
                    ' is not shown twice in one row.
                    If (optionCurrentSignatureTitle = optionCurrentPresentation) Then
                        optionCurrentSignatureTitle = String.Empty
                    End If

                    optionsTable.Rows.Add(optionTitle, optionCurrentPresentation, optionCurrentSignatureTitle, 0)
                End If
            Next
        Next

        Return optionsTable
    End Function

    ''' <summary>
    ''' Always starts with "JZ" and appends, in order, the signature presentation of options 00, 01
    ''' and 02 of part 01, joined by hyphens. Options that are missing or whose current presentation
    ''' is blank are skipped. Presentations "A" and "B" on options 00 and 02 give "JZ-A-B"; none
    ''' gives "JZ". Part 01 itself is dereferenced directly, so it must exist.
    ''' </summary>
    Public Shared Function CreateOCVariantKey(ByVal ordercode As IOrderCode) As String
        Dim result As String = String.Empty
        Dim parts As New List(Of String)({"JZ"})
        Dim optionOccurence As IOrderCodeOption = Nothing
        Dim optionKeys() As String = {"00", "01", "02"}

        For Each optionKey As String In optionKeys
            optionOccurence = ordercode.GetPart("01").GetOption(optionKey)

            If Not optionOccurence Is Nothing AndAlso Not String.IsNullOrWhiteSpace(optionOccurence.CurrentPresentation) Then
                parts.Add(optionOccurence.CurrentSignature.Presentation)
            End If
        Next

        Return String.Join("-", parts)
    End Function

    ''' <summary>
    ''' Assign the jalousie data settings
    ''' </summary>
    ''' <param name="item">The given item</param>
    ''' <param name="xmlDocument">The given xml document</param>
    ''' <param name="jalousieData">The given jalousie data</param>
    Public Shared Sub AssignJalousieData(item As Core.IItem, xmlDocument As XDocument, ByVal jalousieData As JalousieData)
        ' Element names mirror the private field names of the serialized data, and nested values
        ' are read from their "_Value", "_MinValue" and "_MaxValue" children. Only Value is
        ' restored for sound power level and pressure drop.
        With jalousieData
            .Quantity = xmlDocument.GetIntegerValue("Quantity")
            .AirVolumeflow.Value = xmlDocument.GetDoubleValue("_airVolumeflow", "_Value")
            .AirVolumeflow.MinValue = xmlDocument.GetDoubleValue("_airVolumeflow", "_MinValue")
            .AirVolumeflow.MaxValue = xmlDocument.GetDoubleValue("_airVolumeflow", "_MaxValue")

            .AirVelocity.Value = xmlDocument.GetDoubleValue("_airVelocity", "_Value")
            .AirVelocity.MinValue = xmlDocument.GetDoubleValue("_airVelocity", "_MinValue")
            .AirVelocity.MaxValue = xmlDocument.GetDoubleValue("_airVelocity", "_MaxValue")
            .IsAirVolumeflowValid = xmlDocument.GetBooleanValue("_isAirVolumeflowValid")

            .ConstructionType = xmlDocument.GetStringValue("_constructionType")
            .Angle = xmlDocument.GetIntegerValue("_angle")
            .Lamellar = xmlDocument.GetIntegerValue("_lamellar")

            .SoundPowerLevel.Value = xmlDocument.GetDoubleValue("_soundPowerLevel", "_Value")
            .AirPressureDrop.Value = xmlDocument.GetDoubleValue("_airPressureDrop", "_Value")
            ' Goes through the property setter, so the XML value is stored unconverted.
            .Drehmoment = xmlDocument.GetDoubleValue("_drehmoment")

            .Weight.Value = xmlDocument.GetDoubleValue("_weight", "_Value")
            .Weight.MinValue = xmlDocument.GetDoubleValue("_weight", "_MinValue")
            .Weight.MaxValue = xmlDocument.GetDoubleValue("_weight", "_MaxValue")

            ' Parsed by enum member name; a name that is not a member of SplitDirection makes
            ' Enum.Parse throw.
            .SplitDirection = [Enum].Parse(GetType(SplitDirection), xmlDocument.GetStringValue("_splitDirection"))

            .RangeAirVelocity.Value = xmlDocument.GetDoubleValue("_rangeAirVelocity", "_Value")
            .RangeAirVelocity.MinValue = xmlDocument.GetDoubleValue("_rangeAirVelocity", "_MinValue")
            .RangeAirVelocity.MaxValue = xmlDocument.GetDoubleValue("_rangeAirVelocity", "_MaxValue")

            ' The element name is "_rangeAirpressureDrop", spelled differently from the property
            ' name.
            .RangeAirPressureDrop.Value = xmlDocument.GetDoubleValue("_rangeAirpressureDrop", "_Value")
            .RangeAirPressureDrop.MinValue = xmlDocument.GetDoubleValue("_rangeAirpressureDrop", "_MinValue")
            .RangeAirPressureDrop.MaxValue = xmlDocument.GetDoubleValue("_rangeAirpressureDrop", "_MaxValue")

            .RangeSoundPowerLevel.Value = xmlDocument.GetDoubleValue("_rangeSoundPowerLevel", "_Value")
            .RangeSoundPowerLevel.MinValue = xmlDocument.GetDoubleValue("_rangeSoundPowerLevel", "_MinValue")
            .RangeSoundPowerLevel.MaxValue = xmlDocument.GetDoubleValue("_rangeSoundPowerLevel", "_MaxValue")

            ' Id comes from the item, not from the XML.
            .Id = item.Id
        End With
    End Sub
End Class
