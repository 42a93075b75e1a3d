Namespace Controls.AirjetDiagram
    Partial Class DynamicPaintingForm
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' Schaltfläche zum Speichern des Bildes
        ''' </summary>
        Private WithEvents saveButton As System.Windows.Forms.Button

    End Class
End Namespace
