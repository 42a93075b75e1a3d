' Queries accessory rows by type_text for the special control box choices: power supplies,
' controllers, switches, displays, repeaters, relays, cables and special control boxes. Every
' member builds an IWhereCondition, resolves ITNC_AccessoriesRepository from the service locator
' at call time, runs Where and returns a new list ordered by sort ascending. Controllers and
' displays are further limited to component "dp", and the filtered power supply also matches a
' caller value. Nothing is kept between calls, so the service locator must be set up before the
' first read.
Imports CommonServiceLocator
Imports CYSADEX.Data
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.DataConditions
Imports CYSADEX.Data.DataConditions.Implementations
Imports CYSADEX.Data.DataConditions.Interfaces
Imports CYSADEX.Data.Models

Public Module SpecialContolBoxStuffff

#Region "Sepzial Control Box"

    ''' <summary>
    ''' Returns power_supply rows whose value in the column with enum value 0 equals _sFilter. The
    ''' inner AndCondition wraps only that one condition, so the outer AndCondition requires both
    ''' the type and the filter to match.
    ''' </summary>
    Public Function GetJalleDorFilteredPowerSupply(_sFilter As String) As List(Of ELNOLOR_AccessoriesLegacy)
        Dim condition As IWhereCondition =
           New AndCondition(
               CType(New EqualCondition(ELNOLOR_AccessoriesLegacy.Column.type_text, "power_supply"), IWhereCondition),
               CType(New AndCondition(
                     New EqualCondition(CType(0, ELNOLOR_AccessoriesLegacy.Column), _sFilter)),
                     IWhereCondition))

        ' The repository is resolved on each call, so a changed registration in the service
        ' locator is used from the next call on.
        Dim data = ServiceLocator.Current.GetInstance(Of ITNC_AccessoriesRepository)().Where(condition)
        ' OrderBy sorts ascending by sort and is stable, so rows with equal sort keep the order in
        ' which Where produced them. ToList gives each caller its own list, so changing it affects
        ' no other caller.
        Return data.OrderBy(Function(p) p.sort).ToList()
    End Function

    ''' <summary>
    ''' This is the unfiltered form of GetJalleDorFilteredPowerSupply and returns all
    ''' power_supply rows. Properties query again on every read, so keep the result when it is
    ''' needed more than once.
    ''' </summary>
    Public ReadOnly Property GetJalleDorPowerSupply As List(Of ELNOLOR_AccessoriesLegacy)
        Get
            ' This AndCondition has a single child, so only type_text limits the result and every
            ' power_supply row matches whatever _sFilter would have compared.
            Dim condition As IWhereCondition =
              New AndCondition(
                  CType(New EqualCondition(ELNOLOR_AccessoriesLegacy.Column.type_text, "power_supply"), IWhereCondition))

            Dim data = ServiceLocator.Current.GetInstance(Of ITNC_AccessoriesRepository)().Where(condition)
            Return data.OrderBy(Function(p) p.sort).ToList()
        End Get
    End Property

    ''' <summary>
    ''' Only controllers whose component is "dp" are returned. GetJalleDorTNCECController uses
    ''' the same filter, so change both together if the choices should stay the same.
    ''' </summary>
    Public ReadOnly Property GetJalleDorController As List(Of ELNOLOR_AccessoriesLegacy)
        Get
            Dim condition As IWhereCondition =
                    New AndCondition(
                        CType(New EqualCondition(ELNOLOR_AccessoriesLegacy.Column.type_text, "controller"), IWhereCondition),
                        CType(New AndCondition(
                              New EqualCondition(ELNOLOR_AccessoriesLegacy.Column.component, "dp")),
                              IWhereCondition))

            Dim data = ServiceLocator.Current.GetInstance(Of ITNC_AccessoriesRepository)().Where(condition)
            Return data.OrderBy(Function(p) p.sort).ToList()
        End Get
    End Property

    ''' <summary>
    ''' A bare EqualCondition with no AndCondition around it, so every switch row comes back
    ''' whatever its component, unlike controllers and displays.
    ''' </summary>
    Public ReadOnly Property GetJalleDorSwitch As List(Of ELNOLOR_AccessoriesLegacy)
        Get
            Dim condition As IWhereCondition =
                  New EqualCondition(ELNOLOR_AccessoriesLegacy.Column.type_text, "switch")

            Dim data = ServiceLocator.Current.GetInstance(Of ITNC_AccessoriesRepository)().Where(condition)
            Return data.OrderBy(Function(p) p.sort).ToList()
        End Get
    End Property

    Public ReadOnly Property GetJalleDorDPDisplays As List(Of ELNOLOR_AccessoriesLegacy)
        Get
            ' Displays follow the controller rule: type_text "display" and component "dp", so a
            ' display row with any other component is left out.
            Dim condition As IWhereCondition =
                   New AndCondition(
                       CType(New EqualCondition(ELNOLOR_AccessoriesLegacy.Column.type_text, "display"), IWhereCondition),
                       CType(New AndCondition(
                             New EqualCondition(ELNOLOR_AccessoriesLegacy.Column.component, "dp")),
                             IWhereCondition))

            Dim data = ServiceLocator.Current.GetInstance(Of ITNC_AccessoriesRepository)().Where(condition)
            Return data.OrderBy(Function(p) p.sort).ToList()
        End Get
    End Property

    Public ReadOnly Property GetJalleDorRepeater As List(Of ELNOLOR_AccessoriesLegacy)
        Get
            ' Like switches, repeaters are filtered on type_text alone, so rows of every component
            ' are included.
            Dim condition As IWhereCondition =
                New EqualCondition(ELNOLOR_AccessoriesLegacy.Column.type_text, "repeater")

            Dim data = ServiceLocator.Current.GetInstance(Of ITNC_AccessoriesRepository)().Where(condition)
            Return data.OrderBy(Function(p) p.sort).ToList()
        End Get
    End Property

    Public ReadOnly Property GetJalleDorRelais As List(Of ELNOLOR_AccessoriesLegacy)
        Get
            ' Only type_text "relay" is compared; the component column plays no part.
            Dim condition As IWhereCondition =
                    New EqualCondition(ELNOLOR_AccessoriesLegacy.Column.type_text, "relay")

            Dim data = ServiceLocator.Current.GetInstance(Of ITNC_AccessoriesRepository)().Where(condition)
            Return data.OrderBy(Function(p) p.sort).ToList()
        End Get
    End Property

    Public ReadOnly Property GetJalleDorCable As List(Of ELNOLOR_AccessoriesLegacy)
        Get
            ' Only type_text "cable" is compared, so cables of all components are returned,
            ' ordered by sort.
            Dim condition As IWhereCondition =
                    New EqualCondition(ELNOLOR_AccessoriesLegacy.Column.type_text, "cable")

            Dim data = ServiceLocator.Current.GetInstance(Of ITNC_AccessoriesRepository)().Where(condition)
            Return data.OrderBy(Function(p) p.sort).ToList()
        End Get
    End Property

    Public ReadOnly Property GetJalleDorSpecialControlBox As List(Of ELNOLOR_AccessoriesLegacy)
        Get
            ' Returns rows whose type_text is "special_controlbox", with no component filter.
            Dim condition As IWhereCondition =
                New EqualCondition(ELNOLOR_AccessoriesLegacy.Column.type_text, "special_controlbox")

            Dim data = ServiceLocator.Current.GetInstance(Of ITNC_AccessoriesRepository)().Where(condition)
            Return data.OrderBy(Function(p) p.sort).ToList()
        End Get
    End Property

#End Region

End Module
