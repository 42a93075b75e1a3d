' Adjusts the HEPA filter page for this variant. After the base setup, it hides one layout item
' and presets air volume flow to 155 and distance B to 4, in both the data and their input
' controls. Only then does it recalculate, so the calculation sees the presets.
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Productgroup.FilterExt.Pages
Imports CYSADEX.Productgroup.FilterExt.Data

''' <summary>
''' Individual page for HEPATFP filters. Created to remove unwanted error messages in certain cases.
''' </summary>
Public Class FilterHEPATFPPage
    Inherits HEPAFilterPage

    Protected Overrides Sub InitializeControls()

        MyBase.InitializeControls()

        inputControl.LayoutControlItem4.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        HEPAFilterData.AirVolumeflow.Value = 155
        inputControl.airVolumeflowInputControl.InternalValue = HEPAFilterData.AirVolumeflow.Value
        HEPAFilterData.DistanceB.Value = 4
        inputControl.distanceBInputControl.InternalValue = HEPAFilterData.DistanceB.Value
        CalculateAfterInitialization()
    End Sub

    Protected Overrides Function GetFaceOutletType(ordercode As IOrderCode) As faceOutletType
        Dim outlet As faceOutletType
        ' If the signature key does not parse as a faceOutletType, outlet keeps the enum's default
        ' value.
        [Enum].TryParse(Of faceOutletType)(ordercode.GetPart(0).GetOption(1).CurrentSignature.SignaturKey.ToString(), outlet)
        Return outlet
    End Function
End Class
