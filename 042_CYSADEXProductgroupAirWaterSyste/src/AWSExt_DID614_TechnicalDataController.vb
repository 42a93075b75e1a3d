' Builds a lookup key from the parts of an order code and keeps three shared technical-data
' records loaded for it: acoustic, aerodynamic and capacity. InitTechnicalDataRepository derives
' the series, nozzle, beam size and connector values and formats them into a key string. It then
' compares that key and the nozzle with the last loaded pair held in OC_Back and Nozzle_Back. On a
' change it reloads all three records from repositories resolved through the service locator and
' returns True; otherwise it only refills records that are Nothing and returns False. The records
' and cache keys are Shared, so every instance sees and replaces the same data, and ReloadLock
' serialises the compare-and-load.
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.Models
Imports CommonServiceLocator

Public Class AWSExt_DID614_TechnicalDataController

    ''' <summary>
    ''' Shared by all instances; callers read these after InitTechnicalDataRepository has run for
    ''' the current order code.
    ''' </summary>
    Public Shared Did614AcousticDataLegacy As AWSExt_DID614_AcousticDataLegacy
    Public Shared Did614AeroDynamicDataLegacy As AWSExt_DID614_AerodynamicDataLegacy

    Public Shared DID614_CapacityData As AWSExt_DID614_CapacityDataLegacy

    ''' <summary>
    ''' Key and nozzle of the last full reload. The formatted key always contains literal text, so
    ''' it never equals the initial empty value and the first call always reloads.
    ''' </summary>
    Private Shared OC_Back As String = String.Empty
    Private Shared Nozzle_Back As String = String.Empty
    Private Shared ReadOnly ReloadLock As New Object()

    Public Function InitTechnicalDataRepository(ByVal AWSData As AirWaterSystemsExtActiveData) As Boolean

        Dim dataChanged As Boolean = False

        With AWSData.OrderCode

            Dim Serie As String = .SerieAlias           '1
            Dim NozzlePic As String = String.Empty      '3
            Dim BeamWidth As String = String.Empty      '4
            Dim NumberOfBeams As String = String.Empty  '5
            Dim Type1 As String                         '8               'add. Infos for Matrix (A25)
            Dim Connectors As String                    '9

            ' When the nozzle option reads "DA", the nozzle code comes from AWSData.Nozzle instead
            ' of from the order code option.
            If .GetPart(0).GetOption(2).CurrentPresentation = "DA" Then     '3 "DA" ....ready for nozzle assembly on Nozzle Panel
                NozzlePic = AWSData.Nozzle
            Else
                NozzlePic = .GetPart(0).GetOption(2).CurrentPresentation
            End If

            ' Maps both size variants of each class to a nominal width; e.g. "1198x598" gives
            ' BeamWidth "1200x600" and NumberOfBeams "1200". A size in neither list leaves both
            ' values empty, and they are passed on empty.
            Select Case True    '4
                Case {"593x593", "598x598", "618x618", "623x623"}.Contains(.GetPart(1).GetOption(0).CurrentPresentation)
                    BeamWidth = "600x600"
                    NumberOfBeams = "600"
                Case {"1193x593", "1198x598", "1243x618", "1248x623"}.Contains(.GetPart(1).GetOption(0).CurrentPresentation)
                    BeamWidth = "1200x600"
                    NumberOfBeams = "1200"
            End Select

            Type1 = (If(.GetPart(3).GetOption(0).CurrentPresentation = "LE", "ADC", ""))
            Connectors = .GetPart(1).GetOption(1).CurrentPresentation '9 (Can be: 1,2,…4 however for swirl patch the code is shown as 1)
            ' Any arrangement other than "D2" becomes a fixed placeholder, so the key only tells
            ' D2 apart from everything else; the two formats also differ in whether Type1 appears.
            Dim NozzleArrangement As String = If(.GetPart(0).GetOption(0).CurrentPresentation = "D2", "D2", "…")

            Dim ordercode As String
            If NozzleArrangement = "D2" Then
                ordercode = String.Format("{0}-{1}-…-{2}…{3}/Spigot:1x{4}",
                    Serie, NozzleArrangement, NozzlePic, BeamWidth, Connectors)
            Else
                ordercode = String.Format("{0}-{1}-{2}…{3}-…-{4}/Spigot:1x{5}",
                        Serie, NozzleArrangement, NozzlePic, BeamWidth, Type1, Connectors)
            End If

            ' Comparison and reload run under one lock so two callers cannot interleave reading
            ' and replacing the shared records and cache keys.
            SyncLock ReloadLock
            If Not String.Equals(ordercode, OC_Back) Or Not String.Equals(NozzlePic, Nozzle_Back) Then
                dataChanged = True

                ' Cache keys are cleared before loading, so if any GetByKey throws, the next call
                ' sees a mismatch and retries the full reload.
                OC_Back = String.Empty
                Nozzle_Back = String.Empty

                Did614AcousticDataLegacy = ServiceLocator.Current.GetInstance(Of IAWSExt_DID614_AcousticDataRepository).GetByKey(ordercode)

                Did614AeroDynamicDataLegacy = ServiceLocator.Current.GetInstance(Of IAWSExt_DID614_AerodynamicDataRepository).GetByKey(Serie, NumberOfBeams, NozzlePic)

                DID614_CapacityData = ServiceLocator.Current.GetInstance(Of IAWSExt_DID614_CapacityDataRepository).GetByKey(Serie, NumberOfBeams, NozzlePic)

                OC_Back = ordercode
                Nozzle_Back = NozzlePic
            Else
                ' Same key as last time: only records still Nothing are fetched again, and
                ' dataChanged stays False.
                If IsNothing(Did614AcousticDataLegacy) Then
                    Did614AcousticDataLegacy = ServiceLocator.Current.GetInstance(Of IAWSExt_DID614_AcousticDataRepository).GetByKey(ordercode)
                End If
                If IsNothing(Did614AeroDynamicDataLegacy) Then
                    Did614AeroDynamicDataLegacy = ServiceLocator.Current.GetInstance(Of IAWSExt_DID614_AerodynamicDataRepository).GetByKey(Serie, NumberOfBeams, NozzlePic)
                End If
                If IsNothing(DID614_CapacityData) Then
                    DID614_CapacityData = ServiceLocator.Current.GetInstance(Of IAWSExt_DID614_CapacityDataRepository).GetByKey(Serie, NumberOfBeams, NozzlePic)
                End If
            End If
            End SyncLock

        End With

        ' True only when a full reload happened, not when missing records were refilled.
        Return dataChanged

    End Function

End Class
