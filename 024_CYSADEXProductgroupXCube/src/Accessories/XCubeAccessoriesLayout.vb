' Builds a panel that shows one radio group for each option of order code part "01" of an
' accessory data object, stacked in a scroll container, plus a text box bound one-way to the
' object's InfoText. InitGui must be called once the data object is available. It wires the
' binding and the property-changed handler, creates the groups, syncs their selections, sets
' translated captions and publishes a data-changed message. Whenever the model raises
' PropertyChanged, every group's selection is reset from its option's current signature. A
' selection change in any group raises RefreshOrderCodeButtons.
Namespace Accessories
Public Class XCubeAccessoriesLayout
#Region "Fields"

    Private _DataObject As Data.Accessories.XCubeAccessoryData
    Private _BindingSource As BindingSource
    ''' <summary>
    ''' Holds the same instance as _DataObject and is used as the binding source and the source of
    ''' PropertyChanged events.
    ''' </summary>
    Private _BindingData As Data.Accessories.XCubeAccessoryData

#End Region

#Region "Initializing"

    Public Sub New()
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Inits the GUI.
    ''' </summary>
    ''' <param name="dataObject">The data object.</param>
    Public Sub InitGui(ByVal dataObject As Data.Accessories.XCubeAccessoryData)
        Me._DataObject = dataObject
        Me._BindingData = dataObject

        InitDataBinding()
        InitAccessories()

        ' Runs the sync once with an empty property name, so the groups show the model's current
        ' signatures before any change is raised.
        OnBindingDataPropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(String.Empty))
        SetTranslatedTexts()

        SendProductDataChangedEvent()
    End Sub

    ''' <summary>
    ''' Sends the product data changed event.
    ''' </summary>
    Private Sub SendProductDataChangedEvent()
        CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Core.INotificationService).Publish(Of Core.DataChangedMessage)(New Core.DataChangedMessage(Me._DataObject))
    End Sub

    Private Sub InitAccessories()
        ' Groups start 8 pixels from the top, and each visible group puts the next one 8 pixels
        ' below its bottom, so hidden groups take no space. For example, a visible group 40 high
        ' at y 8 puts the next group at 56.
        Dim yPosition As Integer = 8

        For Each ooption As Core.Model.IOC.IOrderCodeOption In Me._DataObject.NewOrdercode.GetPart("01").GetOptions()

            ' Groups are read-only for product sub items and fill the group box width, leaving an
            ' 8-pixel margin on each side.
            Dim grp As New OptionRadioGroup(ooption) With {.ReadOnly = _BindingData.IsProductSubItem,
                                                           .Location = New Point(8, yPosition),
                                                           .Width = Me.grpInput.ClientSize.Width - 16,
                                                           .Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
                                                           }
            Me.OptionScrollContainer.Controls.Add(grp)
            If grp.Visible Then yPosition = grp.Bottom + 8

            AddHandler grp.SelectedSignatureChanged, AddressOf grp_SelectedSignatureChanged

        Next
    End Sub

    Private Sub grp_SelectedSignatureChanged(sender As Object, e As EventArgs)
        RaiseEvent RefreshOrderCodeButtons(Me, EventArgs.Empty)
    End Sub

#Region "Databinding"

    ''' <summary>
    ''' Inits the data bindings.
    ''' </summary>
    Private Sub InitDataBinding()
        Me._BindingSource = New BindingSource()
        Me._BindingSource.DataSource = Me._BindingData
        ' Removing the handler before adding it keeps a repeated InitGui from subscribing twice.
        RemoveHandler _BindingData.PropertyChanged, AddressOf OnBindingDataPropertyChanged
        AddHandler _BindingData.PropertyChanged, AddressOf OnBindingDataPropertyChanged

        Me.infotextRichEditTextBox.DataBindings.Clear()
        ' DataSourceUpdateMode.Never makes the binding one-way, so edits in the box are not
        ' written back to InfoText.
        Me.infotextRichEditTextBox.DataBindings.Add("Text", Me._BindingSource, "InfoText", True, System.Windows.Forms.DataSourceUpdateMode.Never)
    End Sub

    ''' <summary>
    ''' Sets the translated texts.
    ''' </summary>
    Private Sub SetTranslatedTexts()
        Dim ts = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Core.ITranslatingService)()

        Me.grpInput.Text = ts.Translate(Me._DataObject.NewOrdercode.GetPart("01").Title)
        Me.grpMediaControl.Text = ts.Translate("Application/Photo/Video")
        Me.grpResult.Text = ts.Translate("Info")

        ts = Nothing
    End Sub

    ''' <summary>
    ''' Handles the PropertyChanged event of the BindingData control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.ComponentModel.PropertyChangedEventArgs"/>
    '''  instance containing the event data.</param>
    Private Sub OnBindingDataPropertyChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs)
        ' Calls that arrive while the loop is updating groups return at once, so changes raised by
        ' setting SelectedSignature don't start another sync.
        If Me._refreshing Then Exit Sub
        Me._refreshing = True

        For Each grp In Me.OptionScrollContainer.Controls.OfType(Of OptionRadioGroup)()
            grp.SelectedSignature = grp.OrderCodeOption.CurrentSignature
        Next
        Me._refreshing = False
    End Sub

#End Region

#Region "Supress - infinite propertychanged events"
    Private _refreshing As Boolean = False
#End Region

    Public Event RefreshOrderCodeButtons As EventHandler

End Class
End Namespace
