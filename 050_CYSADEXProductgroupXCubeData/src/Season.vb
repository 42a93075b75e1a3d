''' <summary>
''' There is no None member, so implicit values start with Summer at 0 and an unset value reads as
''' Summer.
''' </summary>
<CLSCompliant(True)>
Public Enum Season
    Summer
    Winter
    Normed
End Enum
