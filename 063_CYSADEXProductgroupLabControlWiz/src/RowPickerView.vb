' Declares RowPickerView, importing DevExpress editor and grid namespaces and CYSADEX core and
' lab-control namespaces.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.UI
Imports CYSADEX.Core.UI.Controls
Imports CYSADEX.Core.UI.Forms
Imports CYSADEX.Core.UI.Helper
Imports CYSADEX.Productgroup.LabControl.Common
''' <summary>
''' VB merges this with the Partial declaration of RowPickerView.
''' </summary>
Public Class RowPickerView

End Class
