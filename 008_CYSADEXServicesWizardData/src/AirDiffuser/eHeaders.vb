' Numbers the columns of an air-diffuser result row, from quantity and order code through sizes
' and prices to sorted copies and hidden keys.
Namespace AirDiffuser

    Public Enum eHeaders
        QTY = 0
        Ordercode = 1
        ''' <summary>
        ''' Each unnumbered member is one above the one before it, so V is 2 and QTYHidden is last.
        ''' Inserting a member renumbers every member after it.
        ''' </summary>
        V
        vH1
        dtH1
        vL
        dtL
        dp
        LWA
        NC
        A
        B
        FaceL
        ActiveL
        X1
        X2
        Y1
        Y2

        UnitPrice
        TotalPrice

        QTYSorted
        OrderKeySorted
        vH1Sorted
        dtH1Sorted
        vLSorted
        dtLSorted
        LWASorted
        NCSorted
        ASorted
        BSorted
        ActiveLSorted
        PriceSorted
        PriceTotalSorted
        ProductPicture
        Index
        Key
        OutletTypeNo
        OrientationNo
        ElementsInWidth
        ElementsInLength
        OrdercodeIntern
        Methode
        PriceState
        Serie
        SeriePos
        QTYHidden
    End Enum

End Namespace
