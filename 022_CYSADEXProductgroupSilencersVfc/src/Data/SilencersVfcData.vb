' Holds the product data for one silencer position: the order code, a remark and an air volume
' flow. From these it builds report text, an options table, media lookups, specification text and
' fixed-width ERP export strings. Most outputs are read from NewOrdercode, so it must be set
' first, through the constructor, NewOrdercode or CreateNewOrderCode. The two value properties
' send their changes through SetDirty, which marks the object dirty and raises PropertyChanged.
' The customized-text members reuse CreateOptionsTable and GetSpecificationMainText.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Text
Imports System.Xml
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.SpecificationText
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports Tools
Imports Tools.Interchange
Imports Tools.Interchange.OrderCode

Namespace Data
    <Serializable()>
    <DataContract>
    Public Class SilencersVfcData
        Inherits Core.ProductData.ProductData
        Implements IMediaSearch
        Implements ICustomizedTextProvider
        Implements INotifyPropertyChanged

        ''' <summary>
        ''' The fields marked DataMember are what data-contract serialization persists for this
        ''' class: the order code, the remark and the air volume flow.
        ''' </summary>
        <DataMember>
        Private _Ordercode As Model.IOC.IOrderCode
        <DataMember>
        Private _myRemarks As String = String.Empty
        <DataMember>
        Private _myAirVolumeFlow As Double = Double.NaN

        Sub New(ByVal oc As Model.IOC.IOrderCode)
            NewOrdercode = oc
        End Sub

        <IgnoreDataMember>
        Private _Position As Model.Projects.AbstractItem
        ''' <summary>
        ''' On a VB event, NonSerialized applies to the hidden delegate field, so subscribed
        ''' handlers are not serialized along with the data.
        ''' </summary>
        <NonSerialized>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

#Region "Value"

        Public Property MyRemarks As String
            Set(value As String)
                ' Handles Nothing on either side. Nothing to "x" and "x" to Nothing both count as
                ' changes. Nothing to Nothing and "x" to "x" do not, so no PropertyChanged is
                ' raised for them.
                If (_myRemarks Is Nothing AndAlso value IsNot Nothing) OrElse (_myRemarks IsNot Nothing AndAlso Not _myRemarks.Equals(value)) Then
                    _myRemarks = value
                    SetDirty("MyRemarks")
                End If
            End Set
            Get
                Return _myRemarks
            End Get
        End Property
        Public Property MyAirVolumeFlow As Double
            Set(value As Double)
                ' Double.Equals treats NaN as equal to NaN, unlike the = operator, so setting NaN
                ' over NaN does not mark the object dirty.
                If Me._myAirVolumeFlow.Equals(value) Then Exit Property
                Me._myAirVolumeFlow = value
                Me.SetDirty("MyAirVolumeFlow")
            End Set
            Get
                Return _myAirVolumeFlow
            End Get
        End Property
#End Region

#Region "Properties"

        ''' <summary>
        ''' The getter builds a new adapter over NewOrdercode on every read, so it always reflects
        ''' the current order code.
        ''' </summary>
        Public Overrides Property OrderCode As IOrdercodeBase
            Set(value As IOrdercodeBase)
            End Set
            Get
                Return New Tools.OrderCode.OrdercodeAdapter(NewOrdercode)
            End Get
        End Property

        Public Property NewOrdercode As Model.IOC.IOrderCode
            Get
                Return _Ordercode
            End Get
            Set(value As Model.IOC.IOrderCode)
                _Ordercode = value
            End Set
        End Property

        Public Overrides Sub CreateNewOrderCode(serie As String, previousOrdercode As String, VolumeFlow As Double)
            ' Replaces the whole order code with a fresh one for the given series, taken from the
            ' order code service.
            _Ordercode = Service.OCService.GetInstance().GetOrdercode(serie, True)
        End Sub

        Public Overrides ReadOnly Property VolumeFlowUnit As clsUnits.eUnit
            Get
                Return clsUnits.eUnit.experimentalHeatrecoveryRegisterUse
            End Get
        End Property

