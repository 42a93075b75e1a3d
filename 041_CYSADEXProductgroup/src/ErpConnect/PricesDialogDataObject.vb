' Builds and checks a price table for a list of product items. FillTable clears the caller's
' table, looks up each item's ERP data through the project service from the service locator, and
' adds one row per item. EnsureAllItemsPriced then rejects the table if any unit price is zero,
' with a translated error box. The table must already have every column that is written.
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Services
Imports CommonServiceLocator
Imports DevExpress.XtraEditors

Namespace ErpConnect
    Friend Class PricesDialogDataObject
        Friend Property BaanFile As String
        Friend Property BaanProject As String

        Friend ReadOnly Property DataTable As DataTable
            Get
                Return _PricesTable
            End Get
        End Property

        Private _PricesTable As DataTable

        ''' <summary>
        ''' The private constructor means instances come only from the table-taking constructor, so
        ''' FillTable's one-argument form works on that table.
        ''' </summary>
        Private Sub New()
        End Sub

        Friend Sub New(value As DataTable)
            _PricesTable = value
        End Sub

        Friend Sub FillTable(items As List(Of IProductItem))
            FillTable(items, _PricesTable)
        End Sub

        Friend Sub FillTable(items As List(Of IProductItem), table As DataTable)
            Dim productService As IProjectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
            ' Existing rows are removed first, so the result holds exactly one row per item in the
            ' list.
            table.Clear()

            For Each item As IProductItem In items
                Dim data As IErpData = productService.GetDataById(Of IProductData)(item.Id)
                ' A NaN special price becomes 0, which EnsureAllItemsPriced later counts as
                ' unpriced. An empty price group falls back to "NETTO".
                Dim price As Double = If(Double.IsNaN(data.SpezialPriceValue), 0, data.SpezialPriceValue)
                Dim priceGroup As String = If(String.IsNullOrEmpty(data.SpezialPriceGroup), "NETTO", data.SpezialPriceGroup)
                Dim newrow As DataRow = table.NewRow()

                newrow("PositionsID") = ErpAgent.GetIdentifier(item)
                newrow("PositionsName") = item.Title
                newrow("OrderCode") = data.SpezialOrderCode
                newrow("UnitPrice") = price
                newrow("Amount") = data.Quantity
                ' For example, price 12.5 and quantity 4 give a total of 50.
                newrow("TotalPrice") = price * data.Quantity
                newrow("PriceGroup") = priceGroup
                newrow("DataModified") = data.SpezialModificationFlag
                newrow("PositionsOrderCode") = data.ErpOrderCode

                ' The cast or the "v(s)" lookup may throw, and any exception stores "-/-" instead.
                ' The format "0" rounds, so 3.6 becomes "4".
                Try
                    newrow("AirVelocity") = CType(data, CYSADEX.Core.ProductData.ProductData).GetProductValues().Item("v(s)").Value.ToString("0")
                Catch
                    newrow("AirVelocity") = "-/-"
                End Try

                table.Rows.Add(newrow)
            Next

            ' Accepting changes marks the fresh rows unchanged, so only later edits count as
            ' modifications.
            table.AcceptChanges()
        End Sub

        Friend Function EnsureAllItemsPriced() As Boolean
            ' A missing or empty table passes the check.
            If DataTable Is Nothing OrElse DataTable.Rows.Count = 0 Then Return True

            ' Field(Of Double) needs UnitPrice stored as Double. Only an exact 0.0 fails the
            ' check.
            Dim res As Boolean = Not DataTable.Rows.OfType(Of DataRow)().Any(Function(r) r.Field(Of Double)("UnitPrice") = 0.0)

            If Not res Then
                Beep()

                Dim ts As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

                XtraMessageBox.Show(
                    ts.Translate("Every position needs a price!"),
                    ts.Translate("Prices"),
                    Windows.Forms.MessageBoxButtons.OK,
                    Windows.Forms.MessageBoxIcon.Error)

                ts = Nothing
            End If

            Return res
        End Function
    End Class
End Namespace
