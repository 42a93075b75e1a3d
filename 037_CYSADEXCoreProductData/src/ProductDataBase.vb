Imports System
Imports CYSADEX.Core

#Enable Warning BC60000 ' Type is not CLS-compliant.
#Enable Warning BC60000 ' Type is not CLS-compliant.
''' <summary>
''' Specifies how to treat the MSS cell in the index table
''' </summary>
#Enable Warning BC60000 ' Type is not CLS-compliant.
''' <summary>
''' Chooses which output CreateOptionsTable renders for. When no target is passed,
''' SPECIFICATION_TEXT is used.
''' </summary>
Public Enum EOptionTableTarget
    REPORT
    SPECIFICATION_TEXT
    Print = REPORT
    LoadCaption = REPORT
    Measures = REPORT
    [Default] = REPORT
    SpecificationText = SPECIFICATION_TEXT
    XML = REPORT
    Programm = SPECIFICATION_TEXT
    Language = SPECIFICATION_TEXT
    ProductText = SPECIFICATION_TEXT
    OfferText = SPECIFICATION_TEXT
    Calculation = SPECIFICATION_TEXT
    auto = REPORT
    DiagramText = REPORT
    OrderCode = REPORT
    Default_ListLabel = REPORT
    ListLabel = REPORT
    OC = REPORT
    PDF = REPORT
    DetailReport = REPORT
    OcView = SPECIFICATION_TEXT
    CustomizedProductText = SPECIFICATION_TEXT
    UserInterface = SPECIFICATION_TEXT
    OptionsGrid = REPORT
    OptionDialog = REPORT
End Enum

''' <summary>
''' Contract for a configurable product's data. WizardDataBase.SetProductData takes one of these
''' and returns one.
''' </summary>
Public Interface IProductDataBase
#Disable Warning BC60000 ' Type is not CLS-compliant.
    ''' <summary>
    ''' Indexed by an integer. The implementing class decides which indices are valid.
    ''' </summary>
    Property LWA(n As Integer) As Double

#Enable Warning BC60000 ' Type is not CLS-compliant.
    Sub UpdateData()
    ''' <summary>
    ''' Besides the place holder strings replacement, performs a data update according to the given ordercode.
    ''' </summary>
    ''' <param name="value">Orderode to be updated</param>
    ''' <param name="previousOrdercode">Orderode to be replaced</param>
    ''' <remarks>
    ''' Requirement: Supply a non empty previous ordercode as soon as options of the previous one differ from the new/current ordercode.
    ''' Otherwise the prior contained options are re-added and the ordercode result is different from the current one.
    ''' </remarks>
    Sub CreateNewOrderCode(value As String, previousOrdercode As String, volumeFlow As Double)

#Enable Warning BC60000 ' Type is not CLS-compliant.
#Enable Warning BC60000 ' Type is not CLS-compliant.
    ''converts all product values into Edi units
    Function GetProductValues() As Dictionary(Of String, KeyValuePair(Of Tools.Interchange.clsUnits.eUnit, Double))

    ''returns the contents a table with columns and rows with product specific values in the specified format
    Function GetProductSpecification(columnFormat As String, leadingSpace As String) As String

    ''check if the given photo key is valid in the product context
    Function PhotoKeyIsValid(sPhotoKey As String, ParamArray p() As Object) As Boolean

    ''' <summary>
    ''' creates a datatable containing rendered options
    ''' </summary>
    Function CreateOptionsTable(Optional target As EOptionTableTarget = EOptionTableTarget.SPECIFICATION_TEXT) As DataTable



    ''' <summary>
    ''' Sub-product ordercodes are returned as IOrdercodeBase, so callers can handle them
    ''' without knowing their concrete types.
    ''' </summary>
    Function GetSubProductOrdercodes() As IList(Of Tools.Interchange.OrderCode.IOrdercodeBase)
    ''' <summary>
    ''' Prices arrive keyed by PriceKey. The meaning of the Integer result is set by the
    ''' implementation.
    ''' </summary>
    Function SetSubProductPrices(prices As IDictionary(Of PriceKey, IPrice)) As Integer

    ''' <summary>
    ''' The order code, the volume flow and the quantities the calculation reads.
    ''' </summary>
    Property OrderCode As Tools.Interchange.OrderCode.IOrdercodeBase
    Property Volumeflow As MinMaxValue
    Property QuantityForCalculation As Integer
    Property Quantity As Integer
    Property Id As Guid
End Interface
