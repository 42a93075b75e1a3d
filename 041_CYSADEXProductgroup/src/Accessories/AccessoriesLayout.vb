Imports CYSADEX.Productgroup.Accessories.Data
Imports DevExpress.XtraEditors

Namespace Accessories
    ''' <summary>
    ''' Product page of an accessory: the picture of its series.
    ''' </summary>
    Public Class AccessoriesLayout
        Inherits XtraUserControl

        Friend WithEvents grpMediaControl As GroupControl
        Friend WithEvents MediaViewer1 As CYSADEX.Core.Forms.Controls.MediaViewer.MediaViewer

        Private _DataObject As AccessoriesData

        ''' <summary>
        ''' Raised when a change on the page alters the order code, so the buttons show it.
        ''' </summary>
        Public Event RefreshOrderCodeButtons()

        Public Sub New()
            grpMediaControl = New GroupControl With {.Dock = DockStyle.Fill, .Name = "grpMediaControl"}
            MediaViewer1 = New CYSADEX.Core.Forms.Controls.MediaViewer.MediaViewer With {.Dock = DockStyle.Fill, .Name = "MediaViewer1"}
            grpMediaControl.Controls.Add(MediaViewer1)
            Controls.Add(grpMediaControl)
            Name = "AccessoriesLayout"
        End Sub

        Public Sub InitGui(ByVal dataObject As AccessoriesData)
            _DataObject = dataObject
            RaiseEvent RefreshOrderCodeButtons()
        End Sub
    End Class
End Namespace
