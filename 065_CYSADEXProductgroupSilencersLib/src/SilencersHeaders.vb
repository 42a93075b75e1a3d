''' <summary>
''' Groups the eHeaders enumeration, whose 33 members take values 0 to 32 in declaration order, so
''' inserting a member shifts every later value. Key is bracketed because brackets let an identifier
''' match a Visual Basic keyword.
''' </summary>
Public Module SilencersHeaders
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
    End Enum
End Module
