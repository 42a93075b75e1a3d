' Loads the easy-control accessory lists for this product group from the accessories repository.
' Each public function builds an equality filter on the cat1 and cat2 columns and resolves
' ITNC_AccessoriesRepository from the current service locator at call time. It then returns the
' matching rows, sorted ascending by their sort value, as a new list. The functions share no state
' and may be called in any order, but each needs that repository registered with the service
' locator.
Imports CommonServiceLocator
Imports CYSADEX.Data
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.Models
Public Module ELNOLOREasyControl

    ''' <summary>
    ''' Controllers are the only list with cat1 "controller" rather than "elnolor_ec"; cat2 "dp" narrows
    ''' it further.
    ''' </summary>
    Public Function GetJalleDorTNCECController() As List(Of ELNOLOR_AccessoriesLegacy)

        ' The inner AndCondition wraps only the cat2 test, so a row matches when cat1 is
        ' "controller" and cat2 is "dp".
        Dim filter As DataConditions.Interfaces.IWhereCondition = New DataConditions.Implementations.AndCondition(
                    New DataConditions.Implementations.EqualCondition(ELNOLOR_AccessoriesLegacy.Column.cat1, "controller"),
                    New DataConditions.Implementations.AndCondition(
                        New DataConditions.Implementations.EqualCondition(ELNOLOR_AccessoriesLegacy.Column.cat2, "dp")))

        ' The repository is looked up again on every call rather than cached. ToList materializes
        ' the ordered query, so callers get an independent list that later repository changes do
        ' not alter.
        Return CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITNC_AccessoriesRepository).Where(filter).OrderBy(Function(p) p.sort).ToList()

    End Function
    ''' <summary>
    ''' Base units use "elnolor_ec" as both cat1 and cat2; the other easy-control lists share this cat1
    ''' and differ only in cat2.
    ''' </summary>
    Public Function GetJalleDorTNCEC() As List(Of ELNOLOR_AccessoriesLegacy)
        ' Both columns must equal "elnolor_ec"; rows whose cat1 matches but whose cat2 names a
        ' sub-list are excluded.
        Dim filter As DataConditions.Interfaces.IWhereCondition = New DataConditions.Implementations.AndCondition(
          New DataConditions.Implementations.EqualCondition(ELNOLOR_AccessoriesLegacy.Column.cat1, "elnolor_ec"),
          New DataConditions.Implementations.AndCondition(
              New DataConditions.Implementations.EqualCondition(ELNOLOR_AccessoriesLegacy.Column.cat2, "elnolor_ec")))
        ' Ordering by sort keeps the catalogue order stored in the data, not the insertion order.
        Return CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITNC_AccessoriesRepository).Where(filter).OrderBy(Function(p) p.sort).ToList()
    End Function

    ''' <summary>
    ''' Returns loose components: rows with cat1 "elnolor_ec" and cat2
    ''' "elnolor_ec_loose_components", sorted by sort.
    ''' </summary>
    Public Function GetJalleDorELNOLOREasyControlLooseComponents() As List(Of ELNOLOR_AccessoriesLegacy)
        Dim filter As DataConditions.Interfaces.IWhereCondition = New DataConditions.Implementations.AndCondition(
              New DataConditions.Implementations.EqualCondition(ELNOLOR_AccessoriesLegacy.Column.cat1, "elnolor_ec"),
              New DataConditions.Implementations.AndCondition(
                  New DataConditions.Implementations.EqualCondition(ELNOLOR_AccessoriesLegacy.Column.cat2, "elnolor_ec_loose_components")))
        Return CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITNC_AccessoriesRepository).Where(filter).OrderBy(Function(p) p.sort).ToList()
    End Function
    ''' <summary>
    ''' Displays are told apart from the other easy-control lists by cat2 "elnolor_ec_display" alone.
    ''' </summary>
    Public Function GetJalleDorELNOLOREasyControlLooseDisplay() As List(Of ELNOLOR_AccessoriesLegacy)
        Dim filter As DataConditions.Interfaces.IWhereCondition = New DataConditions.Implementations.AndCondition(
            New DataConditions.Implementations.EqualCondition(ELNOLOR_AccessoriesLegacy.Column.cat1, "elnolor_ec"),
            New DataConditions.Implementations.AndCondition(
                New DataConditions.Implementations.EqualCondition(ELNOLOR_AccessoriesLegacy.Column.cat2, "elnolor_ec_display")))
        ' Uses the same lookup and ordering as the other lists, so the result is empty when no
        ' display rows exist.
        Return CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITNC_AccessoriesRepository).Where(filter).OrderBy(Function(p) p.sort).ToList()

    End Function
End Module
