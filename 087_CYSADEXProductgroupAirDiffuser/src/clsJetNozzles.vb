''' <summary>
''' Product page of the jet nozzles (DUK), the air diffuser page with the nozzle's thumb.
''' </summary>
Public Class clsJetNozzles
    Inherits AirDiffusers

    Public Overrides ReadOnly Property Thumb() As System.Drawing.Bitmap
        Get
            Return My.Resources.JN_16
        End Get
    End Property

End Class
