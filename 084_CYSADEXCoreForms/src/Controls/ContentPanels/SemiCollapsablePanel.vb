' A user control held at one of two fixed sizes, ExpandedSize or CollapsedSize, and toggled by
' clicking an expander image. Its caption is shown on an inner group control and its editable
' children go in ContentArea. The designer exposes ContentArea so controls can be dropped into it
' at design time. Toggling Expanded swaps the expander image, resizes the control and any hosting
' LayoutControl through SetPreferredSize, then raises ExpansionChanged.
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Windows.Forms.Design
Imports DevExpress.XtraEditors
Imports DevExpress.XtraLayout

Namespace Controls.ContentPanels

    ''' <summary>
    ''' Usercontrol SemiCollapsablePanel: Designer 
    ''' </summary>
    Public Class SemiCollapsablePanelDesigner : Inherits ParentControlDesigner
        ''' <summary>
        ''' Registering ContentArea with EnableDesignMode makes it a design surface of its own, so
        ''' dropped controls land inside it rather than on the panel. Together with the Content
        ''' serialization on ContentArea, they are written to the designer code of the form that
        ''' uses the panel.
        ''' </summary>
        Public Overrides Sub Initialize(ByVal comp As IComponent)
            MyBase.Initialize(comp)
            Dim control As SemiCollapsablePanel = DirectCast(comp, SemiCollapsablePanel)
            Me.EnableDesignMode(control.ContentArea, "ContentArea")
        End Sub
    End Class

    ''' <summary>
    ''' Usercontrol SemiCollapsablePanel
    ''' </summary>
    <Designer(GetType(SemiCollapsablePanelDesigner))> _
    Public Class SemiCollapsablePanel : Inherits System.Windows.Forms.UserControl


#Region "Expansion Changed eventhandler"
        Public Event ExpansionChanged(ByVal sender As SemiCollapsablePanel, ByVal expanded As Boolean)

#End Region

#Region "Public methods - Properties"

        ''' <summary>
        ''' Minimum and maximum both return the size for the current state, which pins the control
        ''' to exactly that size, and assignments are discarded. With ExpandedSize 300x200 and
        ''' CollapsedSize 300x24, a collapsed panel has both at 300x24.
        ''' </summary>
        Public Overrides Property MaximumSize() As System.Drawing.Size
            Get
                If _Expanded Then
                    Return _ExpandedSize
                Else
                    Return _CollapsedSize
                End If
            End Get
            Set(ByVal value As System.Drawing.Size)

            End Set
        End Property

        Public Overrides Property MinimumSize() As System.Drawing.Size
            Get
                If _Expanded Then
                    Return _ExpandedSize
                Else
                    Return _CollapsedSize
                End If
            End Get
            Set(ByVal value As System.Drawing.Size)

            End Set
        End Property

        Public Overrides Property Text() As String
            Get
                Return gcSemiCollapsablePanel.Text
            End Get
            Set(ByVal value As String)
                gcSemiCollapsablePanel.Text = value
            End Set
        End Property

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
        Public ReadOnly Property ContentArea() As DevExpress.XtraEditors.PanelControl
            Get
                Return pcContentArea
            End Get
        End Property


        ''' <summary>
        ''' Changing ExpandedSize or CollapsedSize does not resize the control; the new size takes
        ''' effect at the next toggle or SetPreferredSize call.
        ''' </summary>
        <Browsable(True)> _
        Public Property ExpandedSize() As System.Drawing.Size
            Get
                Return _ExpandedSize
            End Get
            Set(ByVal value As System.Drawing.Size)
                _ExpandedSize = value
            End Set
        End Property

        <Browsable(True)> _
        Public Property CollapsedSize() As System.Drawing.Size
            Get
                Return _CollapsedSize
            End Get
            Set(ByVal value As System.Drawing.Size)
                _CollapsedSize = value
            End Set
        End Property

        <Browsable(True)> _
        Public Property Expanded() As Boolean
            Get
                Return _Expanded
            End Get
            Set(ByVal Value As Boolean)
                ' Assigning the current value does nothing, so ExpansionChanged fires only on a
                ' real change, after the image and size are updated.
                If (_Expanded <> Value) Then
                    _Expanded = value
                    peExpander.EditValue = If(_Expanded, My.Resources.GroupButtonOpen, My.Resources.GroupButtonClosed)
                    SetPreferredSize()
                    RaiseEvent ExpansionChanged(Me, _Expanded)
                End If
            End Set
        End Property
#End Region

        Private _ExpandedSize As New System.Drawing.Size(0, 0)
        Private _CollapsedSize As New System.Drawing.Size(0, 0)
        Private _Expanded As Boolean = True

#Region "Eventhandlers"
        Public Sub New()
            InitializeComponent()
            SetPreferredSize()
        End Sub

        Private Sub peExpander_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles peExpander.Click
            Expanded = Not Expanded
        End Sub
#End Region

#Region "Private Methods"
        ''' <summary>
        ''' Sizing reads MaximumSize, so the control takes the size for its current expansion state.
        ''' </summary>
        Private Sub SetPreferredSize()
            Dim layoutCtrl As LayoutControl = TryCast(Me.Parent, LayoutControl)

            'Prevent this control getting clipped when expanded, even if there is not
            'enough space to show it in full
            Me.Size = Me.MaximumSize

            'A LayoutControl, when set for automatic sizing in the container, will unexpectedly
            'ignore the MinimumSize and MaximumSize properties. THe following line prevents a LayoutControl
            'from using an Group3.Size value that is outside these bounds. See also:
            'http://www.devexpress.com/Support/Center/p/E2923.aspx
            If (layoutCtrl IsNot Nothing) Then layoutCtrl.Size = Me.MaximumSize
        End Sub


#End Region

    End Class

End Namespace
