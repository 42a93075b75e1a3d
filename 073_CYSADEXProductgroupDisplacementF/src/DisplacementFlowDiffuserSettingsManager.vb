''' <summary>
''' Friend class whose constructor only calls InitializeComponent to build its controls.
''' </summary>
Friend Class DisplacementFlowDiffuserSettingsManager

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
