' Builds the product data for one accessory configuration from a single order code. It derives the
' report tables, pictures, info and specification text, ERP export lines and media lookups from
' that order code. The constructor stores the order code and builds the report tables at once.
' Each SetDirty raises PropertyChanged, which the class handles itself by rebuilding every report
' dictionary from the current order code. Series strings choose the branch: four heater/cooler
' series get dimension rows from a repository plus an MSR table, and the filter series gets a
' filter table instead. Translation, repositories and project and text services are resolved
' through ServiceLocator at call time, so the locator must be configured before most members run.
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Data.Models
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Service
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.UI
Imports CYSADEX.Core.Services.SpecificationText
Imports CYSADEX.Core.Extensions
Imports System.IO

Imports Tools.Interchange
Imports System.Runtime.Serialization
Imports CYSADEX.Core.Forms
Imports CommonServiceLocator
Imports SkiaSharp
Imports CYSADEX.Data
Imports CYSADEX.Data.DataConditions.Implementations

Namespace Accessories
''' <summary>
''' Persisted through data contract serialization, so only fields marked DataMember travel. The
''' cached accessory data and the PropertyChanged handlers are not part of the serialized state.
''' </summary>
<Serializable>
<DataContract>
Public Class XCubeAccessoryData
    Inherits CYSADEX.Core.ProductData.ProductData
    Implements IMediaSearch, ICustomizedTextProvider, System.ComponentModel.INotifyPropertyChanged, IProductConglomeration

#Region "Member"

    ''' <summary>
    ''' Prefix for the translation key of the order details text. GetSpecificationText joins it with
    ''' the order code presentation.
    ''' </summary>
    Private Const _OrderDetailsPre As String = "_Orderdetails_"

    ''' <summary>
    ''' The order code every other member reads. The OrderCode property only wraps it, so replacing
    ''' this field is the way to change the configuration.
    ''' </summary>
    <DataMember>
    Private _Ordercode As IOrderCode
    ''' <summary>
    ''' Rebuilt as a whole new dictionary by CreateReportTables, so entries added from outside are
    ''' lost on the next SetDirty.
    ''' </summary>
    <DataMember>
    Private _ReportDataPictures As Dictionary(Of String, IProductDataDetailReportPicture)
    <DataMember>
    Private _ReportDataPictureTitles As Dictionary(Of String, IProductDataDetailReportPictureTitle)
    <DataMember>
    Private _ReportDataTables As Dictionary(Of String, DataTable)
    <DataMember>
    Private _OrderDetailsHeadline As String
    <DataMember>
    Private _ShowAdditionalReportMedia As Boolean = False
    ''' <summary>
    ''' Zero counts as "not set". The getter then substitutes a per-series default, so storing 0
    ''' brings the default back.
    ''' </summary>
    <DataMember>
    Private _AdditionalReportMediaTop As Double

    ''' <summary>
    ''' Cached between GetAccessoryData calls, so the factory can update the existing instance
    ''' instead of creating a new one.
    ''' </summary>
    Private WithEvents AccessoryData As IAccessoryData

#End Region

#Region "Constructor"

    ''' <summary>
    ''' NewOrdercode must be assigned before CreateReportTables, because building the tables reads
    ''' the series and options of the order code.
    ''' </summary>
    Public Sub New(oc As IOrderCode)
        MyBase.New()

        NewOrdercode = oc
        CreateReportTables()
    End Sub
