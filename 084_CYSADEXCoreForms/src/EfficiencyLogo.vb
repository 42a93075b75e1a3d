''' <summary>
''' Shows the energy-efficiency label of an air-handling unit for the class set in Class. A class
''' without a label picture shows nothing.
''' </summary>
Public Class EfficiencyLogo
    Inherits Control

    Private _Class As EfficiencyClass = EfficiencyClass.None

    Public Sub New()
        SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.ResizeRedraw, True)
        BackgroundImageLayout = ImageLayout.Zoom
    End Sub

    Public Property [Class] As EfficiencyClass
        Get
            Return _Class
        End Get
        Set(value As EfficiencyClass)
            _Class = value
            BackgroundImage = GetLabel(value)
        End Set
    End Property

    Private Shared Function GetLabel(value As EfficiencyClass) As Image
        Select Case value
            Case EfficiencyClass.APlus
                Return My.Resources.EfficencyImages.GUT_RLT_Effizienzklasse_A__7c
            Case EfficiencyClass.A
                Return My.Resources.EfficencyImages.GUT_RLT_Effizienzklasse_A_7c
            Case EfficiencyClass.B
                Return My.Resources.EfficencyImages.GUT_RLT_Effizienzklasse_B_7c
            Case Else
                Return Nothing
        End Select
    End Function

End Class
