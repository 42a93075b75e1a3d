' Shows one order-code option as a captioned group of radio buttons, one per signature of that
' option that is not Disabled. The constructor stores the option and calls Init, which hides the
' control for an option that is not accessible. Otherwise Init fills the radio group through
' UIConverter and sizes the group to fit the items. Selecting a button makes that signature
' current on the option and raises SelectedSignatureChanged. SelectedSignature can also be set
' from code to pre-select an item or to clear the selection. UIConverter turns each signature into
' a radio item: it holds a translated caption, the signature itself as its value, and an enabled
' flag set only for accessible signatures.
Partial Public Class OptionRadioGroup
    Inherits DevExpress.XtraEditors.GroupControl

#Region "Members"
    ''' <summary>
    ''' Added to components in the constructor so it is disposed together with this control.
    ''' </summary>
    Private WithEvents RadioGroup As New DevExpress.XtraEditors.RadioGroup
#End Region

#Region "Construction"
    Public Sub New(ByVal orderCodeOption As Core.Model.IOC.IOrderCodeOption)
        InitializeComponent()
        Me.components.Add(RadioGroup)
        Me._OrderCodeOption = orderCodeOption
        Init()
    End Sub
#End Region

#Region "Properties"
    <System.ComponentModel.BrowsableAttribute(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property OrderCodeOption As Core.Model.IOC.IOrderCodeOption

    <System.ComponentModel.BrowsableAttribute(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property SelectedSignature As Core.Model.IOC.ISignature
        Set(value As Core.Model.IOC.ISignature)
            Me._SelectedSignature = value
            If value Is Nothing Then
                Me.RadioGroup.SelectedIndex = -1
                Exit Property
            End If
            ' Items carry their signature as Value, so assigning the signature as EditValue
            ' selects the matching item.
            Me.RadioGroup.EditValue = Me._SelectedSignature
        End Set
        Get
            Return Me._SelectedSignature
        End Get
    End Property
    Private _SelectedSignature As Core.Model.IOC.ISignature

    <System.ComponentModel.BrowsableAttribute(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property [ReadOnly] As Boolean
        Set(value As Boolean)
            Me.RadioGroup.Properties.ReadOnly = value
        End Set
        Get
            Return Me.RadioGroup.Properties.ReadOnly
        End Get
    End Property

#End Region

#Region "Methods"
    Private Sub Init()

        If Not _OrderCodeOption.AccessState = Core.Model.Enumeration.AccessState.Accessible Then
            Me.Visible = False
            Exit Sub
        End If

        Me.Text = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Core.ITranslatingService).Translate(_OrderCodeOption.Title)

        With Me.RadioGroup
            .Properties.Items.BeginUpdate()
            .BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
            .BackColor = Color.Transparent
            .Parent = Me
            .Properties.Items.Clear()
            ' Disabled signatures are left out entirely; other non-accessible ones are still
            ' listed but appear disabled.
            .Properties.Items.AddRange(_OrderCodeOption.GetSignatures.Where(Function(i As Core.Model.IOC.ISignature) Not i.State = Core.Model.Enumeration.AccessStateSignature.Disabled).ToList().
                                       ConvertAll(UIConverter.Signature2RadioGroupItem).ToArray())
            ' The parent height minus its display rectangle height leaves the caption and border
            ' area, and 24 pixels per item are added on top. For example, three items give 72
            ' pixels of content.
            .Parent.Height = .Parent.Height - .Parent.DisplayRectangle.Height + (24 * .Properties.Items.Count)
            .Properties.Items.EndUpdate()
            .Dock = DockStyle.Fill
            .Name = "rbtOptions"
        End With

    End Sub

    Private Sub RadioGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles RadioGroup.SelectedIndexChanged
        ' EditValue is the selected item's signature, or Nothing after clearing, and it is pushed
        ' to the option before listeners are told.
        Me._SelectedSignature = TryCast(Me.RadioGroup.EditValue, Core.Model.IOC.ISignature)
        _OrderCodeOption.SetCurrent(Me._SelectedSignature)
        RaiseEvent SelectedSignatureChanged(Me, EventArgs.Empty)
    End Sub

    Public Event SelectedSignatureChanged As EventHandler
#End Region

End Class

Public NotInheritable Class UIConverter

    Public Shared Signature2RadioGroupItem As New Converter(Of Core.Model.IOC.ISignature, DevExpress.XtraEditors.Controls.RadioGroupItem)(AddressOf GetRadioGroupItem)

    Private Shared Function GetRadioGroupItem(sig As Core.Model.IOC.ISignature) As DevExpress.XtraEditors.Controls.RadioGroupItem
        Dim langService As Core.ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Core.ITranslatingService)
        Dim result As New DevExpress.XtraEditors.Controls.RadioGroupItem

        ' With no presentation, or one equal to the title, only the translated title is shown;
        ' otherwise the presentation is appended in parentheses.
        If String.IsNullOrEmpty(sig.Presentation) Then
            result.Description = langService.Translate(sig.Title.Replace("/n", vbNewLine))
        Else
            If sig.Presentation.Equals(sig.Title) Then
                result.Description = langService.Translate(sig.Title.Replace("/n", vbNewLine))
            Else
                ' Here "/n" is replaced after translation. For example, title "A" with
                ' presentation "B" gives the translated "A" followed by "  (B)".
                result.Description = langService.Translate(sig.Title).Replace("/n", vbNewLine) & "  (" & sig.Presentation & ")"
            End If
        End If

        result.Value = sig
        ' Only accessible signatures can be picked.
        result.Enabled = sig.State = Core.Model.Enumeration.AccessStateSignature.Accessible
        Return result
    End Function

End Class
