''' <summary>
''' Fire damper series identifiers, with Unknown as the first and default value.
''' </summary>
Public Enum eFireDampersSerie
    Unknown
    EK_EU
    FK_EU
    FKS_EU
    FKR_EU
    FKRS_EU
    FK_EU_Airtransfer
    EK_JZ
    FK2_EU
    FKA2_EU
    FK2_DV
    EK2_EU
    EKA2_EU
    FKRS_EU_Airtransfer
    KA_EU
    KU_K30
    FV_EU
    FVZ_K30

End Enum