#End Region

    Public Overrides Property ReportDataTables() As Dictionary(Of String, DataTable)
        Get
            Return _ReportDataTables
        End Get
        Set(value As Dictionary(Of String, DataTable))
            _ReportDataTables = value
        End Set
    End Property

    Public Overrides Property ReportDataPictures() As Dictionary(Of String, IProductDataDetailReportPicture)
        Get
            Return _ReportDataPictures
        End Get
        Set(value As Dictionary(Of String, IProductDataDetailReportPicture))
            _ReportDataPictures = value
        End Set
    End Property

    Public Overrides Property ReportDataPictureTitles() As Dictionary(Of String, IProductDataDetailReportPictureTitle)
        Get
            Return _ReportDataPictureTitles
        End Get
        Set(value As Dictionary(Of String, IProductDataDetailReportPictureTitle))
            _ReportDataPictureTitles = value
        End Set
    End Property

    Public ReadOnly Property InfoText As String
        Get
            Return GetInfoText()
        End Get
    End Property

    Public Overrides Property OrderDetailsHeadline As String
        Get
            Return _OrderDetailsHeadline
        End Get
        Set(value As String)
            _OrderDetailsHeadline = value
        End Set
    End Property

    Public Property ShowAdditionalReportMedia As Boolean
        Get
            Return _ShowAdditionalReportMedia
        End Get
        Set(value As Boolean)
            _ShowAdditionalReportMedia = value
        End Set
    End Property

    Public Property AdditionalReportMediaTop As Double
        Get
            ' Example: series "XCC-HD" with nothing stored returns 78.0. Any series not listed
            ' falls through to 67.0.
            If _AdditionalReportMediaTop.Equals(0.0) Then
                Select Case OrderCode.Serie
                    Case "XCC-EHD"
                        Return 73.0
                    Case "XCC-HD"
                        Return 78.0
                    Case "XCC-HCM", "XCC-HM"
                        ' The Integer literal widens to Double on return.
                        Return 53
                End Select
                Return 67.0
            End If

            Return _AdditionalReportMediaTop
        End Get
        Set(value As Double)
            _AdditionalReportMediaTop = value
        End Set
    End Property

    ''' <summary>
    ''' Looks up the text in two stages. First the specification text service is asked. Only if that
    ''' gives blank text or throws is the translation service queried by presentation, and then by
    ''' series alias.
    ''' </summary>
    Private Function GetInfoText() As String
        Dim infoText As String = String.Empty

        Try
            ' PlugInName is non-empty here, so the keyed registration for this plug-in is the one
            ' requested.
            Dim srv = If(
                String.IsNullOrEmpty(PlugInName),
                ServiceLocator.Current.GetInstance(Of ISpecificationTextService)(),
                ServiceLocator.Current.GetInstance(Of ISpecificationTextService)(PlugInName))
            ' A service that implements the text-rule interface receives the whole object. Any
            ' other service is only given the series.
            If TypeOf srv Is ISpecificationTextServiceTextRule Then
                infoText = srv.GetTabInfoText(Me)
            Else
                infoText = srv.GetInfoTextBySerie(NewOrdercode.Serie)
            End If

        Catch ex As Exception
            ' Any failure, including a missing service registration, becomes empty text so that
            ' the translation fallback below runs.
            infoText = String.Empty
        End Try


        If String.IsNullOrWhiteSpace(infoText) Then
            Try
                Dim key = "_Infotext_" & NewOrdercode.CurrentPresentation
                infoText = ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate(key)

                ' A translation equal to its own key is treated as missing, and the series alias
                ' key is tried next.
                If String.IsNullOrWhiteSpace(infoText) OrElse infoText = key Then
                    infoText = ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate("_Infotext_" & NewOrdercode.SerieAlias)
                End If
            Catch ex As Exception
                infoText = String.Empty
            End Try
        End If
        Return infoText
    End Function

    ''' <summary>
    ''' The key is the signature key with the "_ToolTip_" prefix, and the result is whatever the
    ''' translator returns for it.
    ''' </summary>
    Public Function ToolTipText(ByVal signatureKey As String) As String
        Dim key As String = "_ToolTip_" & signatureKey
        Return ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate(key)
    End Function

    ''' <summary>
    ''' Each get wraps NewOrdercode in a new adapter. The setter discards its value, so callers must
    ''' assign NewOrdercode to change the code.
    ''' </summary>
    Public Overrides Property OrderCode As Tools.Interchange.OrderCode.IOrdercodeBase
        Get
            Return New Tools.OrderCode.OrdercodeAdapter(NewOrdercode)
        End Get
        Set(value As Tools.Interchange.OrderCode.IOrdercodeBase)
        End Set
    End Property

    Public Property NewOrdercode As IOrderCode
        Get
            Return _Ordercode
        End Get
        Set(value As IOrderCode)
            _Ordercode = value
        End Set
    End Property

    ''' <summary>
    ''' Only the series is used to fetch a fresh order code. The report tables are not rebuilt here
    ''' and keep the old content until CreateReportTables runs.
    ''' </summary>
    Public Overrides Sub CreateNewOrderCode(ByVal serie As String, ByVal previousOrdercode As String, ByVal VolumeFlow As Double)
        _Ordercode = CYSADEX.Core.Service.OCService.GetInstance().GetOrdercode(serie, True, True, False)
    End Sub

    Public Overrides ReadOnly Property VolumeFlowUnit() As Tools.Interchange.clsUnits.eUnit
        Get
            Return clsUnits.eUnit.m3_h
        End Get
    End Property

    Protected Overrides Function ProductDataText(columnFormat As String, leadingSpace As String) As String
        Return ""
    End Function

    ''' <summary>
    ''' For heater/cooler series the report tables already hold the heater/cooler options table
    ''' under "OCOptionsTable", because CreateHeaterCoolerData stores it under its table name. That
    ''' cached table is returned instead of the single-row table built below.
    ''' </summary>
    Public Overrides Function CreateOptionsTable(Optional target As EOptionTableTarget = EOptionTableTarget.SPECIFICATION_TEXT) As DataTable
        If Not ReportDataTables Is Nothing AndAlso ReportDataTables.ContainsKey("OCOptionsTable") Then Return ReportDataTables("OCOptionsTable")
        Dim translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim table = CreateTable()
        Dim pVolume = NewOrdercode.GetPart("01").GetOption(0)
        ' A missing first option of part "01" gives a table that has columns but no rows.
        If pVolume Is Nothing Then Return table
        ' The signature description is preferred, and the title is used when the description is
        ' blank.
        Dim Operatingside As String = If(String.IsNullOrWhiteSpace(pVolume.CurrentSignature.Description), pVolume.CurrentSignature.Title, pVolume.CurrentSignature.Description)
        table.Rows.Add(translator.Translate(pVolume.Title), String.Empty, translator.Translate(Operatingside), 0)
        Return table
    End Function

    ''' <summary>
    ''' Creates a new report object on each call. The inner, plain and wizard print object members
    ''' all delegate here.
    ''' </summary>
    Public Function GetLLPrintObject() As ProductDataDetailReportBase
        Return New XCubeAccessoryDataDetailReport(Me)
    End Function

    Public Overrides Function GetLLPrintObject_inner() As Object
        Return GetLLPrintObject()
    End Function

    Public Overrides Function IsValid() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' The title is the fixed plug-in name. Assignments are ignored.
    ''' </summary>
    Public Overrides Property Title() As String
        Get
            Return Me.PlugInName
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Public Overrides Sub SynchronizeWithChild(child As IData)
    End Sub

    ''' <summary>
    ''' Two wrapper layers sit over the order code: this wrapper around the adapter from OrderCode.
    ''' </summary>
    Public Overrides ReadOnly Property Code() As ICode
        Get
            Return New OrderCodeWrapper(OrderCode)
        End Get
    End Property

    Public Overrides ReadOnly Property OrderCodePresentation() As String
        Get
            Return Me.NewOrdercode.CurrentPresentation
        End Get
    End Property

    Public Overrides ReadOnly Property PlugInName() As String
        Get
            Return "XCubeAccessories"
        End Get
    End Property

    Public Overrides Function GetPrintObject() As Object
        Return GetLLPrintObject()
    End Function

    <System.ComponentModel.Browsable(True)>
    <System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property IsProductSubItem() As Boolean
        Get
            ' Asked from the project service by Id on every access. Nothing is cached.
            Return ServiceLocator.Current.GetInstance(Of IProjectService)().IsSubItem(Id)
        End Get
    End Property

    Public Overrides Sub Update(ByVal orderCodeAsString As String)
    End Sub

    ''' <summary>
    ''' Fixed to True. The setter does nothing.
    ''' </summary>
    Public Overrides Property CanShowPrices() As Boolean
        Get
            Return True
        End Get
        Set
        End Set
    End Property

    Public Overrides Function GetWizardPrintObject() As Object
        Return GetLLPrintObject()
    End Function

    ''' <summary>
    ''' No wizard data exists for this product, and assignments are dropped.
    ''' </summary>
    Public Overrides Property WizardData() As Object
        Get
            Return Nothing
        End Get
        Set(value As Object)
        End Set
    End Property

    Public Overrides ReadOnly Property IsExportableToErp() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property Region() As TextRegion
        Get
            Return TextRegion.XCubeAccessories
        End Get
    End Property

    Public Overrides ReadOnly Property ErpKostenpositionsName() As String
        Get
            ' Example: series "XCC-HD" gives "KOXCC-HD".
            Return "KO" & OrderCode.Serie
        End Get
    End Property

    Public Overrides ReadOnly Property ErpOrderCode() As String
        Get
            ' "/ " is listed before "/" so a space after a slash is dropped along with it, and
            ' empty pieces are removed before rejoining. Example: "A/ B//C" becomes "A/B/C".
            Return String.Join("/", OrderCode.ToString(eFormatOptions.PresentationWithFreeValues, True).Split(New String() {"/ ", "/"}, StringSplitOptions.RemoveEmptyEntries))
        End Get
    End Property

    Public Overrides ReadOnly Property ErpCategory() As String
        Get
            Return "Accessories"
        End Get
    End Property

    Public Overrides ReadOnly Property ErpTechnicalHeader() As List(Of String)
        Get
            Return New List(Of String)
        End Get
    End Property

    ''' <summary>
    ''' The output is two empty leading entries, then the trimmed position name cut to 79
    ''' characters, then the info text lines wrapped to at most 80 characters each.
    ''' </summary>
    Public Overrides Function ErpTechnicalData(positionName As String) As List(Of String)
        Dim result = New List(Of String)
        result.AddRange(New String() {String.Empty, String.Empty})

        ''--- position
        result.Add(If(String.IsNullOrEmpty(positionName.Trim()), String.Empty, New String(positionName.Trim().Take(79).ToArray())))

        'info text
        Dim lines = InfoText.Replace(vbCr, " ").Split(vbLf)
        ' Carriage returns become spaces before splitting on line feeds, so "a" CR LF "b" yields
        ' the lines "a " and "b".
        For Each l In lines
            Dim copyLine = l
            ' Lines of exactly 80 characters are added whole. Longer lines are consumed piece by
            ' piece, because AddSubString shortens copyLine through ByRef until it is empty.
            If copyLine.Length > 80 Then
                Do While copyLine.Length > 0
                    AddSubString(result, copyLine)
                Loop
            Else
                result.Add(copyLine)
            End If
        Next
        Return result
    End Function

    Public Overrides Function ErpTechnicalLegend() As List(Of KeyValuePair(Of String, String))
        Return New List(Of KeyValuePair(Of String, String))
    End Function

    ''' <summary>
    ''' Emits one piece of at most 80 characters per call and shortens copyLine. It breaks at the
    ''' last space within the first 80 characters and drops that space. Example: a 100-character
    ''' line whose last space in that range sits at index 70 adds characters 0–69, leaves 29
    ''' characters, and the next call adds those whole.
    ''' </summary>
    Private Shared Sub AddSubString(ByVal result As List(Of String),
                                    ByRef copyLine As String)
        If (copyLine.Length <= 80) Then

            result.Add(copyLine)
            copyLine = String.Empty
            Return
        End If
        Dim subLine = copyLine.Substring(0, 80)
        Dim lastSpace = subLine.LastIndexOf(" "c)
        ' With no space in the first 80 characters the line is cut hard at 80.
        If lastSpace < 0 Then
            copyLine = copyLine.Remove(0, 80)
            result.Add(subLine)
            Return
        End If
        copyLine = copyLine.Remove(0, lastSpace + 1)
        result.Add(subLine.Substring(0, lastSpace))
    End Sub

    Public Overrides Function SynchronizeWithProject(productData As CYSADEX.Core.Model.Projects.AbstractItem) As IData Implements IProductConglomeration.SynchronizeWithProject
        ' Only forwards to the base class so the conglomeration interface is satisfied.
        Return MyBase.SynchronizeWithProject(productData)
    End Function

    ''' <summary>
    ''' Both repository queries always run. Media for the presentation of part 0 win over media for
    ''' the series alias, and an empty collection is returned when neither finds anything.
    ''' </summary>
    Public Function GetMedia() As MediaCollection Implements IMediaSearch.GetMedia
        Dim service = ServiceLocator.Current.GetInstance(Of IMediumRepository)()
        Dim photo = NewOrdercode.GetPart(0).CurrentPresentation
        Dim mc = MediaCollection.Parse(service.GetBySeries(photo))

        Dim sA = NewOrdercode.SerieAlias
        Dim mcSerie = MediaCollection.Parse(service.GetBySeries(sA))

        Dim tmpCollection As MediaCollection
        If mc.Count > 0 Then
            tmpCollection = mc
        ElseIf mcSerie.Count > 0 Then
            tmpCollection = mcSerie
        Else
            tmpCollection = New MediaCollection
        End If

        For Each medium In tmpCollection
            ' The flag is recomputed on every call from the current order code.
            medium.IsValid = IsMediumValid(medium)
        Next

        Return tmpCollection
    End Function

    ''' <summary>
    ''' Collects the full presentation and every prefix obtained by cutting at the last "/" or "-"
    ''' again and again. Example: "A-B/C" gives "A-B/C", "A-B", "A". A medium is valid only when its
    ''' photo key equals one of these exactly.
    ''' </summary>
    Private Function IsMediumValid(medium As MediaItem) As Boolean
        Dim teilerAll = New Char() {"/"c, "-"c}

        Dim codeTeiler = NewOrdercode.CurrentPresentation

        Dim teiler = New List(Of String)({codeTeiler})

        Do While codeTeiler.IndexOfAny(teilerAll) >= 0
            codeTeiler = codeTeiler.Substring(0, codeTeiler.LastIndexOfAny(teilerAll))

            teiler.Add(codeTeiler)
        Loop

        Return teiler.Contains(medium.PhotoKey)
    End Function

    Public Function CreateCustomizedOptionsTable() As DataTable Implements ICustomizedTextProvider.CreateCustomizedOptionsTable
        Return CreateOptionsTable()
    End Function

    ''' <summary>
    ''' Only a missing or blank XML document produces the generated specification text. Any
    ''' non-empty document yields an empty string.
    ''' </summary>
    Public Function GetCustomizedSpecificationText(xml As Xml.XmlDocument) As String Implements ICustomizedTextProvider.GetCustomizedSpecificationText
        If xml Is Nothing OrElse String.IsNullOrWhiteSpace(xml.OuterXml) Then
            Return GetSpecificationText()
        Else
            Return String.Empty
        End If
    End Function

    Public Function GetSpecificationText() As String
        ' The translated order details, a newline, then the manufacturer info text with its
        ' trailing line breaks removed.
        Return ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate(_OrderDetailsPre & NewOrdercode.CurrentPresentation) & VBLang.ControlChars.NewLine & removeLineFeed(ManufacturerInfoText)
    End Function

    ''' <summary>
    ''' Handlers are kept out of serialization, so after deserialization only newly attached
    ''' handlers fire.
    ''' </summary>
    <NonSerialized>
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Because the class handles its own PropertyChanged, every call rebuilds all report tables,
    ''' whatever property name is passed.
    ''' </summary>
    Public Sub SetDirty(propertyName As String)
        IsDirty = True
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub

    Private Sub OnPropertyChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs) Handles Me.PropertyChanged
        CreateReportTables()
    End Sub

    ''' <summary>
    ''' The order is required. ReportDataTables must be replaced first, because the heater/cooler
    ''' and filter steps add to it, and a fresh dictionary is what keeps repeated rebuilds free of
    ''' duplicate-key errors.
    ''' </summary>
    Public Sub CreateReportTables()

        ' Starts from the three placeholder tables. Series-specific tables are appended after
        ' them.
        ReportDataTables = CreateEmptyReportTables()
        ReportDataPictures = CreateReportPictureDic(Code)
        ReportDataPictureTitles = CreateReportPictureTitlesDic()
        CreateHeaterCoolerData(NewOrdercode)
        If IsReplacementFilter(NewOrdercode) Then CreateReplacementFilterTable(NewOrdercode)

    End Sub

