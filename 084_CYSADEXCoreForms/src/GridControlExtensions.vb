' Extension methods that set up DevExpress grid columns from attributes on the bound row type's
' properties. Each Apply method gets the row type through GetRowType, finds the property whose
' name equals the column's FieldName, and applies the caption, visibility, editability or number
' format. ApplyAllAttributes switches the filter popup to a checked list and then runs all four.
' The column must already belong to a view whose DataSource is set.
Imports CYSADEX.Core.Attributes
Imports Tools
Imports CommonServiceLocator
Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports DevExpress.Data
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports CYSADEX.Core.Extensions

<CYSADEX.Core.Extensions.HideModuleName()>
Public Module GridControlExtensions

    <Extension()>
    Public Sub ApplyAllAttributes(ByVal self As GridColumn)
        self.OptionsFilter.FilterPopupMode = FilterPopupMode.CheckedList
        self.ApplyDisplayName()
        self.ApplyBrowsable()
        self.ApplyEditable()
        self.ApplyDataFormat()
    End Sub

    <Extension>
    Public Sub ApplyBrowsable(ByVal self As GridColumn)
        For Each pi As PropertyInfo In self.View.GetRowType().GetProperties().Where(Function(i) i.Name = self.FieldName)
            For Each attr As GridBrowsableAttribute In pi.GetAllAttributes(Of GridBrowsableAttribute)()
                ' Always shows the column. Advanced hides it but keeps it in the customization
                ' form. Never hides it from both. If there are several attributes, the last one
                ' read wins.
                self.Visible = (attr.State = System.ComponentModel.EditorBrowsableState.Always)
                self.OptionsColumn.ShowInCustomizationForm = (attr.State <> System.ComponentModel.EditorBrowsableState.Never)
            Next
        Next
    End Sub

    <Extension>
    Public Sub ApplyEditable(ByVal self As GridColumn)
        ' Columns start read-only and not editable, so only a property marked editable becomes
        ' editable.
        self.OptionsColumn.ReadOnly = True
        self.OptionsColumn.AllowEdit = False

        For Each pi As PropertyInfo In self.View.GetRowType().GetProperties().Where(Function(i) i.Name = self.FieldName)
            For Each attr As GridEditableAttribute In pi.GetAllAttributes(Of GridEditableAttribute)()
                self.OptionsColumn.ReadOnly = (Not attr.Editable)
                self.OptionsColumn.AllowEdit = attr.Editable
            Next
        Next
    End Sub

    <Extension>
    Public Sub ApplyDataFormat(ByVal self As GridColumn)
        For Each pi As Reflection.PropertyInfo In self.View.GetRowType().GetProperties().Where(Function(i) i.Name = self.FieldName)
            self.ApplyDataFormat(pi)
        Next
    End Sub

    <Extension>
    Public Sub ApplyDataFormat(ByVal self As GridColumn, ByVal pi As PropertyInfo)
        For Each attr As FormattableDataAttribute In pi.GetAllAttributes(Of FormattableDataAttribute)()
            self.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
            ' The attribute's format string is wrapped as a composite placeholder, so N2 becomes
            ' {0:N2}.
            self.DisplayFormat.FormatString = "{0:" & attr.GetFormatString() & "}"
            If attr.AllowSummary Then
                self.SummaryItem.SummaryType = SummaryItemType.Sum
                self.SummaryItem.DisplayFormat = self.DisplayFormat.FormatString
                ' Summing adds both a column footer sum and a group summary in the same format.
                ' The cast needs the view to be a GridView.
                CType(self.View, GridView).GroupSummary.Add(New GridGroupSummaryItem(SummaryItemType.Sum, self.FieldName, self, self.DisplayFormat.FormatString))
            End If
        Next
    End Sub

    <Extension>
    Public Sub ApplyDisplayName(ByVal self As GridColumn, ByVal pi As PropertyInfo)
        For Each attr As GridDisplayNameAttibute In pi.GetAllAttributes(Of GridDisplayNameAttibute)()
            Dim tls As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
            Dim unitString As String = String.Empty
            ' A bracketed unit is added only when one is set. For example, a translated Length
            ' with unit text mm gives Length [mm].
            If attr.DisplayUnit <> CYSADEXGlobalization.eUnit.None Then
                unitString = " [" & Tools.UnitsHelper.ActualUnit(attr.DisplayUnit) & "]"
            End If
            self.Caption = tls.Translate(attr.DisplayName) & unitString
        Next
    End Sub

    <Extension>
    Public Sub ApplyDisplayName(ByVal self As GridColumn)
        For Each pi As PropertyInfo In self.View.GetRowType().GetProperties().Where(Function(i) i.Name = self.FieldName)
            self.ApplyDisplayName(pi)
        Next
    End Sub

    <Extension>
    Public Function GetRowType(ByVal self As ColumnView) As Type
        Dim t As Type = self.DataSource.GetType()
        ' A generic list such as List(Of Order) yields Order. Any other data source yields its own
        ' type, whose properties are then matched against field names. DataSource must not be
        ' Nothing.
        If t.GetInterfaces.Contains(GetType(IList)) AndAlso t.IsGenericType Then
            Return t.GetGenericArguments().First()
        Else
            Return t
        End If
    End Function


End Module
