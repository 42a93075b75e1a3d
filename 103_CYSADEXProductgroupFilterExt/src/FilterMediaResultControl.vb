''' <summary>
''' Read-only display of the pressure drop held by the shared FilterMediaData.
''' </summary>
Public Class FilterMediaResultControl
    Inherits System.Windows.Forms.UserControl

    Private ReadOnly pressureDropInputControl As New CYSADEX.Core.Forms.InputControl With {
        .IsReadOnly = True, .LabelID = "Pressure drop", .Unit = Tools.Interchange.clsUnits.eUnit.AirPressureDrop,
        .LabelWidth = 150, .InputWidth = 80, .UnitWidth = 50, .RangeIsVisible = False, .Dock = DockStyle.Top}

    Public Property FilterMediaData As Data.FilterMediaData

    ''' <summary>
    ''' The control only shows values, so it never changes the data itself.
    ''' </summary>
    Public Event FilterMediaResultDataChanged As EventHandler

    Public Sub New()
        Controls.Add(pressureDropInputControl)
    End Sub

    Public Sub Initialize()
        If FilterMediaData Is Nothing Then
            Enabled = False
            Exit Sub
        End If
        UpdateData(True)
    End Sub

    Public Sub UpdateData(ByVal writeToControl As Boolean)
        If writeToControl AndAlso FilterMediaData IsNot Nothing Then
            pressureDropInputControl.InternalValue = FilterMediaData.AirPressureDrop
        End If
    End Sub

End Class
