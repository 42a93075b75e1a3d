Imports System.Collections.Generic

Namespace Model.Positions
''' <summary>
''' ERP export fields of a position.
''' </summary>
Public Interface IErpData

    ReadOnly Property IsExportableToErp() As Boolean

    ReadOnly Property ErpKostenpositionsName() As String

    ReadOnly Property ErpOrderCode() As String

    ReadOnly Property ErpCategory() As String


    ''' <summary>
    ''' The header and the per-position data both come as lists of strings.
    ''' </summary>
    ReadOnly Property ErpTechnicalHeader() As List(Of String)


    Function ErpTechnicalData(ByVal positionName As String) As List(Of String)


    ''' <summary>
    ''' Legend entries are key-value pairs of strings.
    ''' </summary>
    Function ErpTechnicalLegend() As List(Of KeyValuePair(Of String, String))

    ReadOnly Property PriceGroupInternalName() As String

    ''' <summary>
    ''' translates the IPrice.ListValue to the ZenriLix price value in the users current language and currency
    ''' </summary>
    ReadOnly Property PriceValue() As Double

    ReadOnly Property Region() As TextRegion

    ' Fields required to handle external prices

    Property SpezialPriceGroup() As String

    Property SpezialOrderCode() As String

    ''' <summary>
    ''' A Double, like PriceValue.
    ''' </summary>
    Property SpezialPriceValue() As Double

    Property SpezialModificationFlag() As Integer

    ''' <summary>
    ''' Quantity and QuantityFactor are both Integer, so fractional amounts cannot be stored.
    ''' </summary>
    Property Quantity() As Integer

    Property QuantityFactor() As Integer

End Interface
End Namespace
