Namespace AirDiffuser

    ''' <summary>
    ''' Members after Ordercode take consecutive implicit values, so inserting or removing one
    ''' shifts every later column index. This enum shares its name with the air-water eHeaders.
    ''' </summary>
    Public Enum eHeaders
        QTY = 0
        Ordercode = 1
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
        Type = Ordercode
        AirVolumeFlow = V
        dt = dtH1
        DPt = dp
        L = ActiveL
        L1 = FaceL
        Price = UnitPrice
        PriceTotal = TotalPrice
        TypeSorted = OrderKeySorted
        dtSorted = dtH1Sorted
        LSorted = ActiveLSorted
        LogoPath = ProductPicture
        IndexSorted = Index
        KeyHidden = Key
        OutletType = OutletTypeNo
        Orientation = OrientationNo
        DiffInWidth = ElementsInWidth
        DiffInLength = ElementsInLength
        VatM = V
        VatH1 = vH1
        dTatH1 = dtH1
        Va_L = vL
        dT_L = dtL
        LessThenLw = NC
        ActL = ActiveL
    End Enum

End Namespace
