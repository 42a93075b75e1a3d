' Feeds a List & Label report for a free product whose details come from a FreeProductData object.
' The class derives from a product detail report base and overrides its table-building hooks. Each
' hook takes the table the base builds and appends a placeholder row of blank or single-space
' values, except the input table, which gets one only when it is empty. DefineVariables registers
' fixed picture and layout values, translated captions, and the order, price and description
' fields. The options table and specification text are read directly from the same data object.
Imports System.Data
Imports evrilix.ListLabel23
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.Model.Positions

Public Class FreeProductDetailReport
  Inherits ProductDataDetailReportBase

  ''' <summary>
  ''' Assigned once in the constructor; every variable, the options table and the specification text
  ''' are read from it.
  ''' </summary>
  Private _freeProductData As FreeProductData
  Private Shared _Media As New Dictionary(Of String, MediaCollection)


  Public Sub New(data As FreeProductData)
    ' Both services come from the global service locator, so a locator must be configured before
    ' this constructor runs.
    MyBase.New(ServiceLocator.Current.GetInstance(Of ISettingsService)(), ServiceLocator.Current.GetInstance(Of ITranslatingService)())
    _freeProductData = data
  End Sub


#Region " abstract/virtual methods from DataReportBase "

  Public Overrides ReadOnly Property DataObject As IProductData
    Get
      Return _freeProductData
    End Get
  End Property

  ''' <summary>
  ''' Left empty, so this report adds no layout definitions of its own.
  ''' </summary>
  Protected Overrides Sub DefineLayout(ByVal listLabel As ListLabel, ByVal wizardDataAvailable As Boolean)
    ' Empty ProductData has no images
  End Sub

  Protected Overrides Function CreateDataTable(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable
    Dim table As DataTable = MyBase.CreateDataTable(LL, WizardDataAvailable)

    ' The three single-space values fill the first three columns in order; if the base table had
    ' fewer columns, Rows.Add would throw.
    table.Rows.Add(" ", " ", " ")

    Return table
  End Function

  Protected Overrides Function CreateInputDataTable(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable
    Dim table As DataTable = MyBase.CreateInputDataTable(LL, WizardDataAvailable)

    ' Unlike the other tables, the placeholder is added only when the base returned no rows.
    If table.Rows.Count = 0 Then
      table.Rows.Add(" ", " ")
    End If

    Return table
  End Function


  Protected Overrides Function CreateResultDataTable(ByVal ll As ListLabel, ByVal WizardDataAvailable As Boolean) As DataTable
    Dim table As DataTable = MyBase.CreateResultDataTable(ll, WizardDataAvailable)

    ' The five values map by position onto the base columns: the text "Result", three blanks and
    ' True in the fifth column.
    table.Rows.Add("Result", " ", " ", " ", True)

    Return table
  End Function


  Protected Overrides Function CreateDataTableXCube2(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable
    Dim table As DataTable = MyBase.CreateDataTableXCube2(LL, WizardDataAvailable)

    ' Columns are set by name, so a base table without one of these columns makes the indexer
    ' throw.
    Dim row As DataRow = table.NewRow
    row("Parameter") = ""
    row("Value1") = ""
    row("Value2") = ""
    row("Value3") = ""
    row("Underline") = False
    table.Rows.Add(row)

    Return table
  End Function

  Protected Overrides Function CreateDataTableXCube3(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable
    Dim table As DataTable = MyBase.CreateDataTableXCube3(LL, WizardDataAvailable)

    Dim row As DataRow = table.NewRow
    row("Parameter") = ""
    row("Value1") = ""
    row("Value2") = ""
    row("Value3") = ""
    table.Rows.Add(row)

    Return table
  End Function

  Protected Overrides Function CreateDataTableXCube4(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable
    Dim table As DataTable = MyBase.CreateDataTableXCube4(LL, WizardDataAvailable)

    Dim row As DataRow = table.NewRow
    row("Parameter") = ""
    row("Value1") = ""
    row("Value2") = ""
    row("Value3") = ""
    table.Rows.Add(row)

    Return table
  End Function

  Protected Overrides Function CreateDataTableXCube5(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable
    Dim table As DataTable = MyBase.CreateDataTableXCube5(LL, WizardDataAvailable)

    ' Only two columns are set; any others keep their column default.
    Dim row As DataRow = table.NewRow
    row("Parameter") = ""
    row("Value1") = ""
    table.Rows.Add(row)

    Return table
  End Function

  Protected Overrides Function CreateDataTableFirst(LL As ListLabel, WizardDataAvailable As Boolean) As DataTable
    Dim table As DataTable = MyBase.CreateDataTableFirst(LL, WizardDataAvailable)

    Dim row As DataRow = table.NewRow
    row("Parameter") = ""
    row("Value1") = ""
    row("Value2") = ""
    row("Value3") = ""
    table.Rows.Add(row)

    Return table
  End Function

  Protected Overrides Sub DefineVariables(listLabel As ListLabel, wizardDataAvailable As Boolean)
    ' The service is resolved again here rather than taken from the instance handed to the base
    ' constructor.
    Dim translatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

    With listLabel.Variables
      ' The picture always points at the no-image file, and its size and position are fixed
      ' numbers.
      .Add("Picture_0.Path", GetMediaPathLegacy("NO_IMAGE.png"))
      .Add("Picture_0.Show", True)
      .Add("Picture_0.Top", 18)
      .Add("Picture_0.Heigh", 35)
      .Add("UOCTableHeight", -10)

      ' Each caption becomes the translated word plus a colon and a space, so "Quantity" yields
      ' its translation followed by ": ".
      .Add("orderCodeLabel", String.Format("{0}: ", translatingService.Translate("Order code")))
      .Add("priceGroupLabel", String.Format("{0}: ", translatingService.Translate("Price group")))
      .Add("priceListLabel", String.Format("{0}: ", translatingService.Translate("Price List")))
      .Add("quantityLabel", String.Format("{0}: ", translatingService.Translate("Quantity")))
      .Add("priceLabel", String.Format("{0}: ", translatingService.Translate("Price")))
      .Add("totalLabel", String.Format("{0}: ", translatingService.Translate("Total")))

      .Add("orderCode", _freeProductData.OrderCode)
      .Add("priceGroup", _freeProductData.PriceGroup)
      .Add("quantity", _freeProductData.Quantity)
      .Add("price", _freeProductData.UnitPrice)
      .Add("totalprice", _freeProductData.TotalPrice)
      ' The "unitprice" variable holds the currency of Price, while "price" holds UnitPrice.
      .Add("unitprice", _freeProductData.Price.Currency)

      ' The info text is hidden and empty, while the specification block shows the product
      ' description.
      .Add("ShowInfoText", False)
      .Add("SpecificationText", _freeProductData.Description)
      .Add("Specification.Show", True)
      .Add("Specification.Top", 78)
      .Add("InfoText", "")
      .Add("InfoText.Top", 0)
    End With

  End Sub


  ''' <summary>
  ''' The target argument is ignored, so every target gets the same table from the data object.
  ''' </summary>
  Protected Overrides Function CreateOptionsTable(Optional ByVal target As EOptionTableTarget = EOptionTableTarget.Measures) As DataTable
    Return _freeProductData.CreateOptionsTable()
  End Function

  ''' <summary>
  ''' Returns the base table unchanged; the row count is read but not used.
  ''' </summary>
  Protected Overrides Function CreateAeroDynamicsTable() As DataTable
    Dim table As DataTable = MyBase.CreateAeroDynamicsTable()

    Dim rowcount As Integer = table.Rows.Count

    Return table
  End Function

  ''' <summary>
  ''' Always returns True; the text it refers to is the product description returned below.
  ''' </summary>
  Public Overrides Function HasSpezificSpecificationText() As Boolean
    Return True
  End Function

  Public Overrides Function GetSpecificationText() As String
    Return _freeProductData.Description
  End Function

  ''' <summary>
  ''' Returns the base acoustics table unchanged.
  ''' </summary>
  Protected Overrides Function CreateAcousticsOctaveTable() As DataTable
    Dim table As DataTable = MyBase.CreateAcousticsOctaveTable()

    Dim rowcount As Integer = table.Rows.Count

    Return table

  End Function

#End Region

End Class
