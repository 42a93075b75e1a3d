Imports CommonServiceLocator
Imports CYSADEX.Data
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.DataConditions
Imports CYSADEX.Data.DataConditions.Implementations
Imports CYSADEX.Data.DataConditions.Interfaces
Imports CYSADEX.Data.Models
''' <summary>
''' Easy control queries. Each call returns a new list sorted ascending by sort, and no match
''' gives an empty list.
''' </summary>
Public Module ELNOLOREasyControlll
#Region "JalleDorEasyControll Daten Bereich"

    ''' <summary>
    ''' Same filter as GetJalleDorController. Keep both in step if the controller choice should
    ''' match.
    ''' </summary>
    Public Function GetJalleDorTNCECController() As List(Of ELNOLOR_AccessoriesLegacy)
        Dim condition As IWhereCondition =
                New AndCondition(
                    CType(New EqualCondition(ELNOLOR_AccessoriesLegacy.Column.type_text, "controller"), IWhereCondition),
                    CType(New AndCondition(
                          New EqualCondition(ELNOLOR_AccessoriesLegacy.Column.component, "dp")),
                          IWhereCondition))

        Dim data = ServiceLocator.Current.GetInstance(Of ITNC_AccessoriesRepository)().Where(condition)
        Return data.OrderBy(Function(p) p.sort).ToList()
    End Function

    ''' <summary>
    ''' All easy control queries require type_text "elnolor_ec" and differ only in component. A row
    ''' therefore appears in at most one of these lists, decided by its component value.
    ''' </summary>
    Public Function GetJalleDorTNCEC() As List(Of ELNOLOR_AccessoriesLegacy)
        Dim condition As IWhereCondition =
                New AndCondition(
                    CType(New EqualCondition(ELNOLOR_AccessoriesLegacy.Column.type_text, "elnolor_ec"), IWhereCondition),
                    CType(New AndCondition(
                          New EqualCondition(ELNOLOR_AccessoriesLegacy.Column.component, "elnolor_ec")),
                          IWhereCondition))

        Dim data = ServiceLocator.Current.GetInstance(Of ITNC_AccessoriesRepository)().Where(condition)
        Return data.OrderBy(Function(p) p.sort).ToList()
    End Function

    ''' <summary>
    ''' Loose components are the rows with component "elnolor_ec_loose_components".
    ''' </summary>
    Public Function GetJalleDorELNOLOREasyControlLooseComponents() As List(Of ELNOLOR_AccessoriesLegacy)
        Dim condition As IWhereCondition =
                New AndCondition(
                    CType(New EqualCondition(ELNOLOR_AccessoriesLegacy.Column.type_text, "elnolor_ec"), IWhereCondition),
                    CType(New AndCondition(
                          New EqualCondition(ELNOLOR_AccessoriesLegacy.Column.component, "elnolor_ec_loose_components")),
                          IWhereCondition))

        Dim data = ServiceLocator.Current.GetInstance(Of ITNC_AccessoriesRepository)().Where(condition)
        Return data.OrderBy(Function(p) p.sort).ToList()
    End Function

    ''' <summary>
    ''' Loose displays are the rows with component "elnolor_ec_display".
    ''' </summary>
    Public Function GetJalleDorELNOLOREasyControlLooseDisplay() As List(Of ELNOLOR_AccessoriesLegacy)
        Dim condition As IWhereCondition =
               New AndCondition(
                   CType(New EqualCondition(ELNOLOR_AccessoriesLegacy.Column.type_text, "elnolor_ec"), IWhereCondition),
                   CType(New AndCondition(
                         New EqualCondition(ELNOLOR_AccessoriesLegacy.Column.component, "elnolor_ec_display")),
                         IWhereCondition))

        Dim data = ServiceLocator.Current.GetInstance(Of ITNC_AccessoriesRepository)().Where(condition)
        Return data.OrderBy(Function(p) p.sort).ToList()
    End Function

#End Region


End Module