#Region "Option Data"

    ''' <summary>
    ''' Same name and four columns as CreateEmptyOptionsTable, so rows from both kinds of options
    ''' table share one layout.
    ''' </summary>
    Private Shared Function CreateTable() As DataTable
        Dim result = New DataTable("OCOptionsTable")
        Dim columns = result.Columns
        columns.Add("Titel", Type.GetType("System.String"))
        columns.Add("Part", Type.GetType("System.String"))
        columns.Add("Text", Type.GetType("System.String"))
        columns.Add("OrderCodePart", Type.GetType("System.Int32"))
        Return result
    End Function

    ''' <summary>
    ''' Adds each section only when its text is non-blank after trimming, so the text values must
    ''' not be Nothing. Description, materials and accessories end with a blank line, while variants
    ''' and finish end with a single line break.
    ''' </summary>
    Protected Overridable Function GetSpecificationMainText(ByVal specificationText As ISpecification) As String
        Dim result = ""

        Dim text = specificationText.DescriptionText
        If Not String.IsNullOrEmpty(text.Trim) Then
            result += specificationText.DescriptionTitle & vbNewLine
            result += text & vbNewLine & vbNewLine
        End If

        text = specificationText.MaterialsText
        If Not String.IsNullOrEmpty(text.Trim) Then
            result += specificationText.MaterialsTitle & vbNewLine
            result += text & vbNewLine & vbNewLine
        End If

        text = specificationText.AccessoriesText
        If Not String.IsNullOrEmpty(text.Trim) Then
            result += specificationText.AccessoriesTitle & vbNewLine
            result += text & vbNewLine & vbNewLine
        End If

        text = specificationText.VariantsText
        If Not String.IsNullOrEmpty(text.Trim) Then
            result += specificationText.VariantsTitle & vbNewLine
            result += text & vbNewLine
        End If

        text = specificationText.FinishText
        If Not String.IsNullOrEmpty(text.Trim) Then
            result += specificationText.FinishTitle & vbNewLine
            result += text & vbNewLine
        End If

        Return result
    End Function

#End Region

    Public Overrides Property CanShowActionBar As Boolean
        Get
            ' The action bar is shown only for items the project service does not report as
            ' sub-items.
            Return Not ServiceLocator.Current.GetInstance(Of IProjectService)().IsSubItem(Id)
        End Get
        Set(value As Boolean)
        End Set
    End Property

    Public Overrides Property CanShowAccessoryControl As Boolean
        Get
            ' Fixed values: the accessory control is shown and the accessory list is not. Setters
            ' are ignored.
            Return True
        End Get
        Set(value As Boolean)
        End Set
    End Property

    Public Overrides ReadOnly Property CanShowAccessories As Boolean
        Get
            Return False
        End Get
    End Property




    ''' <summary>
    '''  Entfernt Linefeed am Ende der Eingabe
    ''' </summary>
    ''' <param name="manufacturerInfoText">Textzeile</param>
    ''' <returns>Text ohne Linefeed am Ende</returns>
    ''' <remarks></remarks>
    Private Function removeLineFeed(manufacturerInfoText As String) As String
        ' Removes any trailing run of LF and CR characters in any mix, for example "abc" followed
        ' by CR LF CR LF becomes "abc". Inner line breaks stay.
        manufacturerInfoText = manufacturerInfoText.TrimEnd(vbLf, vbCr)
        Return manufacturerInfoText
    End Function

    ''' <summary>
    ''' The filter series always yields plain-text output prefixed by CR and is not trimmed. Other
    ''' series join their tables and trim the result, which also drops the leading CRLF.
    ''' </summary>
    Public Overrides Function GetProductDataText(ByVal html As Boolean) As String
        Dim result As String = String.Empty

        If IsReplacementFilter(NewOrdercode) Then
            result &= vbCr & GetProductDataTextForFilter()
        ElseIf Not ReportDataTables Is Nothing AndAlso ReportDataTables.Count > 0 Then
            result &= vbCrLf

            ' The stored heater/cooler options table is skipped by the loop below. Querying again
            ' here means only the dimension and weight rows appear, without the operating side and
            ' parent machine rows.
            Dim heaterCoolerData As IEnumerable(Of XCube_HeaterCooler_DimensionsLegacy) = GetHeaterCoolerData(NewOrdercode)
            If Not (heaterCoolerData Is Nothing) Then
                Dim heaterCoolerTable As DataTable = CreateAccessoryOptionsTable(heaterCoolerData)
                result &= heaterCoolerTable.AsTextTable(html)
            End If

            ' Also emits the three placeholder tables and, for heater/cooler series, the MSR
            ' table, in dictionary order.
            For Each kvp As KeyValuePair(Of String, DataTable) In ReportDataTables
                If kvp.Key <> "OCOptionsTable" Then
                    result &= kvp.Value.AsTextTable(html)
                End If
            Next
            result = result.Trim
        End If

        Return result
    End Function

    Private Function GetProductDataTextForFilter() As String
        Return CreateFilterDataTable().AsTextTable(False)
    End Function

    ''' <summary>
    ''' Returns a XCube Heater Cooler Datarow for datatable use by reporting
    ''' </summary>
    ''' <param name="oc"></param>
    ''' <returns></returns>
    Private Function GetHeaterCoolerData(oc As IOrderCode) As IEnumerable(Of XCube_HeaterCooler_DimensionsLegacy)
        ' Nothing signals a series that is not a heater/cooler. A matching series with no rows in
        ' the repository gives an empty, non-Nothing result.
        If Not IsHeaterCooler(oc) Then Return Nothing

        ' The parent machine's signature key must equal the ParentMachine column of the dimensions table to
        ' find a match.
        Dim parentMachine As String = oc.GetPart("01").GetOption("PARENTMACHINE").CurrentSignature.SignaturKey

        ' Both the series and the parent machine key must match.
        Dim andCondition = New AndCondition(
                                            New CYSADEX.Data.DataConditions.Implementations.EqualCondition(XCube_HeaterCooler_DimensionsLegacy.Column.Series, oc.Serie),
                                            New CYSADEX.Data.DataConditions.Implementations.EqualCondition(XCube_HeaterCooler_DimensionsLegacy.Column.ParentMachine, parentMachine)
                                            )
        Dim heaterCooler_Repository As IRepository(Of XCube_HeaterCooler_DimensionsLegacy) = ServiceLocator.Current.GetInstance(Of IXCube_HeaterCooler_DimensionsRepository)()
        Return heaterCooler_Repository.Where(andCondition)

    End Function

    ''' <summary>
    ''' Adds the options table under "OCOptionsTable" and the MSR table under "DataTableXCube5".
    ''' This runs even when the query returned no rows, and relies on a freshly created dictionary
    ''' so the keys are not already present.
    ''' </summary>
    Private Sub CreateHeaterCoolerData(oc As IOrderCode)
        Dim heaterCoolerData As IEnumerable(Of XCube_HeaterCooler_DimensionsLegacy) = GetHeaterCoolerData(oc)
        If Not (heaterCoolerData Is Nothing) Then
            Dim dataTableHeaterData As DataTable = CreateOptionsTableHeaterCooler(oc, heaterCoolerData)
            Dim dataTableMsr As DataTable = CreateMsrTable(oc)

            ReportDataTables.Add(dataTableHeaterData.TableName, dataTableHeaterData)
            ReportDataTables.Add(dataTableMsr.TableName, dataTableMsr)
        End If
    End Sub

    Private Sub CreateReplacementFilterTable(oc As IOrderCode)
        Dim dt As DataTable = CreateFilterDataTable()

        ' A filter product other than None always produces at least four rows. With None the table
        ' is empty and no table is added.
        If dt.Rows.Count > 1 Then
            ReportDataTables.Add("Filter", dt)
        End If

    End Sub

    ''' <summary>
    ''' Builds a two-column parameter/value table: type, a fixed translated variant, the filter
    ''' class twice (title, then presentation with the EN 779 note), and quantity. An order code
    ''' that yields FilterProduct.None gives an empty table.
    ''' </summary>
    Private Function CreateFilterDataTable() As DataTable
        Dim translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim Result = New DataTable("Filters")
        Dim Columns = Result.Columns
        Dim Row As DataRow
        Columns.Add("Parameter", Type.GetType("System.String"))
        Columns.Add("Value1", Type.GetType("System.String"))

        Dim ft As FilterProduct = Filter.GetFilterProduct(_Ordercode)
        If Not ft.Equals(FilterProduct.None) Then
            Dim filterType As String = Filter.GetFilterType(_Ordercode, ft)
            filterType = filterType.Replace("//", "")
            Row = Result.NewRow
            Row.Item(0) = translator.Translate("Type_CapLetter")
            Row.Item(1) = _Ordercode.GetPart(0).GetOption(0).CurrentPresentation
            Result.Rows.Add(Row)

            Dim s As String = "Compact filter"
            Row = Result.NewRow
            Row.Item(0) = translator.Translate("Variant")
            Row.Item(1) = translator.Translate(s)
            Result.Rows.Add(Row)

            Dim t As String

            Row = Result.NewRow
            Row.Item(0) = translator.Translate("Filter class")
            Row.Item(1) = translator.Translate(_Ordercode.GetPart(0).GetOption(1).CurrentSignature.Title)
            Result.Rows.Add(Row)

            Row = Result.NewRow
            Row.Item(0) = translator.Translate("Filter class")
            t = translator.Translate(_Ordercode.GetPart(0).GetOption(1).CurrentSignature.Presentation) &
                           $" ({translator.Translate("according to EN 779")})"
            Row.Item(1) = t
            Result.Rows.Add(Row)

            Row = Result.NewRow
            Row.Item(0) = translator.Translate("Quantity")

            ' The quantity text is the filter type with its counts doubled. Example: "1x A"
            ' becomes "2x A". Once "2x " appears, only those are replaced, so "2x A 1x B" becomes
            ' "4x A 1x B".
            Dim u As String = filterType
            If filterType.Contains("2x ") Then
                u = filterType.Replace("2x ", "4x ")
            Else
                u = filterType.Replace("1x ", "2x ")
            End If
            ' Count here is the character count. Texts longer than 29 characters go to
            ' WrapTextLine with the table and row, and the row is added directly only in the
            ' shorter case.
            If (u.Count > 29) Then
                u.WrapTextLine(29, Result, Row)
            Else
                Row.Item(1) = u
                Result.Rows.Add(Row)
            End If
        End If

        Return Result
    End Function

    Private Function IsHeaterCooler(oc As IOrderCode) As Boolean
        ' An exact, case-sensitive match against the four heater/cooler series.
        Return {"XCC-HM", "XCC-HCM", "XCC-EHD", "XCC-HD"}.Contains(oc.Serie)
    End Function

    Private Function IsReplacementFilter(oc As IOrderCode) As Boolean
        Return {"XCC-Filters"}.Contains(oc.Serie)
    End Function


    ''' <summary>
    ''' Adds rows for the operating side and the parent machine, each only when the option exists,
    ''' preferring the signature description over the title. Merge then appends the dimension rows,
    ''' since both tables share the same columns and define no primary key.
    ''' </summary>
    Public Function CreateOptionsTableHeaterCooler(
                                          ordercode As IOrderCode,
                                          accessoryData As IEnumerable(Of XCube_HeaterCooler_DimensionsLegacy)) As DataTable
        Dim result As DataTable = CreateEmptyOptionsTable()

        Dim translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        Dim pOperationSide As IOrderCodeOption = ordercode.GetPart("01").GetOption("OPERATINGSIDE")
        If Not pOperationSide Is Nothing Then
            Dim operationSide As String = If(String.IsNullOrWhiteSpace(pOperationSide.CurrentSignature.Description),
                                                 pOperationSide.CurrentSignature.Title,
                                                 pOperationSide.CurrentSignature.Description)

            AddOptionsTableHeaterCoolerRow(result, translator.Translate(pOperationSide.Title), String.Empty, translator.Translate(operationSide))
        End If

        Dim pParentMachine As IOrderCodeOption = ordercode.GetPart("01").GetOption("PARENTMACHINE")
        If Not pParentMachine Is Nothing Then
            Dim parentMachine As String = If(String.IsNullOrWhiteSpace(pParentMachine.CurrentSignature.Description),
                                pParentMachine.CurrentSignature.Title,
                                pParentMachine.CurrentSignature.Description)

            AddOptionsTableHeaterCoolerRow(result, translator.Translate(pParentMachine.Title), String.Empty, translator.Translate(parentMachine))
        End If

        Dim dataTableParentMachine As DataTable = CreateAccessoryOptionsTable(accessoryData)
        result.Merge(dataTableParentMachine)

        Return result
    End Function

    ''' <summary>
    ''' Only the first matching repository row is used. An empty or Nothing input returns the empty
    ''' table. The weight goes through ToString, so its format follows the current culture.
    ''' </summary>
    Private Function CreateAccessoryOptionsTable(
                                          accessoryData As IEnumerable(Of XCube_HeaterCooler_DimensionsLegacy)) As DataTable
        Dim result As DataTable = CreateEmptyOptionsTable()
        Dim translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        If Not accessoryData Is Nothing AndAlso accessoryData.Any() Then
            Dim acccessoryRow = accessoryData(0)
            '  Dimensions (mm)
            AddOptionsTableHeaterCoolerRow(
                result,
                $"{translator.Translate("Dimensions")}(mm)",
                String.Empty,
                New XCubeSize(acccessoryRow.Length, acccessoryRow.Depth, acccessoryRow.Height).ToString & $"{" ("}{translator.Translate("length x depth x height")}{")"}"
                )

            ' Weight (kg)
            AddOptionsTableHeaterCoolerRow(result, $"{translator.Translate("Weight")}(kg)", String.Empty, acccessoryRow.Weight.ToString)
        End If

        Return result
    End Function

    ''' <summary>
    ''' Example: "XCC-HCM" gives the header "MSR (CB2)" followed by four rows with counts 3x, 3x,
    ''' 2x, 2x and translation keys "MSR_CB-2_FEATURE_1" to "_4". Series not listed get an empty
    ''' table.
    ''' </summary>
    Private Function CreateMsrTable(oc As IOrderCode) As DataTable
        Dim result As DataTable = CreateEmptyMsrTable()
        Dim translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        Dim msrType As String = String.Empty
        Select Case oc.Serie
            Case "XCC-HM", "XCC-HD"
                msrType = "CB-1"
                AddDataTableRow1Values(result, "MSR (CB1)", String.Empty)

                AddDataTableRow1Values(result, "2x", translator.Translate($"MSR_{msrType}_FEATURE_1"))
                AddDataTableRow1Values(result, "2x", translator.Translate($"MSR_{msrType}_FEATURE_2"))
                AddDataTableRow1Values(result, "1x", translator.Translate($"MSR_{msrType}_FEATURE_3"))
                AddDataTableRow1Values(result, "1x", translator.Translate($"MSR_{msrType}_FEATURE_4"))

            Case "XCC-HCM"
                msrType = "CB-2"
                AddDataTableRow1Values(result, "MSR (CB2)", String.Empty)

                AddDataTableRow1Values(result, "3x", translator.Translate($"MSR_{msrType}_FEATURE_1"))
                AddDataTableRow1Values(result, "3x", translator.Translate($"MSR_{msrType}_FEATURE_2"))
                AddDataTableRow1Values(result, "2x", translator.Translate($"MSR_{msrType}_FEATURE_3"))
                AddDataTableRow1Values(result, "2x", translator.Translate($"MSR_{msrType}_FEATURE_4"))

        End Select

        Return result
    End Function

    Protected Overridable Function CreateEmptyOptionsTable() As DataTable
        Dim result = New DataTable("OCOptionsTable")

        Dim columns = result.Columns
        columns.Add("Titel", Type.GetType("System.String"))
        columns.Add("Part", Type.GetType("System.String"))
        columns.Add("Text", Type.GetType("System.String"))
        columns.Add("OrderCodePart", Type.GetType("System.Int32"))
        Return result
    End Function

    ''' <summary>
    ''' OrderCodePart is always 0 for these rows.
    ''' </summary>
    Protected Sub AddOptionsTableHeaterCoolerRow(ByVal target As DataTable, ByVal title As String, ByVal part As String, ByVal text As String)
        Dim row = target.NewRow()
        row("Titel") = title
        row("Part") = part
        row("Text") = text
        row("OrderCodePart") = 0
        target.Rows.Add(row)
    End Sub

    Protected Overridable Sub AddDataTableRow1Values(ByVal result As DataTable,
                                          ByVal title As String, ByVal value1 As String)
        Dim row = result.NewRow()
        ' The title passes through the translator, while the value is stored unchanged. Appending
        ' "" turns a Nothing translation into an empty string.
        row("Parameter") = ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate(title) & ""
        row("Value1") = value1
        result.Rows.Add(row)
    End Sub

    ''' <summary>
    ''' The first call creates the accessory data through the factory. Later calls let the factory
    ''' update the cached instance, so every call returns the same object.
    ''' </summary>
    Public Function GetAccessoryData(oc As IOrderCode) As IAccessoryData

        Dim retValue As IAccessoryData = Nothing

        If OrderCode Is Nothing Then Return Nothing

        If AccessoryData Is Nothing Then
            AccessoryData = AccessoryFactory.Instance.GetAccessories(oc)
        Else
            AccessoryFactory.Instance.UpdateAccesssories(oc, AccessoryData)
        End If

        retValue = AccessoryData

        Return retValue
    End Function

    Public Function CreateReportPictureDic(ordercode As ICode) As Dictionary(Of String, IProductDataDetailReportPicture)
        Dim dic = New Dictionary(Of String, IProductDataDetailReportPicture)

        Dim serie As String = String.Empty
        ' Auswahl für XCC-HM, XCC-HCM: abhängig von der Koppelseite
        If ordercode.Serie = "XCC-HM" OrElse ordercode.Serie = "XCC-HCM" Then
            ' For these two series the lookup key adds the presentation of the operating side
            ' option, for example "XCC-HM-" followed by that presentation.
            serie = $"{ordercode.Serie}-{ordercode.GetOriginalOrderCode(Of IOrderCode).GetPart("01").GetOption("OPERATINGSIDE").CurrentPresentation}"
        Else
            serie = ordercode.Serie
        End If
        Dim andCondition = New AndCondition(
                                            New CYSADEX.Data.DataConditions.Implementations.EqualCondition(MediumLegacy.Column.Serie, serie),
                                            New CYSADEX.Data.DataConditions.Implementations.EqualCondition(MediumLegacy.Column.Typ, 4)
                                            )

        Dim mediumRepo = ServiceLocator.Current.GetInstance(Of IMediumRepository)
        Dim media As IEnumerable(Of MediumLegacy) = mediumRepo.Where(andCondition)
        ' A picture is added only when exactly one medium matches. Zero or several matches leave
        ' the dictionary empty.
        If Not (media Is Nothing) AndAlso media.Count = 1 Then
            Dim filename As String = Path.Combine(ServiceLocator.Current.GetInstance(Of IEnvironmentService).MediaSmallDirectory.FullName, media(0).FileSmall)
            dic.Add("Picture_1", New ProductDataDetailReportPicture("Picture_1", True, Nothing, New FileInfo(filename)))
        End If
        Return dic
    End Function

    Public Sub AddItem2ReportDataPictures(ByVal key As String, ByVal picture As CYSADEX.Core.IProductDataDetailReportPicture)
        ' Dictionary.Add throws when the key exists already. The entry also disappears on the next
        ' CreateReportTables, because that call replaces the dictionary.
        ReportDataPictures.Add(key, picture)
    End Sub

    Public Function CreateReportPictureTitlesDic() As Dictionary(Of String, IProductDataDetailReportPictureTitle)
        Dim d = New Dictionary(Of String, IProductDataDetailReportPictureTitle)
        ' A single fixed title entry pairs with the "Picture_1" key used by
        ' CreateReportPictureDic.
        d.Add("Picture_1Titel", New ProductDataDetailReportPictureTitle("Picture_1Titel", True, Nothing, "Drawing"))
        Return d
    End Function

    ''' <summary>
    ''' Each placeholder table holds one row of single spaces. The title " " still passes through
    ''' the translator.
    ''' </summary>
    Private Function CreateEmptyReportTables() As Dictionary(Of String, DataTable)
        Dim result = New Dictionary(Of String, DataTable)

        Dim dt = CreateEmptyHeaterCoolerTable("DataTableFirst")
        AddDataTableRow3Values(dt, " ", " ", " ", " ")
        result.Add("DataTableFirst", dt)

        Dim dt2 = CreateEmptyHeaterCoolerTable("DataTableXCube2")
        AddDataTableRow3Values(dt2, " ", " ", " ", " ")
        result.Add("DataTableXCube2", dt2)

        Dim dt3 = CreateEmptyHeaterCoolerTable("DataTableXCube3")
        AddDataTableRow3Values(dt3, " ", " ", " ", " ")
        result.Add("DataTableXCube3", dt3)

        Return result
    End Function

    Friend Function CreateEmptyHeaterCoolerTable(tableName As String) As DataTable
        Dim result = New DataTable(tableName)
        Dim columns = result.Columns
        columns.Add("Parameter", Type.GetType("System.String"))
        columns.Add("Value1", Type.GetType("System.String"))
        columns.Add("Value2", Type.GetType("System.String"))
        columns.Add("Value3", Type.GetType("System.String"))
        Return result
    End Function

    ''' <summary>
    ''' The MSR table has only the parameter and first value columns, which AddDataTableRow1Values
    ''' fills.
    ''' </summary>
    Protected Function CreateEmptyMsrTable() As DataTable
        Dim result = New DataTable("DataTableXCube5")
        Dim columns = result.Columns
        columns.Add("Parameter", Type.GetType("System.String"))
        columns.Add("Value1", Type.GetType("System.String"))
        Return result
    End Function

    Friend Sub AddDataTableRow3Values(ByVal result As DataTable,
                                      ByVal title As String, ByVal value1 As String, ByVal value2 As String, ByVal value3 As String)
        Dim row = result.NewRow()
        ' Only the title is translated. The three values are stored as given.
        row("Parameter") = ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate(title)
        row("Value1") = value1
        row("Value2") = value2
        row("Value3") = value3
        result.Rows.Add(row)
    End Sub

    Public Overrides Function GetTechnicalProperties() As System.Collections.Generic.IList(Of CYSADEX.Core.ITechnicalProperty)
        ' No technical properties are reported, and each call returns a new empty list.
        Return New List(Of CYSADEX.Core.ITechnicalProperty)
    End Function


End Class
End Namespace
