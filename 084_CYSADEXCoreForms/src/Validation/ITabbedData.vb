' Contract for a set of validatable data items reached by index: SelectedDataIndex picks the item
' SelectedData returns, DataCount gives the total, and implementers raise property-change
' notifications and support disposal.
Imports CYSADEX.Core.Validation
Imports CYSADEX.Core.Extensions
Imports System.Windows.Forms
Imports CYSADEX.Core.Services.Localization
Imports System.Windows.Controls
Imports DevExpress.XtraRichEdit.Layout
Imports System.ComponentModel


Namespace Validation
Public Interface ITabbedData
    Inherits INotifyPropertyChanged, IDisposable

    Property SelectedDataIndex As Integer

    ReadOnly Property SelectedData As IValidatableData

    ReadOnly Property DataCount As Integer

End Interface
End Namespace
