Imports CYSADEX.Core
Imports System.Runtime.Serialization
Imports CommonServiceLocator

<Serializable(), DataContract()>
Public Class ComfortNormCategory

    ''' <summary>
    ''' This constant is used as the key. The entry's displayed name becomes "&lt;" plus the
    ''' translated "without" plus "&gt;".
    ''' </summary>
    Public Const Undefined As String = "<without>"
    Public Const CategoryI As String = "EN15251 Category I"
    Public Const CategoryII As String = "EN15251 Category II"
    Public Const CategoryIII As String = "EN15251 Category III"
    Public Const CategoryIV As String = "EN15251 Category IV"

    <DataMember()>
    Public Property Key As String

    <DataMember()>
    Public Property Name As String

    <DataMember()>
    Public Property Value As MinMaxValue

    Public Overrides Function ToString() As String
        Return Name
    End Function
End Class

Public Class ComfortNormCategoryFactory

    Public Shared Function Create() As List(Of ComfortNormCategory)
        Dim translator = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim categories = New List(Of ComfortNormCategory)
        categories.AddRange(New ComfortNormCategory() {
            New ComfortNormCategory() With {.Key = ComfortNormCategory.Undefined, .Name = ComfortNormCategory.Undefined, .Value = New MinMaxValue(0.29, 0.1, 0.5)},
            New ComfortNormCategory() With {.Key = ComfortNormCategory.CategoryI, .Name = ComfortNormCategory.CategoryI, .Value = New MinMaxValue(0.14, 0.1, 0.15)},
            New ComfortNormCategory() With {.Key = ComfortNormCategory.CategoryII, .Name = ComfortNormCategory.CategoryII, .Value = New MinMaxValue(0.21, 0.15, 0.21)},
            New ComfortNormCategory() With {.Key = ComfortNormCategory.CategoryIII, .Name = ComfortNormCategory.CategoryIII, .Value = New MinMaxValue(0.29, 0.2, 0.29)},
            New ComfortNormCategory() With {.Key = ComfortNormCategory.CategoryIV, .Name = ComfortNormCategory.CategoryIV, .Value = New MinMaxValue(0.29, 0.29, Double.NaN)}
        })

        For Each category In categories
            ' The comparison relies on the names still equalling their keys at this point, before
            ' any translation is applied.
            If category.Name.Equals(ComfortNormCategory.Undefined) Then
                category.Name = String.Format("<{0}>", translator.Translate("without"))
            Else
                category.Name = translator.Translate(category.Name)
            End If
        Next

        Return categories
    End Function

    Public Shared Function GetComfortNormCategoryByKey(key As String) As ComfortNormCategory
        ' Returns Nothing when no category has the given key.
        Return Create().FirstOrDefault(Function(c) c.Key = key)
    End Function
End Class
