' Shows a picture of the unit chosen by two values, operating side and heat recovery type. Each
' property setter redraws at once, and the constructor draws once with the defaults. Text,
' BackgroundImage and BackgroundImageLayout are hidden from the designer and from serialization,
' because DrawImage sets the image and layout itself.
Imports System.ComponentModel
Public Class HeatRecoveryOperatingSideImage

#Region "Member-Fields"

    ''' <summary>
    ''' The defaults A and R make the constructor's first DrawImage pick XCUBE_R_R.
    ''' </summary>
    Private _OperatingSide As Data.OperatingSide = Data.OperatingSide.A
    Private _HeatRecoveryType As Data.HeatRecoveryType = Data.HeatRecoveryType.R

#End Region

    ''' <summary>
    ''' Creates a new instance of the <see cref="HeatRecoveryOperatingSideImage"/> class.
    ''' </summary>
    Public Sub New()

        MyBase.New()

        Me.InitializeComponent()

        Me.DrawImage()

    End Sub

#Region "Properties"

    Public Property OperatingSide As Data.OperatingSide

        Get

            Return Me._OperatingSide

        End Get

        Set(value As Data.OperatingSide)

            Me._OperatingSide = value
            Me.DrawImage()

        End Set

    End Property

    Public Property HeatRecoveryType As Data.HeatRecoveryType

        Get

            Return Me._HeatRecoveryType

        End Get

        Set(value As Data.HeatRecoveryType)

            Me._HeatRecoveryType = value
            Me.DrawImage()

        End Set

    End Property


    ''' <summary>
    ''' The default 90×120 size suits portrait images. With Zoom layout, any size keeps the image's
    ''' aspect ratio.
    ''' </summary>
    Protected Overrides ReadOnly Property DefaultSize As Size
        Get
            Return New Size(90, 120)
        End Get
    End Property

    <Browsable(False)>
    <EditorBrowsable(EditorBrowsableState.Never)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Overrides Property Text As String = String.Empty

#End Region
    <Browsable(False)>
    <EditorBrowsable(EditorBrowsableState.Never)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Overrides Property BackgroundImageLayout As ImageLayout
        Get
            Return MyBase.BackgroundImageLayout
        End Get
        Set(value As ImageLayout)
            MyBase.BackgroundImageLayout = value
        End Set
    End Property

    <Browsable(False)>
    <EditorBrowsable(EditorBrowsableState.Never)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Overrides Property BackgroundImage As Image
        Get
            Return MyBase.BackgroundImage
        End Get
        Set(value As Image)
            MyBase.BackgroundImage = value
        End Set
    End Property

#Region "Private"
    ''' <summary>
    ''' Operating side A selects the *_R resources and B the *_L ones. Heat recovery type R or P
    ''' selects the XCUBE_R_ or XCUBE_P_ prefix, e.g. side B with type P gives XCUBE_P_L. Any other
    ''' combination leaves the current image in place. Layout is reset to Zoom on every call.
    ''' </summary>
    Private Sub DrawImage()

        Me.BackgroundImageLayout = ImageLayout.Zoom

        If Me._OperatingSide = Data.OperatingSide.A Then

            If Me._HeatRecoveryType = Data.HeatRecoveryType.R Then

                Me.BackgroundImage = My.Resources.XCUBE_R_R

            ElseIf Me._HeatRecoveryType = Data.HeatRecoveryType.P Then

                Me.BackgroundImage = My.Resources.XCUBE_P_R

            End If


        ElseIf Me._OperatingSide = Data.OperatingSide.B Then

            If Me._HeatRecoveryType = Data.HeatRecoveryType.R Then

                Me.BackgroundImage = My.Resources.XCUBE_R_L

            ElseIf Me._HeatRecoveryType = Data.HeatRecoveryType.P Then

                Me.BackgroundImage = My.Resources.XCUBE_P_L

            End If


        End If

    End Sub

#End Region

End Class
