Namespace AirWaterSystem

    ''' <summary>
    ''' RoomWizardResult.ResultArray sizes its array from the member count and indexes by value, so
    ''' values must stay consecutive from 0 without duplicates.
    ''' </summary>
    Public Enum eHeaders

        QTY = 0

        Ordercode = 1

        V

        dp

        LWA
        coolQges

        coolQsec

        coolVw
        coolDpW
        coolTwr
        heatQges
        heatQsec
        heatVw
        heatDpW
        heatTwr

        A

        B

        vH1

        vL

        dtH1

        'Horizontale
        'Lufttemperaturabnahme
        dtL

        UnitPrice
        TotalPrice 'Gesamtpreis
        ProductPicture
        Index
        OrientationNo
        Orientation
        ActiveL
        OutletTypeNo
        ElementsInLength 'n1
        ElementsInWidth
        Serie
        LengthN
        QTYHidden
        Key

        'siehe Produktspez.
        SeriePos

        PriceKey

        Amount = QTY
        Orientationtext = Orientation
        OutletType = OutletTypeNo
        L = ActiveL
        PrimaryAirVolumeFlow = V
        CoolingWaterVolumeFlow = coolVw
        CoolingWaterThermalCapacity = coolQsec
        CoolingTotalThermalCapacity = coolQges
        CoolingWaterReturnTemperature = coolTwr
        CoolingDeltaPW = coolDpW
        HeatingWaterVolumeFlow = heatVw
        HeatingWaterThermalCapacity = heatQsec
        HeatingTotalThermalCapacity = heatQges
        HeatingWaterReturnTemperature = heatTwr
        HeatingDeltaPW = heatDpW
        DifferenceTAtL = dtL
        VelocityL = vL
        DifferenceTAtH1 = dtH1
        VelocityH1 = vH1
        OverallSoundPowerLevel = LWA
        PressureDrop = dp
        LBH = ElementsInLength
        LBV = ElementsInWidth
        Size = LengthN
        Number = Index
        RowKey = Key
    End Enum

End Namespace
