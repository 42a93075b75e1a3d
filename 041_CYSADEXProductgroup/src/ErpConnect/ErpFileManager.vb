Imports System.IO
Imports System.Text

Namespace ErpConnect
    ''' <summary>
    ''' Writes the fixed-width lines of the ERP import file, one builder for each ERP system.
    ''' </summary>
    Friend Module ErpFileManager

        Friend Function GetLineBuilder(parameter As ErpParameterBase) As IErpLineBuilder
            If parameter.Erp = ErpAgent.Erp.BaaN Then Return New BaanLineBuilder
            Return New LnLineBuilder
        End Function

        ''' <summary>
        ''' One position line for each row of the prices table: its order code as the table shows
        ''' it, and the cost position of its product.
        ''' </summary>
        Friend Sub WriteDataToFile(parameter As ErpParameterBase, data As PricesDialogDataObject)
            Dim builder As IErpLineBuilder = GetLineBuilder(parameter)
            Dim projectService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Core.Services.IProjectService)()
            Dim lines As New List(Of String)

            For Each row As DataRow In data.DataTable.Rows
                Dim position As IErpData = projectService.GetDataById(Of IProductData)(Guid.Parse(CStr(row("PositionsID"))))
                lines.Add(builder.PositionLine(data.BaanProject, CStr(row("PositionsName")), CStr(row("OrderCode")),
                                               position.ErpKostenpositionsName, CDbl(row("Amount")), CDbl(row("UnitPrice")), CStr(row("PriceGroup"))))
            Next

            File.WriteAllLines(data.BaanFile, lines, Encoding.Default)
        End Sub

        ''' <summary>
        ''' One text line for each piece of the comments, no longer than the builder's info text.
        ''' </summary>
        Friend Sub WriteCommentsToFile(parameter As ErpParameterBase, projectName As String, comments As String, exportFile As String)
            Dim builder As IErpLineBuilder = GetLineBuilder(parameter)
            Dim lines As New List(Of String)

            For Each line As String In comments.Replace(vbCrLf, vbLf).Split(ControlChars.Lf)
                Do
                    Dim piece As String = line.Substring(0, Math.Min(line.Length, builder.InfotextLength))
                    lines.Add(builder.TextLine(projectName, piece))
                    line = line.Substring(piece.Length)
                Loop While line.Length > 0
            Next

            File.WriteAllLines(exportFile, lines, Encoding.Default)
        End Sub
    End Module
End Namespace
