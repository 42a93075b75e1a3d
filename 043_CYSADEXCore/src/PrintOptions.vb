''' <summary>
''' Lists print modes numbered 0 to 16; every later name is only an alias of one of those values, so
''' distinct names can be equal.
''' </summary>
Public Enum PrintOptions

    '1 row....................... PrintOption
    PositionsDesign = 0
    PositionsPrint = 1
    PositionsPreview = 2
    PositionsPrintAll = 3
    PositionsPreviewAll = 4

    '2 row....................... PrintOption
    PositionsWithCommentsPrintAll = 5
    PositionsWithCommentsPreviewAll = 6


    '3 row ....................... PrintOption
    SpecificationsDesign = 7
    SpecificationsPrint = 8
    SpecificationsPreview = 9

    LabControlRoomBalanceDesign = 10
    LabControlRoomBalancePrint = 11
    LabControlRoomBalancePreview = 12
    LabControlRoomBalanceExport = 13

    LabControlProjectBalance = 14
    FreePositionPrint = 15
    FreePositionPreview = 16
    ''' <summary>
    ''' Aliases add no values: Print equals PositionsPrint (1), so a Select Case with Print and
    ''' PositionSheet in separate branches only ever reaches the first.
    ''' </summary>
    Print = PositionsPrint
    Preview = PositionsPreview
    Standard = PositionsPrintAll
    StandardPreview = PositionsPreviewAll
    Comments = PositionsWithCommentsPrintAll
    CommentsPreview = PositionsWithCommentsPreviewAll
    Specification = SpecificationsPrint
    SpecificationPreview = SpecificationsPreview
    ''' <summary>
    ''' The project balance's texts, project info and pictures, combined with Or; each is the
    ''' project balance itself, which is what the printing service dispatches on.
    ''' </summary>
    PrintTexts = LabControlProjectBalance
    ''' <summary>
    ''' All three are 14, and a flag test such as (x And PrintTexts) = PrintTexts is also true for
    ''' FreePositionPrint, because 15 And 14 = 14; likewise 14 Or PositionsPrint gives 15, which is
    ''' FreePositionPrint.
    ''' </summary>
    PrintProjectInfo = LabControlProjectBalance
    PrintPictures = LabControlProjectBalance

    ' Names the printing service and its reports dispatch on.
    [Structure] = PositionsDesign
    ''' <summary>
    ''' WarrantyCard is PositionsPreview (2) and ExportPSData is PositionsPrintAll (3);
    ''' Enum.ToString on a shared value may return any of its names, so do not compare these names
    ''' as strings.
    ''' </summary>
    PositionSheet = PositionsPrint
    WarrantyCard = PositionsPreview
    ExportPSData = PositionsPrintAll
    LineHeader = PositionsPreviewAll
    NetPriceList = PositionsWithCommentsPrintAll
    ListPriceList = PositionsWithCommentsPreviewAll
    PrintCurrentPositionNow = PositionsPrint
    PrintCurrentPosition = PositionsPreview
    PrintAllPositionsNow = PositionsPrintAll
    PrintAllPositions = PositionsPreviewAll
    PrintListWithImageNow = PositionsWithCommentsPrintAll
    PrintListWithImage = PositionsWithCommentsPreviewAll
    PrintCurrent = PositionsPrint
    PreviewCurrent = PositionsPreview
    PrintAll = PositionsPrintAll
    PreviewAll = PositionsPreviewAll
    PrintSelection = PositionsWithCommentsPrintAll
    PreviewSelection = PositionsWithCommentsPreviewAll
    ''' <summary>
    ''' SpecificationText takes the design value 7, while SpecificationTextList and
    ''' SpecificationTextItem are 8 and 9.
    ''' </summary>
    SpecificationText = SpecificationsDesign
    SpecificationTextList = SpecificationsPrint
    SpecificationTextItem = SpecificationsPreview
    RoomBalancePressurePdf = LabControlRoomBalanceDesign
    RoomBalanceFanPdf = LabControlRoomBalancePrint
    RoomBalancePressureFanPdf = LabControlRoomBalancePreview
    RoomBalanceSummary = LabControlRoomBalanceExport
    Take3 = LabControlRoomBalancePrint
    Take5 = LabControlRoomBalancePreview
    Take4 = LabControlRoomBalanceExport
    PrintFromCurrPointToEndAlSub = LabControlRoomBalanceExport
    ProjectSummary = LabControlProjectBalance
    XCubeProductCompare = FreePositionPrint
    XCubeProductCompareExport = FreePositionPreview
    PrintFreePosition = FreePositionPrint
    PreviewFreePosition = FreePositionPreview
    PrintCurrPointPage = FreePositionPrint
    PrintCurrPointPageWithSub = FreePositionPreview
    ' The lab-control room balance (063): its preview, in high resolution, and its print with the
    ' logo.
    ShowPrintPreview = LabControlRoomBalancePreview
    ''' <summary>
    ''' HighResolution shares 12 with ShowPrintPreview, Take5 and RoomBalancePressureFanPdf, so a
    ''' test against any one of these names matches all four.
    ''' </summary>
    HighResolution = LabControlRoomBalancePreview
    ReportWithLogo = LabControlRoomBalancePrint
End Enum
