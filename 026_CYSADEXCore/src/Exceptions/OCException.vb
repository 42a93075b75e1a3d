' Two error-kind enumerations: one for order-code data, lookup and rule failures, and one for
' collection checks. Each starts at an explicit zero.
Namespace Exceptions
Public Enum OCExceptionType
    NoDataSourceException = 0
    NoConnectionException
    NoRowsException
    NoOrderCodePartsException
    NoOrdercodePartSignaturesException
    NoOrdercodeOptionsException
    NoOrdercodeOptionSignaturesException
    KeyIsNotUniqueException
    KeyNotFoundException
    RuleParserException
    NoOrdercodeLayoutException
    NoOrdercodeTechnicalDataException
    ''' <summary>
    ''' Counting from NoDataSourceException = 0, this member is 12, so inserting a member above it
    ''' shifts its value.
    ''' </summary>
    MinvalueGreaterOrEqualMaxvalueException
End Enum

Public Enum CollectionExceptionType
    NotExactlyOneItemInListException = 0
End Enum
End Namespace
