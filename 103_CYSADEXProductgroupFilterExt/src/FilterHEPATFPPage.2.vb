' Configures the HEPA TFP filter input page on top of HEPAFilterPage. It hides one layout item,
' sets default airflow and distance B, and reads the face outlet type from the ordercode.
Imports CYSADEX.Core.Draw3D
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Services.Prices
Imports CYSADEX.Core.Windows
Imports CYSADEX.Productgroup.FilterExt.Data


Public Class FilterHEPATFPPage
    Inherits HEPAFilterPage

    Protected Overrides Sub InitializeControls()
        ' The base initialization runs first so that inputControl and its child controls exist
        ' before they are changed.
        MyBase.InitializeControls()

        ' special parameter
        inputControl.LayoutControlItem4.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

        ' set default values
        HEPAFilterData.AirVolumeflow.Value = 155
        ' The data value is set first and then copied into the control, so both hold 155 before
        ' CalculateAfterInitialization runs.
        inputControl.airVolumeflowInputControl.InternalValue = HEPAFilterData.AirVolumeflow.Value
        HEPAFilterData.DistanceB.Value = 4
        inputControl.distanceBInputControl.InternalValue = HEPAFilterData.DistanceB.Value

        CalculateAfterInitialization()
    End Sub

    Protected Overrides Function GetFaceOutletType(ByVal ordercode As IOrderCode) As faceOutletType
        Dim value As faceOutletType
        ' The TryParse result is ignored. An unparsable signature key leaves value at the enum's
        ' zero value.
        [Enum].TryParse(ordercode.GetPart(0).GetOption(1).CurrentSignature.SignaturKey.ToString, value)
        Return value
    End Function

End Class