#End Region

        ''' <summary>
        ''' Builds one line from the air volume flow. The translated label "V" is left-aligned in
        ''' three characters and followed by the unit in brackets. This is placed through
        ''' columnFormat, then the value is appended, and an extra blank line ends the text.
        ''' </summary>
        Protected Overrides Function ProductDataText(columnFormat As String, leadingSpace As String) As String
            Dim strResult = ""
            ' Uses the unsaved unit settings, so the text follows the unit system currently chosen
            ' even before it is saved.
            Dim SystemOfUnits = _
                ServiceLocator.Current.GetInstance(Of Settings.ISettingsService).GetUnsavedSettings(Of SettingsUnitsData)().SystemOfUnitsShortCut
            Dim myCalculation = _
                New Tools.Interchange.clsUnits(SystemOfUnits)
            Dim myTranslate = _
                ServiceLocator.Current.GetInstance(Of ITranslatingService)()

            strResult &= String.Format(columnFormat, String.Format("{0,-3}", myTranslate.Translate("V")) _
                    & " [" & myCalculation.Unit(Interchange.clsUnits.eUnit.experimentalHeatrecoveryRegisterUse) & "]") & _
                    myCalculation.DisplayValue(Me.MyAirVolumeFlow,
                    clsUnits.eUnit.experimentalHeatrecoveryRegisterUse) & vbNewLine

            Return strResult & vbNewLine

        End Function

        ''' <summary>
        ''' Lists every visible option of every order code part that has a signature with a
        ''' non-empty presentation. The OrderCodePart column is always 0.
        ''' </summary>
        Public Overrides Function CreateOptionsTable(Optional target As Core.ProductData.EOptionTableTarget = EOptionTableTarget.OcView) As DataTable
            Dim myTranslate = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
            Dim tempTable = CreateTable()

            For Each ocPart In NewOrdercode.GetParts()
                For Each oCOption In ocPart.GetOptions()
                    ' Options without a current signature, hidden ones and ones with an empty
                    ' presentation are skipped, so they never reach reports or order texts.
                    If oCOption.CurrentSignature Is Nothing OrElse oCOption.CurrentSignature.State = Model.Enumeration.AccessStateSignature.Hidden OrElse String.IsNullOrEmpty(oCOption.CurrentSignature.Presentation) Then
                        Continue For
                    End If
                    ' The value order must match the column order set up in CreateTable: title,
                    ' presentation, signature title, part index.
                    tempTable.Rows.Add(
                        New Object() {
                        myTranslate.Translate(oCOption.Title),
                        myTranslate.Translate(oCOption.CurrentSignature.Presentation),
                        myTranslate.Translate(oCOption.CurrentSignature.Title), 0
                        })
                Next
            Next

            Return tempTable
        End Function

        ''' <summary>
        ''' Builds the empty four-column table that CreateOptionsTable fills.
        ''' </summary>
        Private Shared Function CreateTable() As DataTable
            Dim myTable = New DataTable("OCOptionsTable")

            With myTable.Columns
                .Add("Titel", Type.GetType("System.String"))   'Optionstitel = BESCHREIBUNG
                .Add("Part", Type.GetType("System.String")) 'Optionswert = TYP = OC
                .Add("Text", Type.GetType("System.String"))
                .Add("OrderCodePart", Type.GetType("System.Int32"))
            End With
            Return myTable
        End Function


        Public Function GetLLPrintObject() As ProductDataDetailReportBase
            Return New SilencersVfcDataDetailReport(Me)
        End Function

        Public Overrides Function GetLLPrintObject_inner() As Object
            Return GetLLPrintObject()
        End Function

        Public Overrides Function GetTechnicalProperties() As IList(Of ITechnicalProperty)
            Return New List(Of ITechnicalProperty)
        End Function

        Public Overrides ReadOnly Property Code As Model.Positions.ICode
            Get
                ' Each read wraps a newly built OrderCode adapter, so callers get a new wrapper
                ' every time.
                Return New OrderCodeWrapper(Me.OrderCode)
            End Get
        End Property

        Public Overrides ReadOnly Property OrderCodePresentation As String
            Get
                ' Reads NewOrdercode directly, so it throws if no order code has been set.
                Return NewOrdercode.CurrentPresentation
            End Get
        End Property

        Public Overrides ReadOnly Property PlugInName As String
            Get
                Return "SilencersVfc"
            End Get
        End Property

        Public Overrides Function Clone() As Model.Positions.IData
            Return Me.CloneDataContract
        End Function

