' Holds the databinding that this panel works against. The panel is declared as an assistant panel
' for six databinding types, and it keeps one shared field typed as the common supply and extract
' air databinding interface.
Imports DevExpress.Utils
Imports DevExpress.Utils.Layout
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.DXErrorProvider
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraLayout
Imports CYSADEX.Business.Units
Imports CYSADEX.Core.Converter
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.UI
Imports CYSADEX.Data.Product
Imports CYSADEX.Productgroup.LabControl.Common
Imports CYSADEX.Productgroup.LabControl.Data
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Popup
Imports DevExpress.XtraGrid.Views.Grid
Imports CYSADEX.Core.Extensions

Partial Public Class SupplyExtractAirPanel
    Inherits XtraUserControl
    Implements IAssistentPanel(Of FumeCupboardPanelDatabinding),
               IAssistentPanel(Of VariableSupplyExtractAirPanelDatabinding),
               IAssistentPanel(Of ConstantSupplyExtractAirPanelDatabinding),
               IAssistentPanel(Of AdditionalSupplyExtractAirPanelDatabinding),
               IAssistentPanel(Of RoomControlInputPanelDatabinding),
               IAssistentPanel(Of RoomControlOutputPanelDatabinding)


    ''' <summary>
    ''' Because the field is declared WithEvents, any handlers that name it in a Handles clause are
    ''' detached from the old object and attached to the new one each time the field is reassigned.
    ''' </summary>
    Private WithEvents _bindingData As ISupplyExtractAirPanelDatabinding

End Class
