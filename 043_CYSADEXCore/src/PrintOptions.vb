''' <summary>
''' Values are explicit and may be stored or compared as integers. Add new members with new
''' numbers rather than renumbering.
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

    ''' <summary>
    ''' Only this group has an Export value. LabControlProjectBalance has a single value with no
    ''' design/print split.
    ''' </summary>
    LabControlRoomBalanceDesign = 10
    LabControlRoomBalancePrint = 11
    LabControlRoomBalancePreview = 12
    LabControlRoomBalanceExport = 13

    LabControlProjectBalance = 14
    FreePositionPrint = 15
    FreePositionPreview = 16
    Print = PositionsPrint
    Preview = PositionsPreview
    Standard = PositionsPrintAll
    StandardPreview = PositionsPreviewAll
    Comments = PositionsWithCommentsPrintAll
    CommentsPreview = PositionsWithCommentsPreviewAll
    Specification = SpecificationsPrint
    SpecificationPreview = SpecificationsPreview
    ''' <summary>
    ''' Content flags of a PrintConfiguration, combined with Or: texts, project info, pictures.
    ''' </summary>
    PrintTexts = 32
    PrintProjectInfo = 64
    PrintPictures = 128
End Enum
