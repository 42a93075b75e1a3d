Public Module SilencersHeaders
    ''' <summary>
    ''' Values run from 0 in declared order, so dB63Hz to dB8kHz are 11 to 18; reordering renumbers
    ''' them.
    ''' </summary>
    Public Enum eHeaders
        Ordercode
        SplThickness
        SplAmount
        NominalSize
        Width
        Height
        Length
        Weight
        PressureDrop
        LWA
        v_Slot
        dB63Hz
        dB125Hz
        dB250Hz
        dB500Hz
        dB1kHz
        dB2kHz
        dB4kHz
        dB8kHz
        TotalPrice
        Pricestate
        Index
        Serie
        [Key]
        PriceKey
        SerieAlias
        OrdercodeState
        eOrdercodeRight
        eType
        eGroup
        eDeterminationDe
        eWarnings
        eWarnings16
        IOC
        eOrdercodeLeft = Ordercode
        eThickness = SplThickness
        eSplitter = SplAmount
        eMinLength = NominalSize
        eMaxLength = Width
        eHeight = Height
        eLength = Length
        eWeight = Weight
        eAirPressureDrop = PressureDrop
        eSoundPowerLevel = LWA
        eAirVelSlot = v_Slot
        eDe1 = dB63Hz
        eDe2 = dB125Hz
        eDe3 = dB250Hz
        eDe4 = dB500Hz
        eDe5 = dB1kHz
        eDe6 = dB2kHz
        eDe7 = dB4kHz
        eDe8 = dB8kHz
        eIndexNumber = Index
        eSerie = Serie
        eKey = [Key]
        Connection = Ordercode
        Thickness = SplThickness
        NumberSplitters = SplAmount
        AirVelocity = v_Slot
        AttenuationAt63Hz = dB63Hz
        AttenuationAt125Hz = dB125Hz
        AttenuationAt250Hz = dB250Hz
        AttenuationAt500Hz = dB500Hz
        AttenuationAt1kHz = dB1kHz
        AttenuationAt2kHz = dB2kHz
        AttenuationAt4kHz = dB4kHz
        AttenuationAt8kHz = dB8kHz
        Price = TotalPrice
    End Enum
End Module
