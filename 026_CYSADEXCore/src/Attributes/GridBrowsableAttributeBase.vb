' Property attributes that carry grid-column metadata as public fields. The base class fixes the
' defaults a column starts with, and attribute arguments can override any of them. The derived
' class adds a display unit, a precision and a format string. From these it builds a standard
' numeric format string. Neither class reads or validates its fields, so consumers decide what
' each field means.
Imports CYSADEX.Core.Attributes
Imports CYSADEX.Core.CYSADEXGlobalization

Namespace Attributes
    <AttributeUsage(AttributeTargets.Property)>
    Public Class GridBrowsableAttributeBase
        Inherits Attribute

        Public Id As String
		Public ColumnRank As Integer
		Public State As System.ComponentModel.EditorBrowsableState
        Public FieldName As String
        Public ColumnName As String
        Public DisplayName As String
        Public Type As Type
		Public AllowSummary As Boolean
		Public GroupSeparators As Boolean

		Public Simple As Boolean

		Public FormatType As FormatType

		''' <summary>
		''' A new column defaults to a visible numeric Double with group separators on and summaries
		''' off. ColumnRank starts at 0 and the string fields start as Nothing, until named
		''' attribute arguments set them.
		''' </summary>
		Public Sub New(ByVal id As String)

			Me.Id = id
			Me.Type = GetType(Double)
			Me.State = System.ComponentModel.EditorBrowsableState.Always
			Me.Simple = False
			Me.AllowSummary = False
			Me.GroupSeparators = True

			Me.FormatType = Core.Attributes.FormatType.Numeric

		End Sub

    End Class



    <AttributeUsage(AttributeTargets.Property)>
    Public Class GridBrowsableAttribute
        Inherits GridBrowsableAttributeBase

        Public DisplayUnit As CYSADEXGlobalization.eUnit
        Public Precision As Integer
        Public FormatString As String

        Public Sub New(ByVal id As String)
            MyBase.New(id)

            InitializeDefaultValues()

        End Sub

        Private Sub InitializeDefaultValues()
            Me.Precision = 2
            Me.FormatString = "n"
            Me.DisplayUnit = CYSADEXGlobalization.eUnit.None
        End Sub

        ''' <summary>
        ''' Only GroupSeparators and Precision decide the result; FormatString is ignored. With the
        ''' defaults (True, 2) this returns "N2", so 1234.5 prints with grouping and two decimals.
        ''' With separators off it returns "F2", which prints 1234.50 with no grouping.
        ''' </summary>
        Public Function GetFormatString() As String
            If GroupSeparators Then
                Return "N" & Precision.ToString.Trim
            Else
                Return "F" & Precision.ToString.Trim
            End If
        End Function
    End Class
End Namespace
