' Shows and edits the accessory choice of an order code, taken from option "01" of part "01" of
' the data object's new order code. InitGui picks one of two modes: for a control box it hands the
' data to ControlBoxInput, otherwise it fills a radio group with the option's signatures. Edits in
' either mode raise RefreshOrderCodeButtons, and PropertyChanged on the data object re-syncs what
' is shown. _ignoreSelectedIndexChanged stays True until InitGui finishes, so only user changes
' made after setup are written back to the option.
Imports CommonServiceLocator
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports CYSADEX.Productgroup.LabControl.Accessories.Data
Imports CYSADEX.Productgroup.JalleDor.Common
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Services.UI

Public Class LabControlAccessoriesLayout: Inherits XtraUserControl

#Region "Fields"

    Private _DataObject As LabControlAccessoriesData
    Private _BindingSource As BindingSource
    ''' <summary>
    ''' InitGui sets this to the same object as _DataObject; it is the binding source and the
    ''' PropertyChanged publisher.
    ''' </summary>
    Private _BindingData As LabControlAccessoriesData
    ''' <summary>
    ''' Holds the handler chosen for the current mode, so InitDataBinding can remove that same
    ''' handler before adding it.
    ''' </summary>
    Private OnPropertyChangedDelegate As System.ComponentModel.PropertyChangedEventHandler
    ''' <summary>
    ''' Holds only the Active signatures of the option, each wrapped in a SignatureLang, so they are
    ''' different instances from the raw signatures in the radio items.
    ''' </summary>
    Private _accessorySignatures As List(Of ISignature)
    Private _accessoryOption As IOrderCodeOption
    Private _currentAccessory As ISignature
    ''' <summary>
    ''' True from construction until the end of InitGui, so the radio group's programmatic value
    ''' changes are not written back to the option.
    ''' </summary>
    Private _ignoreSelectedIndexChanged As Boolean
    Private _accessoriesRadioGroup As RadioGroup
    Public Event RefreshOrderCodeButtons()
    ''' <summary>
    ''' Re-entrancy guard shared by both PropertyChanged handlers.
    ''' </summary>
    Private _refreshing As Boolean = False

#End Region

#Region "Construction"

    Public Sub New()
        InitializeComponent()
        Me._accessoriesRadioGroup = New RadioGroup()
        Me._accessoriesRadioGroup.ToolTipController = ToolTipController1
        Me._accessorySignatures = New List(Of ISignature)()
        Me._ignoreSelectedIndexChanged = True
    End Sub

#End Region

#Region "InitGUI"

    ''' <summary>
    ''' Runs in radio mode when the data changes, and InitGui also calls it directly once. It
    ''' re-reads the option's current signature and selects the matching radio item. The _refreshing
    ''' flag stops a nested PropertyChanged, raised while the selection is being set, from entering
    ''' again.
    ''' </summary>
    Private Sub OnBindingDataPropertyChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs)
        If Not _refreshing Then
            _refreshing = True
            Me._currentAccessory = GetCurrentSignatureFromOption(_accessoryOption, _accessorySignatures)
            ' The index is -1 when the current accessory is Nothing or not among the radio
            ' items, which clears the selection.
            Me._accessoriesRadioGroup.SelectedIndex = GetIndexOfAccessory(_currentAccessory, _accessorySignatures)
            _refreshing = False
        End If
    End Sub

    ''' <summary>
    ''' Runs in control-box mode instead. It refreshes the cached current signature and lets
    ''' ControlBoxInput reload its display from the data.
    ''' </summary>
    Private Sub OnBindingDataPropertyChangedControlBox(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs)
        If Not _refreshing Then
            _refreshing = True
            Me._currentAccessory = GetCurrentSignatureFromOption(_accessoryOption, _accessorySignatures)
            ControlBoxInput.UpdateData(True)
            _refreshing = False
        End If
    End Sub

    ''' <summary>
    ''' Wired to EditValueChanged, so it runs whenever the selected value changes, not only through
    ''' an index change. After setup it makes the chosen signature the option's current one and
    ''' tells listeners to refresh.
    ''' </summary>
    Private Sub RadioGroup_SelectedIndexChanged(sender As Object, e As EventArgs)
        If Not _ignoreSelectedIndexChanged Then
            Me._currentAccessory = CType((CType(sender, RadioGroup)).EditValue, ISignature)
            Me._accessoryOption.SetCurrent(_currentAccessory)
            RaiseEvent RefreshOrderCodeButtons()
        End If
    End Sub

    ''' <summary>
    ''' Finds the radio item under the mouse by its rectangle. The item index is used as the tooltip
    ''' object, so the tip changes when the mouse moves to another item. The text comes from the
    ''' data object, keyed by the signature's Presentation.
    ''' </summary>
    Private Sub ToolTipController1_GetActiveObjectInfo(sender As Object, e As ToolTipControllerGetActiveObjectInfoEventArgs) Handles _
      ToolTipController1.GetActiveObjectInfo

        If (TypeOf e.SelectedControl Is RadioGroup) Then
            For i As Integer = 0 To Me._accessoriesRadioGroup.Properties.Items.Count - 1
                Dim r = Me._accessoriesRadioGroup.GetItemRectangle(i)
                If r.Contains(e.ControlMousePosition) Then
                    e.Info = New ToolTipControlInfo(i, _DataObject.ToolTipText(CType(Me._accessoriesRadioGroup.Properties.Items(i).Value, ISignature).Presentation))
                    Return
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' The order below matters. The handler delegate must be chosen before InitDataBinding
    ''' subscribes it, and the radio items must exist before the selection sync can find an index.
    ''' Listeners are notified of the data only after everything is set up.
    ''' </summary>
    Public Sub InitGui(ByVal dataObject As LabControlAccessoriesData)
        Me._ignoreSelectedIndexChanged = True
        _DataObject = dataObject
        _BindingData = dataObject

        If dataObject.IsControlBox() Then
            OnPropertyChangedDelegate = AddressOf OnBindingDataPropertyChangedControlBox
        Else
            OnPropertyChangedDelegate = AddressOf OnBindingDataPropertyChanged
        End If

        InitDataBinding()
        InitAccessories()

        OnBindingDataPropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(String.Empty))

        SetTranslatedTexts()
        SendProductDataChangedEvent()
        Me._ignoreSelectedIndexChanged = False
    End Sub

    Private Sub InitRadioButtonControls(ByVal grbParent As Control, ByVal opt As IOrderCodeOption)
        Dim curSig As ISignature
        Dim curRadioGroupItem As RadioGroupItem
        Dim curRadioGroupItemRef As RadioGroupItem
        Dim ts As ITranslatingService
        ' Item captions are built as the translated title, with "/n" turned into a line break and
        ' the Presentation added in parentheses when it is present.
        ts = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        '### Write Accessoiries to the RadioGroup ###
        Me._accessoriesRadioGroup.Properties.Items.BeginUpdate()
        Me._accessoriesRadioGroup.Properties.Items.Clear()

        Dim signatureCount As Integer = opt.GetSignatures().Count
        For index = 1 To signatureCount
            curSig = opt.GetSignatures().Item(index - 1)
            curRadioGroupItem = New RadioGroupItem()
            curRadioGroupItemRef = curRadioGroupItem

            Dim Presentation As String = curSig.Presentation

            If (Not String.IsNullOrEmpty(Presentation)) Then
                curRadioGroupItemRef.Description = ts.Translate(curSig.Title).Replace("/n", ControlChars.CrLf) & "  (" & Presentation & ")"
            Else
                curRadioGroupItemRef.Description = ts.Translate(curSig.Title).Replace("/n", ControlChars.CrLf)
            End If

            ' The option's current signature becomes the group's value, and the option is stored
            ' in the Tag of both the group and its parent.
            If curSig.SignaturKey = opt.CurrentSignature.SignaturKey Then
                Me._accessoriesRadioGroup.EditValue = curSig
                grbParent.Tag = opt
                Me._accessoriesRadioGroup.Tag = opt
            End If

            curRadioGroupItemRef.Value = curSig

            ' Product sub-items show every item disabled. Otherwise Active items are selectable
            ' and Default items are shown but greyed out.
            If Not _BindingData.IsProductSubItem Then


                Select Case curSig.State
                    Case Core.Model.Enumeration.AccessStateSignature.Active
                        curRadioGroupItemRef.Enabled = True
                    Case Core.Model.Enumeration.AccessStateSignature.Default
                        curRadioGroupItemRef.Enabled = False
                End Select
            Else

                curRadioGroupItemRef.Enabled = False

            End If

            ' Disabled signatures get no radio item at all, so item indexes can differ from the
            ' option's signature indexes.
            Select Case curSig.State
                Case Core.Model.Enumeration.AccessStateSignature.Disabled
                    'we don't add a disabled signature.
                Case Else
                    Me._accessoriesRadioGroup.Properties.Items.Add(curRadioGroupItem)
            End Select

            curRadioGroupItemRef = Nothing
        Next index

        'Position the Radio group below 
        With Me._accessoriesRadioGroup

            .BorderStyle = BorderStyles.NoBorder
            .BackColor = System.Drawing.Color.Transparent
            .Parent = grbParent
            ' Keeps the parent's non-client part and makes the client area 24 pixels per item. For
            ' example, a height of 100 with a display height of 80 and 3 items gives 20 + 72 = 92.
            .Parent.Height = .Parent.Height - .Parent.DisplayRectangle.Height + (24 * .Properties.Items.Count)

            .Properties.Items.EndUpdate()
            .Height = 24 * .Properties.Items.Count
            .Width = .Parent.Width
            .Left = 0
            .Dock = DockStyle.Top
            .Name = "rbtOptions"

        End With
    End Sub

    Private Sub SendProductDataChangedEvent()
        ServiceLocator.Current.GetInstance(Of INotificationService).Publish(Of DataChangedMessage)(New DataChangedMessage(Me._DataObject))
    End Sub

    ''' <summary>
    ''' Reads the accessory option, caches its Active signatures and the current one among them,
    ''' then builds the input for the current mode.
    ''' </summary>
    Private Sub InitAccessories()
        Me._accessorySignatures.Clear()
        Me._accessoryOption = _DataObject.NewOrdercode.GetPart("01").GetOption("01")
        Me._accessorySignatures.AddRange(GetRelevantSignatures(Me._accessoryOption))
        ' Takes the matching instance out of _accessorySignatures.
        Me._currentAccessory = GetCurrentSignatureFromOption(_accessoryOption, Me._accessorySignatures)
        If _DataObject.IsControlBox() Then
            InitControlBoxInput(_accessoryOption)
        Else
            grpInput.Controls.Clear()
            InitRadioButtonControls(Me.grpInput, _accessoryOption)
            Me._accessoriesRadioGroup.SelectedIndex = GetIndexOfAccessory(Me._currentAccessory, Me._accessorySignatures)
        End If


    End Sub

    Private Sub InitControlBoxInput(accessoryOption As IOrderCodeOption)
        _accessoriesRadioGroup.Visible = False
        ControlBoxInput.Visible = True
        ControlBoxInput.ControlBoxData = _DataObject
        ' Fills the control box input with the type, power and relay lists from
        ' ControlBoxDataGenerator; sub-items get it read-only.
        ControlBoxInput.Initialize(ControlBoxDataGenerator.TypeList, ControlBoxDataGenerator.PowerList, ControlBoxDataGenerator.RelayList)
        If _BindingData.IsProductSubItem Then
            ControlBoxInput.Enabled = False
        End If

    End Sub

    Private Sub InitDataBinding()

        Me._BindingSource = New BindingSource()
        Me._BindingSource.DataSource = Me._BindingData

        ' Removing before adding keeps a repeated InitGui from subscribing the same handler twice.
        RemoveHandler _BindingData.PropertyChanged, OnPropertyChangedDelegate
        AddHandler _BindingData.PropertyChanged, OnPropertyChangedDelegate

        If _DataObject.IsControlBox() Then
            RemoveHandler ControlBoxInput.ControlBoxInputDataChanged, AddressOf OnCBInputDataChanged
            AddHandler ControlBoxInput.ControlBoxInputDataChanged, AddressOf OnCBInputDataChanged
        Else
            RemoveHandler _accessoriesRadioGroup.EditValueChanged, AddressOf Me.RadioGroup_SelectedIndexChanged
            AddHandler _accessoriesRadioGroup.EditValueChanged, AddressOf Me.RadioGroup_SelectedIndexChanged
        End If
        infotextRichEditTextBox.DataBindings.Clear()
        ' Binds the info text one way: DataSourceUpdateMode.Never means edits in the text box
        ' never reach InfoText.
        infotextRichEditTextBox.DataBindings.Add("Text", Me._BindingSource, "InfoText", True, DataSourceUpdateMode.Never)


    End Sub

    Private Function GetIndexOfAccessory(anySignature As ISignature, listOfSignatures As List(Of ISignature)) As Integer
        ' The radio group also holds Default items, so the index is taken from its items.
        If anySignature IsNot Nothing Then
            For i As Integer = 0 To Me._accessoriesRadioGroup.Properties.Items.Count - 1
                If AreSignaturesEqual(CType(Me._accessoriesRadioGroup.Properties.Items(i).Value, ISignature), anySignature) Then
                    Return i
                End If
            Next
        End If
        Return -1
    End Function

    ''' <summary>
    ''' Only Active signatures are kept, each wrapped with a translator delegate from the
    ''' translating service.
    ''' </summary>
    Private Function GetRelevantSignatures(ByVal aOption As IOrderCodeOption) As List(Of ISignature)
        Dim sigList As List(Of Core.Model.IOC.ISignature)
        sigList = New List(Of Core.Model.IOC.ISignature)
        Dim ts = ServiceLocator.Current.GetInstance(Of Core.ITranslatingService)()
        For Each sig As ISignature In From s As ISignature In aOption.GetSignatures Where s.State = Core.Model.Enumeration.AccessStateSignature.Active Select s
            sigList.Add(New Core.SignatureLang(sig, New Core.SignatureLang.DTranslator(AddressOf ts.Translate)))
        Next
        Return sigList
    End Function

    Protected Function GetCurrentSignatureFromOption(ByVal aOption As IOrderCodeOption, ByVal signatures As List(Of ISignature)) As ISignature
        Return GetCorrespondingSignature(aOption.CurrentSignature, signatures)
    End Function

    ''' <summary>
    ''' Matches by keys instead of by reference, so a raw signature finds its SignatureLang wrapper.
    ''' It returns the first match, or Nothing when none matches.
    ''' </summary>
    Protected Function GetCorrespondingSignature(source As ISignature, signatures As List(Of ISignature)) As ISignature
        Dim ret As ISignature = Nothing
        For Each sig In signatures
            If AreSignaturesEqual(sig, source) Then
                ret = sig
                Exit For
            End If

        Next
        Return ret
    End Function

    ''' <summary>
    ''' Two signatures are equal when the signature key, the parent option's key and that option's
    ''' parent part key all match. Each Parent must be an option whose Parent is a part, otherwise
    ''' the casts or the Key reads throw.
    ''' </summary>
    Protected Function AreSignaturesEqual(sigA As ISignature, sigB As ISignature) As Boolean
        Dim ret As Boolean = False
        If sigA.SignaturKey.Equals(sigB.SignaturKey) Then
            If CType(sigA.Parent, IOrderCodeOption).Key.Equals(CType(sigB.Parent, IOrderCodeOption).Key) Then
                If CType(CType(sigA.Parent, IOrderCodeOption).Parent, IOrderCodePart).Key.Equals(CType(CType(sigB.Parent, IOrderCodeOption).Parent, IOrderCodePart).Key) Then
                    ret = True
                End If
            End If
        End If
        Return ret
    End Function

    Private Sub SetTranslatedTexts()
        Dim ts = ServiceLocator.Current.GetInstance(Of Core.ITranslatingService)
        ' The input group is titled with the translated title of part "01".
        grpInput.Text = ts.Translate(GetThePartTitle)
        grpMediaControl.Text = ts.Translate("Application/Photo/Video")
        grpResult.Text = ts.Translate("Info")
    End Sub

    Private Function GetThePartTitle() As String
        Return _DataObject.NewOrdercode.GetPart("01").Title
    End Function

    ''' <summary>
    ''' Relay changes in the control box are reported to the data object first, then the order code
    ''' buttons are refreshed.
    ''' </summary>
    Private Sub OnCBInputDataChanged(sender As Object, e As EventArgs)
        _DataObject.SendRelayChanged()
        RaiseEvent RefreshOrderCodeButtons()
    End Sub
#End Region

End Class
