Imports DevExpress.XtraEditors

''' <summary>
''' The air outlet of the chilled beam: linear, radial or four-sided. The radio item values are
''' the numbers of the AirOutletType members.
''' </summary>
Public Class AirOutletTypeControl
    Inherits XtraUserControl

    Public Event AirOutletTypeChanged As EventHandler

    Public Property AirOutletType As AirOutletType
        Get
            Return CType(airOutletTypeRadioGroup.EditValue, Integer)
        End Get
        Set(value As AirOutletType)
            airOutletTypeRadioGroup.EditValue = CInt(value)
        End Set
    End Property

    ''' <summary>
    ''' Loading with the bound outlet raises the change once, which the wizard panel takes as its
    ''' initialisation; each choice after it is a change of the outlet.
    ''' </summary>
    Private Sub OnAirOutletTypeChanged(sender As Object, e As EventArgs) Handles airOutletTypeRadioGroup.EditValueChanged, MyBase.Load
        RaiseEvent AirOutletTypeChanged(Me, New EventArgs())
    End Sub

End Class
