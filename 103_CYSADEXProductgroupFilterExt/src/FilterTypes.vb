''' <summary>
''' Filter types of the KSF series, by their index in the filter type list (DuctInstallationData.FilterType).
''' </summary>
Public Enum FilterMediumTypeFlags
    TripleFiltration = 0
    SingleFiltration = 1
End Enum

''' <summary>
''' Filter types of the KSFS series, by their index in the filter type list (DuctInstallationData.FilterType).
''' </summary>
Public Enum eFilterType
    Minipleat = 0
    Pocket = 1
End Enum
