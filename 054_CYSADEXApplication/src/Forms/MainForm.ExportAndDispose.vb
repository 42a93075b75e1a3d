' Exports the current project's title and items through the ERP agent to a file, and releases the
' form's designer components when it is disposed.
Imports CommonServiceLocator
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Services
Imports CYSADEX.Productgroup.ErpConnect

Namespace Forms
    Partial Public Class MainForm
        Inherits DevExpress.XtraEditors.XtraForm
        Implements IBarKeeper

        Private Shared Sub QueryPricesAndExportPositions()
            Dim projectItem As ProjectItem = ServiceLocator.Current.GetInstance(Of IProjectService)().GetProjectItem()

            ErpAgent.Instance.WriteDataToFile(ErpParameter, projectItem.Title, projectItem.Items)
        End Sub

        ''' <summary>
        ''' Clean up any resources being used.
        ''' </summary>
        ''' <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            Try
                ' The components container is only released on explicit disposal, not during
                ' finalization, and is skipped when it was never created.
                If (disposing AndAlso (Not (components) Is Nothing)) Then
                    components.Dispose()
                End If
            Finally
                ' Kept in Finally so the base form is disposed even if releasing the components
                ' throws.
                MyBase.Dispose(disposing)
            End Try
        End Sub

    End Class
End Namespace
