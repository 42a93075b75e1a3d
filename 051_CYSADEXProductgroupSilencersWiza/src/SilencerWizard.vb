' Supplies the silencer wizard's UI panel and its default data object to the wizard framework. A
' single panel is created on first request and reused afterwards; each request hides it, hands it
' the given data and shows it again. Default data is seeded with the order code's series alias
' when an AbstractProductData is passed in; otherwise a plain SilencerWizardData with its own
' constructor defaults is returned.
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.ProductData.Services

Public Class SilencerWizard
    Inherits Core.Services.UI.Wizard


    ''' <summary>Gets the wizard page.</summary>
    ''' <returns></returns>
    Public Overrides Function GetWizardPage(dataObject As IWizardData) As Windows.Forms.Control
        If _panel Is Nothing Then
            _panel = New SilencerWizardPanel()
        End If
        ' The panel is hidden while its data is swapped and shown afterwards; CType throws
        ' InvalidCastException if dataObject is some other IWizardData type.
        _panel.Visible = False
        _panel.WizardData = CType(dataObject, SilencerWizardData)
        _panel.Visible = True

        Return _panel
    End Function

    Public Overrides Function GetDefaultDataObject(Optional productData As Core.Model.Positions.IProductData = Nothing) As IWizardData
        Dim realProductData = TryCast(productData, AbstractProductData)
        ' Both Nothing and a non-AbstractProductData fall back to defaults, where selection data
        ' is built as (True, "").
        If productData Is Nothing OrElse realProductData Is Nothing Then Return New SilencerWizardData()

        Dim wizardData As New SilencerWizardData()

        'Wizard Daten mit Basisdaten füllen, z.B. vorbelegte Selektionsdaten
        wizardData.SelectionData = New Silencers.Data.SilencersSelectionData(False, realProductData.OrderCode.SerieAlias)

        Return wizardData
    End Function


    Private _panel As SilencerWizardPanel
    Private disposedValue As Boolean  ' To detect redundant calls

    Protected Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
        End If
        Me.disposedValue = True
    End Sub

    Public Overrides Sub Dispose()
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
End Class