#Region "ERP"
        Public Overrides ReadOnly Property IsExportableToErp As Boolean
            Get
                Return True
            End Get
        End Property
        Public Overrides ReadOnly Property ErpKostenpositionsName As String
            Get
                ' Prefixes the series with "KO" and cuts everything from the first hyphen. For
                ' example, series "ABC-12" gives "KOABC-12" and then "KOABC".
                Dim result = String.Format("KO{0}", Me.OrderCode.Serie)
                If result.Contains("-") Then
                    result = result.Substring(0, result.IndexOf("-"c))
                End If
                Return result
            End Get
        End Property
        Public Overrides ReadOnly Property ErpOrderCode As String
            Get
                ' Formats the code without series and index, splits on "/ " or "/", drops empty
                ' pieces and rejoins with "/". For example, "A/ B//C" becomes "A/B/C".
                Return String.Join("/", Me.OrderCode.ToString(eFormatOptions.NoSerie Or eFormatOptions.NoIndex).Split({"/ ", "/"}, StringSplitOptions.RemoveEmptyEntries))
            End Get
        End Property
        Public Overrides ReadOnly Property ErpCategory As String
            Get
                Return eProductGroupType.SilencersVfc.ToString()
            End Get
        End Property
        Public Overrides ReadOnly Property ErpTechnicalHeader As List(Of String)
            Get
                Return New List(Of String) From {
                "Regelgeräte       Akustik Lp dB(A)  Regelkomponenten",
                "        Position Str. Abstr. bei Pa Fa.      Regler      Stellantrieb ",
                "---------------------------------------------------------------------"}
            End Get
        End Property
        ''' <summary>
        ''' Returns a single line whose fixed column widths add up to 69 characters.
        ''' </summary>
        Public Overrides Function ErpTechnicalData(positionName As String) As List(Of String)
            Dim result As New List(Of String)
            Dim stringBuilder As New StringBuilder

            ' Trims the position name and keeps at most 16 characters; positionName must not be
            ' Nothing because Trim is called on it.
            Dim positionString = If(String.IsNullOrEmpty(positionName.Trim()), String.Empty, New String(positionName.Trim().Take(16).ToArray))
            Dim strTermCategory = String.Empty
            Dim strDeviceType = String.Empty
            Dim strNoiseSourceDistance = String.Empty
            Dim strTermMaterialExt = String.Empty
            Dim strStandardMaterial = String.Empty
            Dim strAdditionalEquipment = String.Empty

            ' The position is right-aligned in 16 columns, so "A12" becomes 13 spaces followed by
            ' "A12". The remaining columns are padded to widths of 5, 5, 6, 4, 9, 12 and 12.
            stringBuilder.Append(positionString.PadLeft(16, " "c))
            stringBuilder.Append(strTermCategory.PadLeft(5, " "c))
            stringBuilder.Append(strDeviceType.PadLeft(5, " "c))
            stringBuilder.Append(strNoiseSourceDistance.PadLeft(6, " "c))
            stringBuilder.Append(Space(4))
            stringBuilder.Append(strTermMaterialExt.PadRight(9, " "c))
            stringBuilder.Append(strStandardMaterial.PadRight(12, " "c))
            stringBuilder.Append(strAdditionalEquipment.PadRight(12, " "c))

            result.Add(stringBuilder.ToString)
            Return result
        End Function
#End Region

#Region "Medias"
        Public Function GetMedia() As Model.Media.MediaCollection Implements IMediaSearch.GetMedia
            Dim mediumRepository = ServiceLocator.Current.GetInstance(Of Global.CYSADEX.Data.DataAccess.Interfaces.IMediumRepository)
            ' Media are looked up by the order code's series alone, so every position of the same
            ' series gets the same set.
            Dim mediaCollection = Model.Media.MediaCollection.Parse(mediumRepository.GetBySeries(NewOrdercode.Serie))

            ' Each medium's IsValid flag is overwritten with the result of IsMediumValid.
            For Each medium In mediaCollection
                medium.IsValid = IsMediumValid(medium)
            Next

            Return mediaCollection
        End Function

        Private Function IsMediumValid(medium As Model.Media.MediaItem) As Boolean
            Return True
        End Function
#End Region

#Region "Bestellung"
        Public Function CreateCustomizedOptionsTable() As DataTable Implements ICustomizedTextProvider.CreateCustomizedOptionsTable
            Return CreateOptionsTable(Core.ProductData.EOptionTableTarget.CustomizedProductText)
        End Function

        Public Function GetCustomizedSpecificationText(xml As XmlDocument) As String Implements ICustomizedTextProvider.GetCustomizedSpecificationText
            ' The specification service builds the text sections from this object and the given
            ' XML, and GetSpecificationMainText then assembles them.
            Dim specification = ServiceLocator.Current.GetInstance(Of ISpecificationTextService).GetSpecification(Me, xml)
            Return GetSpecificationMainText(specification)
        End Function

        ''' <summary>
        ''' Adds each of five sections (description, materials, accessories, variants, finish) only
        ''' when its text is not blank, with its title on the line before it. The first three
        ''' sections end with a blank line, the last two with a single line break. Each text must
        ''' not be Nothing, because Trim is called on it.
        ''' </summary>
        Protected Overridable Function GetSpecificationMainText(specificationText As ISpecification) As String
            Dim result As String = ""
            Dim textPart As String

            textPart = specificationText.DescriptionText
            If Not String.IsNullOrEmpty(textPart.Trim) Then
                result &= specificationText.DescriptionTitle & vbNewLine
                result &= textPart & vbNewLine & vbNewLine
            End If

            textPart = specificationText.MaterialsText
            If Not String.IsNullOrEmpty(textPart.Trim) Then
                result &= specificationText.MaterialsTitle & vbNewLine
                result &= textPart & vbNewLine & vbNewLine
            End If

            textPart = specificationText.AccessoriesText
            If Not String.IsNullOrEmpty(textPart.Trim) Then
                result &= specificationText.AccessoriesTitle & vbNewLine
                result &= textPart & vbNewLine & vbNewLine
            End If

            textPart = specificationText.VariantsText
            If Not String.IsNullOrEmpty(textPart.Trim) Then
                result &= specificationText.VariantsTitle & vbNewLine
                result &= textPart & vbNewLine
            End If

            textPart = specificationText.FinishText
            If Not String.IsNullOrEmpty(textPart.Trim) Then
                result &= specificationText.FinishTitle & vbNewLine
                result &= textPart & vbNewLine
            End If

            Return result
        End Function
#End Region

#Region "INotifyPropertyChanged"
        ''' <summary>
        ''' Every value setter calls this after storing the new value, so listeners read the updated
        ''' property when the event fires.
        ''' </summary>
        Public Sub SetDirty(propertyName As String)
            IsDirty = True
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
#End Region
    End Class

End Namespace
