Imports CommonServiceLocator
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Settings

Namespace ErpConnect
    ''' <summary>
    ''' Exports a project's positions and comments to the import file of the ERP system.
    ''' </summary>
    Public Class ErpAgent

        Public Enum Erp
            BaaN
            LN
        End Enum

        Private Shared ReadOnly _Instance As New ErpAgent

        Public Shared ReadOnly Property Instance As ErpAgent
            Get
                Return _Instance
            End Get
        End Property

        ''' <summary>
        ''' The ERP link is offered only inside the company network, which the program checks
        ''' against the company directory. That directory check is not part of this program, so
        ''' the link stays off.
        ''' </summary>
        Public ReadOnly Property IsActivated As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' The identifier of a position in the prices table: its id, as positions need not be
        ''' numbered.
        ''' </summary>
        Public Shared Function GetIdentifier(item As Core.IProductItem) As String
            Return item.Id.ToString()
        End Function

        ''' <summary>
        ''' Shows the prices of the positions the ERP system takes for checking and, on OK, writes
        ''' them to the ERP file.
        ''' </summary>
        Public Sub WriteDataToFile(parameter As ErpParameterBase, projectName As String, items As ProjectItems)
            Dim projectService = ServiceLocator.Current.GetInstance(Of Core.Services.IProjectService)()
            Using dialog As New PricesDialog(parameter)
                With dialog.PricesDialogData
                    .BaanProject = projectName
                    .BaanFile = ExportFileOf(parameter)
                    .FillTable(items.ProductItems.Where(Function(i) projectService.GetDataById(Of IProductData)(i.Id).IsExportableToErp).ToList())
                End With

                If dialog.ShowDialog() = DialogResult.OK Then
                    ErpFileManager.WriteDataToFile(parameter, dialog.PricesDialogData)
                End If
            End Using
        End Sub

        ''' <summary>
        ''' Opens the comments dialog, which writes the comments to the ERP file.
        ''' </summary>
        Public Sub WriteCommentsToFile(parameter As ErpParameterBase, projectName As String)
            Using dialog As New CommentsDialog(parameter, String.Empty, projectName, ExportFileOf(parameter))
                dialog.ShowDialog()
            End Using
        End Sub

        Private Shared Function ExportFileOf(parameter As ErpParameterBase) As String
            Dim settings = ServiceLocator.Current.GetInstance(Of ISettingsService).GetSettings(Of CYSADEX.Core.Settings.Data.SettingsERPData)(Nothing)
            Return If(parameter.Erp = Erp.BaaN, settings.ExportFileFullNameBaaN, settings.ExportFileFullNameLN)
        End Function
    End Class
End Namespace
