' Property attribute carrying a column display name and a unit. The name is fixed by the
' constructor. The unit starts as eUnit.None and stays settable afterward. At most one may be
' applied per property, and attribute lookups that ask for inherited attributes also find it on
' overriding properties.
Namespace Attributes
    <AttributeUsage(AttributeTargets.Property, AllowMultiple:=False, Inherited:=True)>
    Public Class GridDisplayNameAttibute
        Inherits Attribute

        Private _DisplayName As String
        ''' <summary>
        ''' Only this value can change after construction; the display name is read-only.
        ''' </summary>
        Private _DisplayUnit As CYSADEXGlobalization.eUnit = CYSADEXGlobalization.eUnit.None

        Public Sub New(ByVal displayName As String)
            MyBase.New()

            _DisplayName = displayName

        End Sub

        Public ReadOnly Property DisplayName() As String
            Get
                Return _DisplayName
            End Get
        End Property

        Public Property DisplayUnit() As CYSADEXGlobalization.eUnit
            Get
                Return _DisplayUnit
            End Get
            Set(ByVal value As CYSADEXGlobalization.eUnit)
                _DisplayUnit = value
            End Set
        End Property

    End Class
End Namespace
