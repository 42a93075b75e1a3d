' Numbers the columns of the air-water row that RoomWizardResult.ResultArray fills. Values count
' up by one from Ordercode = 1.
Namespace AirWaterSystem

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
        ''' <summary>
        ''' OrientationNo and Orientation are separate columns: one holds the number, the other the
        ''' name.
        ''' </summary>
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

        ''' <summary>
        ''' PriceKey is the last member, so its value sets the highest index in ResultArray.
        ''' </summary>
        PriceKey

    End Enum

End Namespace
