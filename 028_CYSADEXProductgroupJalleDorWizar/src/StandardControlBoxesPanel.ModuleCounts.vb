' Exposes the FD and SD ASEM module counts from the shared binding data; setting either one only
' makes the boxes-and-components grid re-read its data source.
Imports DevExpress.XtraPrinting.Native
Imports DevExpress.XtraEditors
Imports CYSADEX.Core
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.Settings
Imports CYSADEX.Productgroup.XAirControl.Wizards.Data
Imports CYSADEX.Core.Extensions
Imports DevExpress.XtraEditors.Repository
Imports CYSADEX.Core.UI.Enums
Imports CYSADEX.Core.Services
Partial Public Class StandardControlBoxesPanel
    Inherits AbstractSubPanel

    ''' <summary>
    ''' Reading returns the binding data's count, but an assigned value is not stored anywhere; the
    ''' setter only refreshes the grid.
    ''' </summary>
    Public Property CountASEMModulesFD As Integer
        Get
            Return _BindingData.CountASEMModulesFD
        End Get
        Set(value As Integer)
            gridBoxesAndComponents.RefreshDataSource()
        End Set
    End Property


    ''' <summary>
    ''' Works like the FD count but reads the binding data's SD field.
    ''' </summary>
    Public Property CountASEMModulesSD As Integer
        Get
            Return _BindingData.CountASEMModulesSD
        End Get
        Set(value As Integer)
            gridBoxesAndComponents.RefreshDataSource()
        End Set
    End Property


End Class
