' Queries accessory rows from ITNC_AccessoriesRepository by fixed Type values, narrowed by
' Sub_Type for controllers and displays and by identifier in one power supply query. Each member
' builds its where condition, resolves the repository from ServiceLocator.Current at call time and
' returns the matches ordered by sort as a new List. Nothing is cached, so every property read
' runs a fresh query, and the service locator must be configured before any member is used.
Imports CommonServiceLocator
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.DataConditions.Implementations
Imports CYSADEX.Data.DataConditions.Interfaces
Imports CYSADEX.Data.Models

Public Module SpecialContolBoxStuff
    ''' <summary>
    ''' Returns power supplies whose identifier equals _sFilter exactly. The inner AndCondition
    ''' holds only that one condition.
    ''' </summary>
    Public Function GetJalleDorFilteredPowerSupply(_sFilter As String) As List(Of ELNOLOR_AccessoriesLegacy)

        ' The Type test sits in the outer AndCondition and the identifier test in a nested one.
        ' _sFilter is handed to EqualCondition unchanged, with no check for Nothing or empty text.
        Dim _whereCondition As IWhereCondition = New AndCondition(New IWhereCondition() {
                                New EqualCondition(ELNOLOR_AccessoriesLegacy.Column.Type, "power_supply"),
                                New AndCondition(New IWhereCondition() {
                                                    New EqualCondition(ELNOLOR_AccessoriesLegacy.Column.identifier, _sFilter)
                                                 })
                                })

        ' ToList runs the query at this point, so adding to or removing from the returned list
        ' does not touch the repository.
        Return ServiceLocator.Current.GetInstance(Of ITNC_AccessoriesRepository).Where(_whereCondition).OrderBy(Function(p) p.sort).ToList()

    End Function

    ''' <summary>
    ''' Returns all power supplies, without the identifier filter of GetJalleDorFilteredPowerSupply.
    ''' </summary>
    Public ReadOnly Property GetJalleDorPowerSupply As List(Of ELNOLOR_AccessoriesLegacy)
        Get
            ' The one-element AndCondition keeps the same shape as the filtered variant while
            ' testing only Type = "power_supply".
            Dim _whereCondition As IWhereCondition = New AndCondition(New IWhereCondition() {
                                New EqualCondition(ELNOLOR_AccessoriesLegacy.Column.Type, "power_supply")
                                })

            ' Because the property getter runs a query, reading GetJalleDorPowerSupply twice hits
            ' the repository twice and yields two separate lists.
            Return ServiceLocator.Current.GetInstance(Of ITNC_AccessoriesRepository).Where(_whereCondition).OrderBy(Function(p) p.sort).ToList()
        End Get
    End Property

    ''' <summary>
    ''' Controllers are split by Sub_Type: "dp" here, "tcp" in GetJalleDorTCPController. Rows with
    ''' any other sub type appear in neither.
    ''' </summary>
    Public ReadOnly Property GetJalleDorDPController As List(Of ELNOLOR_AccessoriesLegacy)
        Get
            ' A row must have Type "controller" and Sub_Type exactly "dp".
            Dim _whereCondition As IWhereCondition = New AndCondition(New IWhereCondition() {
                                New EqualCondition(ELNOLOR_AccessoriesLegacy.Column.Type, "controller"),
                                New AndCondition(New IWhereCondition() {
                                                    New EqualCondition(ELNOLOR_AccessoriesLegacy.Column.Sub_Type, "dp")
                                                 })
                                })

            ' Rows come back sorted ascending by sort. The order among rows that share a sort
            ' value is not set here.
            Return ServiceLocator.Current.GetInstance(Of ITNC_AccessoriesRepository).Where(_whereCondition).OrderBy(Function(p) p.sort).ToList()
        End Get
    End Property

    Public ReadOnly Property GetJalleDorTCPController As List(Of ELNOLOR_AccessoriesLegacy)
        Get
            ' Same shape as the DP controller query; only the Sub_Type value "tcp" differs.
            Dim _whereCondition As IWhereCondition = New AndCondition(New IWhereCondition() {
                                New EqualCondition(ELNOLOR_AccessoriesLegacy.Column.Type, "controller"),
                                New AndCondition(New IWhereCondition() {
                                                    New EqualCondition(ELNOLOR_AccessoriesLegacy.Column.Sub_Type, "tcp")
                                                 })
                                })

            Return ServiceLocator.Current.GetInstance(Of ITNC_AccessoriesRepository).Where(_whereCondition).OrderBy(Function(p) p.sort).ToList()
        End Get
    End Property

    Public ReadOnly Property GetJalleDorSwitch As List(Of ELNOLOR_AccessoriesLegacy)
        Get
            ' A bare EqualCondition with no AndCondition wrapper. Sub_Type is not checked, so
            ' every row with Type "switch" is returned.
            Dim _whereCondition As IWhereCondition = New EqualCondition(ELNOLOR_AccessoriesLegacy.Column.Type, "switch")

            Return ServiceLocator.Current.GetInstance(Of ITNC_AccessoriesRepository).Where(_whereCondition).OrderBy(Function(p) p.sort).ToList()
        End Get
    End Property

    ''' <summary>
    ''' Displays are split by Sub_Type the same way: "dp" here, "tcp" in GetJalleDorTCPDisplays.
    ''' Other sub types appear in neither.
    ''' </summary>
    Public ReadOnly Property GetJalleDorDPDisplays As List(Of ELNOLOR_AccessoriesLegacy)
        Get
            ' Type "display" with Sub_Type "dp". A display row with any other Sub_Type, an empty
            ' one included, is left out here.
            Dim _whereCondition As IWhereCondition = New AndCondition(New IWhereCondition() {
                                New EqualCondition(ELNOLOR_AccessoriesLegacy.Column.Type, "display"),
                                New AndCondition(New IWhereCondition() {
                                                    New EqualCondition(ELNOLOR_AccessoriesLegacy.Column.Sub_Type, "dp")
                                                 })
                                })

            Return ServiceLocator.Current.GetInstance(Of ITNC_AccessoriesRepository).Where(_whereCondition).OrderBy(Function(p) p.sort).ToList()
        End Get
    End Property

    Public ReadOnly Property GetJalleDorTCPDisplays As List(Of ELNOLOR_AccessoriesLegacy)
        Get
            ' Mirrors the DP display query, with Sub_Type "tcp" in place of "dp".
            Dim _whereCondition As IWhereCondition = New AndCondition(New IWhereCondition() {
                                New EqualCondition(ELNOLOR_AccessoriesLegacy.Column.Type, "display"),
                                New AndCondition(New IWhereCondition() {
                                                    New EqualCondition(ELNOLOR_AccessoriesLegacy.Column.Sub_Type, "tcp")
                                                 })
                                })

            Return ServiceLocator.Current.GetInstance(Of ITNC_AccessoriesRepository).Where(_whereCondition).OrderBy(Function(p) p.sort).ToList()
        End Get
    End Property

    ''' <summary>
    ''' Filters on Type only, like GetJalleDorSwitch, with no sub type filter.
    ''' </summary>
    Public ReadOnly Property GetJalleDorRepeater As List(Of ELNOLOR_AccessoriesLegacy)
        Get
            Dim _whereCondition As IWhereCondition = New EqualCondition(ELNOLOR_AccessoriesLegacy.Column.Type, "repeater")

            ' Every Sub_Type of repeater is returned, sorted by sort.
            Return ServiceLocator.Current.GetInstance(Of ITNC_AccessoriesRepository).Where(_whereCondition).OrderBy(Function(p) p.sort).ToList()
        End Get
    End Property

    Public ReadOnly Property GetJalleDorRelais As List(Of ELNOLOR_AccessoriesLegacy)
        Get
            ' Matches the stored Type value "relay", which is spelled differently from the
            ' property name. Renaming the property does not change the query.
            Dim _whereCondition As IWhereCondition = New EqualCondition(ELNOLOR_AccessoriesLegacy.Column.Type, "relay")

            Return ServiceLocator.Current.GetInstance(Of ITNC_AccessoriesRepository).Where(_whereCondition).OrderBy(Function(p) p.sort).ToList()
        End Get
    End Property

    Public ReadOnly Property GetJalleDorCable As List(Of ELNOLOR_AccessoriesLegacy)
        Get
            ' Returns an empty List rather than Nothing when no cable rows exist, because ToList
            ' always builds a list.
            Dim _whereCondition As IWhereCondition = New EqualCondition(ELNOLOR_AccessoriesLegacy.Column.Type, "cable")

            Return ServiceLocator.Current.GetInstance(Of ITNC_AccessoriesRepository).Where(_whereCondition).OrderBy(Function(p) p.sort).ToList()
        End Get
    End Property

    Public ReadOnly Property GetJalleDorSpecialControlBox As List(Of ELNOLOR_AccessoriesLegacy)
        Get
            ' The Type value "special_controlbox" must match the stored value for any row to be
            ' returned.
            Dim _whereCondition As IWhereCondition = New EqualCondition(ELNOLOR_AccessoriesLegacy.Column.Type, "special_controlbox")

            Return ServiceLocator.Current.GetInstance(Of ITNC_AccessoriesRepository).Where(_whereCondition).OrderBy(Function(p) p.sort).ToList()
        End Get
    End Property

End Module
