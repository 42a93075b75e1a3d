''' <summary>
''' Price group with id, sort key, names, and editable surcharge, rebate and comment. Any use of
''' LegacyId fails to compile.
''' </summary>
Public Interface IPriceGroup

#Region " Properties "

    ''' <summary>
    ''' Get the Id
    ''' </summary>
    ReadOnly Property Id As Guid
    <Obsolete("OBSOLETE", True)>
    ReadOnly Property LegacyId As String
    ReadOnly Property Sort As String
    ReadOnly Property Name As String
    ReadOnly Property DisplayName As String
    Property Surcharge As Double
    Property Rebate As Double
    Property Comment As String

#End Region

End Interface
