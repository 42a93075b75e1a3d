Public Class DBObjectHelper

	Public Shared Function asBoolean(ByVal row As DataRow, ByVal columnName As String) As Boolean
		' A missing row or DBNull counts as True. Otherwise only text equal to "true" in any
		' case counts, so "1" gives False.
		If row Is Nothing Then Return True
		If IsDBNull(row.Item(columnName)) Then Return True
		Return row.Item(columnName).ToString.ToLower.Equals("true")
	End Function

	Public Shared Function asString(ByVal row As DataRow, ByVal columnName As String) As String
		' A missing row or DBNull gives Nothing. Otherwise the value is converted implicitly
		' to String.
		If row Is Nothing Then Return Nothing
		If IsDBNull(row.Item(columnName)) Then Return Nothing
		Return row.Item(columnName)
	End Function


End Class
