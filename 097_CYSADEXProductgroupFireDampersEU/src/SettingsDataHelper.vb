''' <summary>
''' Maps fire damper series between their order-code strings and eFireDampersSerie values.
''' GetEnumBySeries turns hyphens into underscores and parses the result, so "FKRS-EU" becomes
''' FKRS_EU, an unmatched string gives Unknown, and a null argument fails on Replace. FormatSerie
''' goes the other way with hyphenated names and returns the enum name for any unlisted value. The
''' two air-transfer series are translated through a translating service that is looked up from the
''' service locator on first use and cached. ActiveSeries fixes the twelve series, in order, that
''' SettingsData fills with defaults after loading.
''' </summary>
Public NotInheritable Class SettingsDataHelper
    Public Shared ReadOnly ActiveSeries As System.Collections.ObjectModel.ReadOnlyCollection(Of eFireDampersSerie)
    Private Shared _translatinService As CYSADEX.Core.ITranslatingService

    Shared Sub New()
        ActiveSeries = New System.Collections.ObjectModel.ReadOnlyCollection(Of eFireDampersSerie)(New List(Of eFireDampersSerie) From {
                eFireDampersSerie.EK_JZ,
                eFireDampersSerie.EK2_EU,
                eFireDampersSerie.EKA2_EU,
                eFireDampersSerie.FK2_EU,
                eFireDampersSerie.FK2_DV,
                eFireDampersSerie.FKA2_EU,
                eFireDampersSerie.FK_EU,
                eFireDampersSerie.FKRS_EU,
                eFireDampersSerie.FKR_EU,
                eFireDampersSerie.KA_EU,
                eFireDampersSerie.FV_EU,
                eFireDampersSerie.FVZ_K30
            })
    End Sub

    Private Shared ReadOnly Property TranslationService() As CYSADEX.Core.ITranslatingService
        Get
            If _translatinService Is Nothing Then
                _translatinService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.ITranslatingService)()
            End If
            Return _translatinService
        End Get
    End Property

    Public Shared Function GetEnumBySeries(ByVal series As String) As eFireDampersSerie
        Dim result As eFireDampersSerie
        If Not System.Enum.TryParse(series.Replace("-", "_"), result) Then
            result = eFireDampersSerie.Unknown
        End If
        Return result
    End Function

    Public Shared Function FormatSerie(ByVal serie As eFireDampersSerie) As String
        Select Case serie
            Case eFireDampersSerie.EK_EU : Return "EK-EU"
            Case eFireDampersSerie.EK2_EU : Return "EK2-EU"
            Case eFireDampersSerie.EKA2_EU : Return "EKA2-EU"
            Case eFireDampersSerie.EK_JZ : Return "EK-JZ"
            Case eFireDampersSerie.FK_EU : Return "FK-EU"
            Case eFireDampersSerie.FKR_EU : Return "FKR-EU"
            Case eFireDampersSerie.FKS_EU : Return "FKS-EU"
            Case eFireDampersSerie.FKRS_EU : Return "FKRS-EU"
            Case eFireDampersSerie.FV_EU : Return "FV-EU"
            Case eFireDampersSerie.FK2_EU : Return "FK2-EU"
            Case eFireDampersSerie.FK2_DV : Return "FK2-DV"
            Case eFireDampersSerie.FKA2_EU : Return "FKA2-EU"
            Case eFireDampersSerie.FVZ_K30 : Return "FVZ-K30"
            Case eFireDampersSerie.KA_EU : Return "KA-EU"
            Case eFireDampersSerie.KU_K30 : Return "KU-K30"
            Case eFireDampersSerie.FK_EU_Airtransfer : Return TranslationService.Translate("FK-EU for air transfer applications")
            Case eFireDampersSerie.FKRS_EU_Airtransfer : Return TranslationService.Translate("FKRS-EU for air transfer applications")
            Case Else : Return serie.ToString
        End Select
    End Function
End Class
