' Builds and drives a bar of order-code part buttons, one ButtonDescription per part, held in a
' keyed collection whose key is the button's index. Buttons are filled from an IOrderCode's parts
' or from a series' default flags and tooltips, and CreateControls then places their controls into
' a parent with a full-order-code button, a standard-variant label and two hyperlinks.
' SetButtonProperties refreshes texts, enabled and visible states and the layout order whenever
' the order code changes. It can also ask the price service for standard variants, whose answer
' arrives later through StandardVariantsChanged and updates the label. Button clicks, focus and
' the full-order-code click are re-raised as events carrying the ButtonDescription, and Dispose
' detaches every handler and disposes the created controls.
Option Explicit On
Option Strict On
Imports System.Collections.ObjectModel
Imports CommonServiceLocator
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Extensions.StringExtensions
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Services.Prices
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Data.DataAccess.Implementations
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.DataConditions.Implementations
Imports CYSADEX.Data.Models
Imports Tools.Interchange
Imports Tools.Interchange.OrderCode
Imports Tools.OrderCode
Imports CYSADEX.Core.Model.IOC

Namespace OrderCodeBar
Public Class ButtonDescriptions
    Inherits KeyedCollection(Of Integer, ButtonDescription)
    Implements IDisposable

    ''' <summary>
    ''' Set only by InitPriceService; in the development environment the constructors skip that
    ''' call, so this stays Nothing.
    ''' </summary>
    Private _pricingService As IPriceService
    Private _orderCode As CYSADEX.Core.Model.IOC.IOrderCode
    ''' <summary>
    ''' Passed unchanged as the task id of every standard-variant request; the change handler
    ''' ignores the task id it gets back.
    ''' </summary>
    Private _taskId As String = String.Empty
    ''' <summary>
    ''' Index -1 keeps this button apart from the part keys; it is created directly rather than
    ''' through Add, so it never enters the collection.
    ''' </summary>
    Private _fullOrderCodeButton As New ButtonDescription(-1, "")
    ''' <summary>
    ''' These three are captured the first time GetStandardVariantLabel creates its TextEdit, and
    ''' are reused to reset its font after a bold warning.
    ''' </summary>
    Private _defaultStandardVariantFont As Font
    Private _defaultHintFont As Font
    Private _defaultStandardVariantSize As Size
    Private _ToolTip As New ToolTipController
    ''' <summary>
    ''' Backing store for the custom ButtonClick event; handlers run in the order they subscribed.
    ''' </summary>
    Private ReadOnly _ClickEventHandlerList As New List(Of EventHandler(Of ButtonEventArgs))
    Private Const FontSize As Single = 8.25
    ''' <summary>
    ''' Shared by every instance, so all bars reuse one documents link and one product-page link,
    ''' and disposing any instance disposes both.
    ''' </summary>
    Private Shared _documentsLink As HyperlinkLabelControl
    Private Shared _productPageLink As HyperlinkLabelControl

    Public Sub New()
        MyBase.New()

    End Sub

    Public Sub New(oc As CYSADEX.Core.Model.IOC.IOrderCode)
        MyBase.New()

        ' In the development environment no buttons are added and no price service is hooked, so
        ' the collection stays empty.
        If Not EnvironmentHelper.InDevelopmentEnvironment Then
            InitPriceService()

            Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
            Dim i As Integer = 0
            _orderCode = oc
            ' Keys run 0, 1, 2… in the order GetParts yields them, so position and key agree for
            ' bars built here.
            For Each ocPart In oc.GetParts()
                'New button with the tooltip being the text
                'Add number at the end of the button text is showShortcuts is true
                Dim bDescription = Add(i, ocPart.Key, ocPart.CurrentPresentation, translatingService.Translate(ocPart.Title), ocPart.PostCharacter.ToChar())
                ' Read-only parts stay visible but disabled; only Invisible parts are hidden here.
                bDescription.Enabled = (ocPart.AccessState = AccessState.Enable)
                bDescription.Visible = (ocPart.AccessState <> AccessState.Invisible)
                bDescription._part = ocPart
                i += 1
            Next

        End If
    End Sub


    Public Sub New(oc As Tools.OrderCode.Ordercode, Optional separator As Char = "/"c)
        MyBase.New()
        If EnvironmentHelper.InDevelopmentEnvironment Then
            Exit Sub
        End If

        InitPriceService()
        ' The series' default flags are split on "/" whatever separator was passed in; the
        ' separator only sets what each button shows after itself. For flags "1/0/1" three buttons
        ' are added, enabled as True, False, True.
        Dim sections() As String = GetFlagsClean(oc).Split(CChar("/"))
        Dim toolTips() As String = GetToolTipsClean(oc).Split(CChar(";"))
        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        For i As Integer = 0 To sections.GetUpperBound(0)
            Dim part As eOrderCodePart = oc.PartFromIndex(i)
            ' The tooltip list may be shorter than the flag list; with tooltips "A;B" and three
            ' sections, the third button gets an empty tooltip instead of an index error.
            If toolTips.GetUpperBound(0) < i Then
                'only for cases where there no tooltips for certain parts at all
                Add(i, part.ToString, String.Empty, String.Empty, separator).Enabled = (sections(i) <> "0")
            Else
                Add(i, part.ToString, String.Empty, translatingService.Translate(toolTips(i)), separator).Enabled = (sections(i) <> "0")
            End If
        Next
        ' The last added button gets a blank separator so nothing trails the final part.
        Last.Separator = " "c
    End Sub

    Private Sub InitPriceService()
        _pricingService = ServiceLocator.Current.GetInstance(Of IPriceService)()
        ' Both handlers are removed again in Dispose; without that the price service would keep
        ' this instance reachable.
        AddHandler _pricingService.StandardVariantsChanged, AddressOf PricingService_StandardVariantChanged
        AddHandler _pricingService.StateChanged, AddressOf PricingService_StateChanged
    End Sub

    Private Sub PricingService_StateChanged(message As String, state As IPriceService.PriceState, taskid As String)
    End Sub


    Private Sub PricingService_StandardVariantChanged(standardVariants As IDictionary(Of PriceKey, IStandardVariant), taskid As String)
        ' Empty or missing answers are ignored, so the label keeps whatever text it already shows.
        If standardVariants Is Nothing OrElse standardVariants.Values.Count = 0 Then Exit Sub

        Dim [variant] As IStandardVariant = Nothing
        ' The service picks the variant matching the current order code and returns it through the
        ' ByRef argument; the label is updated only when a match is found.
        If _pricingService.ConnectOrdercodeWithStandardVariants(New OrdercodeAdapter(_orderCode), standardVariants, [variant]) Then
            ' The returned TextEdit is the same instance already placed by CreateControls, so
            ' updating it in place is enough and the return value is not needed.
            GetStandardVariantLabel([variant].StandardVariant)
        End If
    End Sub

    ''' <summary>
    ''' Get the flags
    ''' </summary>
    Private Function GetFlagsClean(oc As Tools.OrderCode.Ordercode) As String
        ' The flags come from the default order code stored for the series; a Nothing value
        ' becomes String.Empty so the callers' Split never sees Nothing.
        Dim flags As String = ServiceLocator.Current.GetInstance(Of IDefaultOrdercodeRepository)().Get(oc.Serie).Flags
        If String.IsNullOrEmpty(flags) Then
            flags = String.Empty
        End If

        Return flags
    End Function

    Private Function GetToolTipsClean(oc As Tools.OrderCode.Ordercode) As String
        ' Same lookup as GetFlagsClean, but for the ";"-separated tooltip list.
        Dim toolTips As String = ServiceLocator.Current.GetInstance(Of IDefaultOrdercodeRepository)().Get(oc.Serie).Tooltips
        If String.IsNullOrEmpty(toolTips) Then
            toolTips = String.Empty
        End If
        Return toolTips
    End Function


    Public Function GetButtonsEnableAsDefault(oc As Tools.OrderCode.Ordercode) As Boolean()
        Dim sections() As String = GetFlagsClean(oc).Split(CChar("/"))

        ' The result has one entry per "/" section; "1/0/1" gives True, False, True, matching the
        ' enabled states set by the flags constructor.
        Dim result(sections.GetUpperBound(0)) As Boolean
        For i As Integer = 0 To sections.GetUpperBound(0)
            result(i) = (sections(i) <> "0")
        Next

        Return result
    End Function

    Public Event FullOrderCodeButtonClick As EventHandler(Of ButtonEventArgs)

    Public Custom Event ButtonClick As EventHandler(Of ButtonEventArgs)
        AddHandler(value As EventHandler(Of ButtonEventArgs))
            _ClickEventHandlerList.Add(value)
        End AddHandler
        RemoveHandler(value As EventHandler(Of ButtonEventArgs))
            _ClickEventHandlerList.Remove(value)
        End RemoveHandler
        RaiseEvent(sender As Object, e As ButtonEventArgs)
            ' Raising ButtonClick with no subscriber throws, so a handler must be attached before
            ' any button can be clicked.
            If _ClickEventHandlerList.Count = 0 Then
                Throw New NotImplementedException("No event handler defined for ButtonClick of ButtonDescriptions.")
            End If
            For Each handler In _ClickEventHandlerList
                handler.Invoke(sender, e)
            Next
        End RaiseEvent
    End Event

    Public Event ButtonFocused As EventHandler(Of ButtonEventArgs)
    Public Event ButtonMouseEnter As EventHandler(Of ButtonEventArgs)

    Protected Sub OnButtonClick(args As ButtonEventArgs)
        RaiseEvent ButtonClick(Me, args)
    End Sub
    Protected Sub OnButtonFocused(args As ButtonEventArgs)
        RaiseEvent ButtonFocused(Me, args)
    End Sub
    Protected Sub OnFullOrderCodeButtonClick(args As ButtonEventArgs)
        RaiseEvent FullOrderCodeButtonClick(Me, args)
    End Sub
    Protected Sub OnButtonMouseEnter(args As ButtonEventArgs)
        RaiseEvent ButtonMouseEnter(Me, args)
    End Sub

    ''' <summary>
    ''' Adds a ButtonDescription
    ''' </summary>
    ''' <param name="name">Identifiing name</param>
    ''' <returns>The created ButtonDescription</returns>
    Public Function Add(name As String, text As String) As ButtonDescription
        ' Overloads without an index append at Me.Count, and overloads without a tooltip use the
        ' name as tooltip; all end in the five-argument Add.
        Return Add(Me.Count, name, text, name, "/"c)
    End Function

    Public Function Add(name As String, text As String, toolTip As String) As ButtonDescription
        Return Add(Me.Count, name, text, toolTip, "/"c)
    End Function

    Public Function Add(index As Integer, name As String, text As String) As ButtonDescription
        Return Add(index, name, text, name, "/"c)
    End Function

    Public Function Add(index As Integer, name As String, text As String, toolTip As String) As ButtonDescription
        Return Add(index, name, text, toolTip, "/"c)
    End Function

    Public Function Add(name As String, text As String, toolTip As String, separator As Char) As ButtonDescription
        Return Add(Me.Count, name, text, toolTip, separator)
    End Function

    Public Function Add(index As Integer, name As String, text As String, toolTip As String, separator As Char) As ButtonDescription
        ' The index becomes the collection key through GetKeyForItem, so adding a second button
        ' with an existing index throws from KeyedCollection.
        Dim btn As New ButtonDescription(index, name)
        ' With empty text the button keeps whatever default text ButtonDescription gives it, and
        ' no shortcut suffix is added.
        If Not String.IsNullOrEmpty(text) Then
            ' show shortcuts text beside button caption.
            Dim show = ServiceLocator.Current.GetInstance(Of ISettingsService)().GetSettings(Of SettingsShortCutsData)(Nothing).DisplayOCShortcuts.GetValueOrDefault()
            If show Then
                ' The "&" makes the number a WinForms mnemonic; index 2 with text "M12" yields
                ' "M12 (&3)", so Alt+3 reaches that button.
                btn.Text = String.Format("{0} (&{1})", text, index + 1)
            Else
                btn.Text = text
            End If
        End If
        btn.ToolTip = toolTip
        btn.Separator = separator
        MyBase.Add(btn)
        Return btn
    End Function
    Friend Function GetStandardVariantLabel(standardVariant As String) As TextEdit
        ' Static locals in an instance method are kept per instance, so each bar creates one label
        ' and one repository lookup and reuses them on later calls.
        Static stdVarEdit As TextEdit = Nothing
        Static nodeDescriptionRepository As INodeDescriptionRepository = ServiceLocator.Current.GetInstance(Of INodeDescriptionRepository)()
        ' The node description is looked up by the order code's series on every call; without an
        ' order code no warning styling applies.
        Dim nodeDescription = If(_orderCode IsNot Nothing, nodeDescriptionRepository.Where(New EqualCondition(NodeDescriptionLegacy.Column.Serie, _orderCode.Serie)).FirstOrDefault, Nothing)
        Dim toolTipString As String = String.Empty
        Dim toolTip = String.Empty
        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        ' The TextEdit is rebuilt only when missing or disposed, so styling set here and the
        ' captured default font and size survive later calls.
        If stdVarEdit Is Nothing OrElse stdVarEdit.IsDisposed Then
            stdVarEdit = New TextEdit()
            stdVarEdit.Name = "StandardVariantLabel"
            stdVarEdit.ReadOnly = True
            stdVarEdit.Dock = DockStyle.Left
            stdVarEdit.Properties.Appearance.TextOptions.WordWrap = WordWrap.Wrap
            stdVarEdit.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
            stdVarEdit.Properties.Appearance.TextOptions.HAlignment = HorzAlignment.Center
            stdVarEdit.Properties.Appearance.TextOptions.VAlignment = VertAlignment.Center
            stdVarEdit.Properties.AutoHeight = False
            _defaultStandardVariantFont = stdVarEdit.Font
            _defaultHintFont = New Font(_defaultStandardVariantFont, FontStyle.Bold)
            _defaultStandardVariantSize = stdVarEdit.Size
        End If

        ' Every call first resets text, colour and font, so a warning from a previous series does
        ' not carry over.
        stdVarEdit.Text = String.Empty
        stdVarEdit.ForeColor = Color.Black
        stdVarEdit.Font = _defaultStandardVariantFont
        ' Only node tooltips containing "DONOTORDER" turn the label into a red bold warning with a
        ' "CAUTION" titled tooltip.
        If nodeDescription IsNot Nothing AndAlso nodeDescription.ToolTip IsNot Nothing AndAlso nodeDescription.ToolTip.Contains("DONOTORDER") Then
            ' A translation that comes back equal to its key counts as missing and leaves the
            ' tooltip empty; the same test at the end of this block decides whether the hint text
            ' is shown.
            toolTip = If(translatingService.Translate("_ToolTip_" & nodeDescription.ToolTip) = "_ToolTip_" & nodeDescription.ToolTip, String.Empty, $"{translatingService.Translate("_ToolTip_" & nodeDescription.ToolTip)}")
            stdVarEdit.ForeColor = Color.Red
            _ToolTip.SetToolTip(stdVarEdit, toolTip)
            _ToolTip.SetTitle(stdVarEdit, translatingService.Translate("CAUTION"))
            ' The warning label gets a fixed height of 32 and its best width plus 8, with 8 as the
            ' minimum.
            stdVarEdit.Size = New Size(Math.Max(stdVarEdit.CalcBestSize.Width + 8, 8), 32)
            stdVarEdit.Font = _defaultHintFont
            toolTipString = If(translatingService.Translate(nodeDescription.ToolTip) = nodeDescription.ToolTip, String.Empty, $"{translatingService.Translate(nodeDescription.ToolTip)} ")
        End If

        If Not String.IsNullOrWhiteSpace(toolTipString & standardVariant) Then
            ' With hint "Do not order" and variant "V1" the text becomes "Do not order Standard
            ' variant: V1" (after translation); with an empty variant only the hint remains.
            stdVarEdit.Text = toolTipString & If(String.IsNullOrWhiteSpace(standardVariant), String.Empty, $"{translatingService.Translate("Standard variant")}: {standardVariant}")
        End If

        stdVarEdit.Width = Math.Max(stdVarEdit.CalcBestSize.Width + 8, 8)
        ' Callers passing "" (CreateControls, Reorder) clear the variant text, so only a later
        ' StandardVariantsChanged puts it back.
        stdVarEdit.Visible = Not String.IsNullOrWhiteSpace(toolTipString & standardVariant)

        Return stdVarEdit
    End Function

    Public Function GetDocumentsHyperlink(seriesId As Integer) As HyperlinkLabelControl
        Dim url As String = Nothing
        Dim settings = ServiceLocator.Current.GetInstance(Of ISettingsService)().GetSettings(Of SettingsUnitsData)(Nothing)
        Dim language As String = settings.TwoLetterISOLanguageName.ToLowerInvariant
        ' The lower-cased country code is passed only for series id 1727; every other series gets
        ' an empty country argument.
        Dim countryIsoCode = CStr(VBLang.IIf(seriesId = 1727, settings.Country.ToLowerInvariant, ""))
        ' The helper sets url through its ByRef argument; when it leaves url as Nothing the link
        ' is hidden below.
        DocumentsLinkHelper.TryCreateDocumentsUrl(language, seriesId, url, countryIsoCode)

        If _documentsLink Is Nothing OrElse _documentsLink.IsDisposed Then
            ' The link is created once and shared; later calls only change its visibility and
            ' text.
            _documentsLink = New HyperlinkLabelControl() With {
                    .Name = "DocumentsHyperLink",
                    .Dock = DockStyle.Right,
                    .Font = New Font("Tahoma", 12),
                    .Padding = New System.Windows.Forms.Padding() With {
                        .Left = 10,
                        .Right = 10
                        }
                    }
            AddHandler _documentsLink.HyperlinkClick, AddressOf HyperlinkClick
        End If

        _documentsLink.Visible = url IsNot Nothing
        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        ' HyperlinkLabelControl reads the <href=…> markup as a clickable link whose target comes
        ' back in HyperlinkClickEventArgs.Link.
        _documentsLink.Text = $"<href={url}>{translatingService.Translate("Documents")}</href>"

        Return _documentsLink
    End Function

    Public Function GetProductPageHyperLink(seriesId As Integer) As HyperlinkLabelControl
        Dim url As String = Nothing
        Dim settings = ServiceLocator.Current.GetInstance(Of ISettingsService)().GetSettings(Of SettingsUnitsData)(Nothing)
        Dim language As String = settings.TwoLetterISOLanguageName.ToLowerInvariant
        ' Same pattern as GetDocumentsHyperlink, but the product URL does not depend on the
        ' country.
        DocumentsLinkHelper.TryCreateProductUrl(language, seriesId, url)

        If _productPageLink Is Nothing OrElse _productPageLink.IsDisposed Then
            _productPageLink = New HyperlinkLabelControl() With {
                    .Name = "ProductPageHyperLink",
                    .Dock = DockStyle.Right,
                    .Font = New Font("Tahoma", 12),
                    .Padding = New Padding() With {
                        .Left = 10,
                        .Right = 10
                        }
                    }
            AddHandler _productPageLink.HyperlinkClick, AddressOf HyperlinkClick
        End If

        _productPageLink.Visible = url IsNot Nothing
        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        _productPageLink.Text = $"<href={url}>{translatingService.Translate("Product Webpage")}</href>"

        Return _productPageLink
    End Function

    Private Shared Sub CheckUrlAvailability(url As String, hyperlinkLabelControl As HyperlinkLabelControl)
        ' Check if the link is available
        Try
            Dim webRequest As Net.HttpWebRequest = CType(Net.WebRequest.Create(url), Net.HttpWebRequest)
            webRequest.BeginGetResponse(AddressOf ResponseCallBack,
                                        (hyperlinkLabelControl, webRequest))
        Catch
            hyperlinkLabelControl.Invoke(Sub() hyperlinkLabelControl.Visible = False)
        End Try
    End Sub

    Private Shared Sub ResponseCallBack(r As IAsyncResult)
        Dim state = CType(r.AsyncState,
                                (HyperlinkLabelControl, Net.HttpWebRequest))
        Dim hyperlinkLabelControl As HyperlinkLabelControl = state.Item1
        Dim webRequest As Net.HttpWebRequest = state.Item2
        Dim visible As Boolean
        Try
            Using response As Net.HttpWebResponse = CType(webRequest.GetResponse, Net.HttpWebResponse)
                visible = response.StatusCode = Net.HttpStatusCode.OK
                response.Close()
            End Using
        Catch ex As Net.WebException
            visible = False
        End Try

        If hyperlinkLabelControl.InvokeRequired Then
            hyperlinkLabelControl.Invoke(Sub() hyperlinkLabelControl.Visible = visible)
        Else
            hyperlinkLabelControl.Visible = visible
        End If
    End Sub

    Private Sub HyperlinkClick(sender As Object, e As HyperlinkClickEventArgs)
        ' Process.Start hands the link to the shell, which opens it with the default handler.
        Process.Start(e.Link)
    End Sub

    Friend Function GetFullOrderCodeButton(parent As Control) As ButtonDescription
        ' The full-order-code button shows a grid image and a blank separator, and it starts
        ' hidden; SetButtonProperties decides its visibility.
        _fullOrderCodeButton.Separator = " "c
        _fullOrderCodeButton.GetButton.Image = My.Resources.grid
        _fullOrderCodeButton.GetButton.ImageLocation = ImageLocation.MiddleLeft

        _fullOrderCodeButton.CreateControls(parent, False)
        _fullOrderCodeButton.Visible = False
        AddHandler _fullOrderCodeButton.GetButton.Click, AddressOf Me.FullOrderCodeButton_Click
        Return _fullOrderCodeButton
    End Function
    Public Sub CreateControls(parent As Control)
        Dim lastseparator As Control = Nothing
        parent.Padding = New Padding(0)

        ' Clearing the parent first means repeated calls rebuild the whole bar instead of stacking
        ' controls.
        parent.Controls.Clear()
        GetFullOrderCodeButton(parent)

        ' Controls are created in key order, not insertion order, so the on-screen sequence
        ' follows the indices.
        For Each Btn In Me.OrderBy(Function(i) i.Index)
            Btn.CreateControls(parent, HideSeparatorVisibility(Btn.Index))
            AddHandler Btn.GetButton.Click, AddressOf Me.Button_Click
            AddHandler Btn.GetButton.GotFocus, AddressOf Me.Button_GotFocus
            AddHandler Btn.GetButton.MouseLeave, AddressOf Me.Button_MouseLeave
            ' After the loop this holds the separator of the highest-index button, visible or not.
            lastseparator = Btn.GetSeparator
        Next
        'applying empty string to last separator
        If lastseparator IsNot Nothing Then
            lastseparator.Text = ""
        End If

        ' The label is placed after the buttons and brought to front so it lays out next to them;
        ' its background follows the parent.
        Dim standardVariantLabel = GetStandardVariantLabel("")
        standardVariantLabel.Parent = parent
        standardVariantLabel.Properties.Appearance.BackColor = parent.BackColor
        standardVariantLabel.BringToFront()

        ' The hyperlinks need a series id, so bars built from a Tools.OrderCode.Ordercode never
        ' get them.
        If Me._orderCode IsNot Nothing Then

            Dim documentLink = GetDocumentsHyperlink(Me._orderCode.SerieId)
            documentLink.Parent = parent
            documentLink.BringToFront()

            Dim productPageLink = GetProductPageHyperLink(Me._orderCode.SerieId)
            productPageLink.Parent = parent
            productPageLink.BringToFront()
        End If
    End Sub

    Public Sub SetText(value As String())
        Dim showShortcuts = ServiceLocator.Current.GetInstance(Of ISettingsService)().GetSettings(Of SettingsShortCutsData)(Nothing).DisplayOCShortcuts.GetValueOrDefault()
        If showShortcuts Then
            ' Array position i maps to Me(i), so the array must not have more entries than there
            ' are buttons.
            For i As Integer = 0 To value.GetUpperBound(0)
                Dim txt As String = $"(&{i + 1})"
                ' A presentation already ending in "(&n)" is left as is; "M12" at position 0
                ' becomes "M12 (&1)".
                If value(i).EndsWith(txt) Then
                    Me(i).Text = $"{value(i)}"
                Else
                    Me(i).Text = $"{value(i)} {txt}"
                End If
            Next
        Else
            For i As Integer = 0 To value.GetUpperBound(0)
                Me(i).Text = $"{value(i)}"
            Next
        End If
    End Sub
    Public Sub SetEnabled(value As Boolean())
        For i As Integer = 0 To value.GetUpperBound(0)
            Me(i).Enabled = value(i)
        Next
    End Sub
    Public Sub SetVisible(value As Boolean())
        For i As Integer = 0 To value.GetUpperBound(0)
            Me(i).Visible = value(i)
        Next
    End Sub

    Public Sub SetButtonProperties(oc As CYSADEX.Core.Model.IOC.IOrderCode, Optional requestStdVariant As Boolean = False)
        _orderCode = oc
        '' Not visible changed parts should not set focus on the first button in the legend bar
        ' so we hide the buttonbar temporary
        Dim firstButtonHasFocus As SimpleButton = Nothing
        ' The parent is hidden while states change so the buttons being hidden do not pass focus
        ' to the first button; the focused button is remembered to restore it afterwards.
        If Me.Count > 0 AndAlso Me.First.GetButton IsNot Nothing AndAlso Me.First.GetButton.Parent IsNot Nothing Then
            firstButtonHasFocus = GetFocusedButton()
            Me.First.GetButton.Parent.Hide()
        End If

        Dim partList = oc.GetParts
        SetText(partList.Select(Function(i) i.CurrentPresentation).ToArray)
        SetEnabled(partList.Select(Function(i) i.AccessState = AccessState.Enable).ToArray)
        ' Unlike the IOrderCode constructor, read-only parts are hidden here as well as invisible
        ' ones.
        SetVisible(partList.Select(Function(i) i.AccessState <> AccessState.Readonly AndAlso i.AccessState <> AccessState.Invisible).ToArray)

        ' hide AccessState invisible items
        ' and re-arrange the order later
        Reorder()
        ' Needs at least one visible button, since Last throws on an empty sequence.
        HideTrailingSeparators()

        partList = Nothing
        If Me.Count > 0 AndAlso Me.First.GetButton IsNot Nothing AndAlso Me.First.GetButton.Parent IsNot Nothing Then
            Me.First.GetButton.Parent.Show()
            SetFocusOnButton(firstButtonHasFocus)
        End If

        ' The full-order-code button appears only for order codes whose plug-in name is
        ' "GENERIC_ADAPTER".
        _fullOrderCodeButton.Visible = oc.PlugInName = "GENERIC_ADAPTER"

        If requestStdVariant Then
            ' The request is asynchronous; its result arrives through
            ' PricingService_StandardVariantChanged, which updates the label.
            RequestStandardVariant(_orderCode)
        End If
    End Sub

    Private Sub RequestStandardVariant(orderCode As CYSADEX.Core.Model.IOC.IOrderCode)
        Dim adapter = New OrdercodeAdapter(orderCode)
        _pricingService.GetStandardVariants(New List(Of IOrdercodeBase) From {adapter}, _taskId)


    End Sub

    Public Sub SetText(oc As CYSADEX.Core.Model.IOC.IOrderCode)
        Dim partList = oc.GetParts
        SetText(partList.Select(Function(i) i.CurrentPresentation).ToArray)
    End Sub
    Public Sub SetEnabled(oc As CYSADEX.Core.Model.IOC.IOrderCode)
        Dim partList = oc.GetParts
        SetEnabled(partList.Select(Function(i) i.AccessState = AccessState.Enable).ToArray)
    End Sub

    Public Sub SetParentEnabledDisabled(enabled As Boolean)
        ' First throws when the collection is empty, so this needs at least one button.
        If Me.First.GetButton IsNot Nothing AndAlso Me.First.GetButton.Parent IsNot Nothing Then
            Me.First.GetButton.Parent.Enabled = enabled
        End If
    End Sub

    Public Function GetIndexOfFocusedButton() As Integer
        ' Scans by position and returns the first focused button's position, or -1 when none has
        ' focus.
        For index As Integer = 0 To Me.Count - 1
            Dim aBtn As SimpleButton = Me(index).GetButton
            If aBtn IsNot Nothing AndAlso aBtn.Focused Then
                Return index
            End If
        Next
        Return -1
    End Function

    Public Sub SetFocusOnButton(indexOfButtonToFocus As Integer)
        ' Out-of-range indices, including -1 from GetIndexOfFocusedButton, and buttons that cannot
        ' take focus are ignored.
        If indexOfButtonToFocus >= 0 AndAlso
            indexOfButtonToFocus < Me.Count AndAlso
            Me(indexOfButtonToFocus).GetButton.CanFocus Then
            Me(indexOfButtonToFocus).GetButton.Focus()
        End If
    End Sub

    Private Sub Button_Click(sender As Object, e As EventArgs)
        ' The button's Tag is expected to hold its ButtonDescription; if it does not, the event
        ' arguments carry Nothing.
        OnButtonClick(New ButtonEventArgs(TryCast(TryCast(sender, SimpleButton).Tag, ButtonDescription)))
    End Sub
    Private Sub Button_GotFocus(sender As Object, e As EventArgs)
        OnButtonFocused(New ButtonEventArgs(TryCast(TryCast(sender, SimpleButton).Tag, ButtonDescription)))
    End Sub
    Private Sub Button_MouseLeave(sender As Object, e As EventArgs)
    End Sub
    Private Sub FullOrderCodeButton_Click(sender As Object, e As EventArgs)
        OnFullOrderCodeButtonClick(New ButtonEventArgs(TryCast(TryCast(sender, SimpleButton).Tag, ButtonDescription)))
    End Sub

    Protected Overrides Function GetKeyForItem(itm As ButtonDescription) As Integer
        ' The key is the button's index, so the index must stay unchanged while the button is in
        ' the collection.
        Return itm.Index
    End Function

    Private Sub HideTrailingSeparators()
        ' The separator of the last visible button should not be shown 
        Me.Where(Function(i) i.Visible).Last.GetSeparator.Visible = False

    End Sub
    ''' <summary>
    ''' True means hide: an invisible button always hides its separator, and a visible one hides it
    ''' when every button with a higher index is invisible. With 0–2 visible and 3 invisible, index
    ''' 2 returns True.
    ''' </summary>
    Private Function HideSeparatorVisibility(index As Integer) As Boolean
        ' As long as not all vivible parts are laid out we keep the separator 
        If Not Me(index).Visible Then Return True
        ' Return true (hide the separator) if we have no visible parts right of us 
        Return Me.Where(Function(dsc) dsc.Index > index).All(Function(dsc) Not dsc.Visible)
    End Function

    Private Sub Reorder()
        For Each bd In Me.OrderBy(Function(i) i.Index)
            ' BringToFront in index order rebuilds the z-order, which WinForms uses to lay out
            ' docked controls.
            bd.GetButton.BringToFront()
            bd.GetSeparator.BringToFront()
        Next
        ' Passing "" here clears any variant text until the next StandardVariantsChanged answer.
        GetStandardVariantLabel("").BringToFront()

        If Me._orderCode IsNot Nothing Then
            GetDocumentsHyperlink(Me._orderCode.SerieId)?.BringToFront()
            GetProductPageHyperLink(Me._orderCode.SerieId)?.BringToFront()
        End If
    End Sub
    Private Sub SetFocusOnButton(lastFocusedButton As SimpleButton)
        If lastFocusedButton Is Nothing Then Exit Sub
        For Each mbutton In Me.OrderBy(Function(i) i.Index)
            ' Focus goes back only if the remembered button still belongs to this bar and can take
            ' focus after the visibility changes.
            If mbutton.GetButton.Equals(lastFocusedButton) AndAlso lastFocusedButton.CanFocus Then
                lastFocusedButton.Focus()
            End If
        Next
    End Sub

    Private Function GetFocusedButton() As SimpleButton
        For Each mbutton In Me.OrderBy(Function(i) i.Index)
            If mbutton.GetButton.Focused Then
                Return mbutton.GetButton
            End If
        Next
        Return Nothing
    End Function

    Public Shared Operator =(ByVal b1 As ButtonDescriptions, ByVal b2 As ButtonDescriptions) As Boolean
        ' Bars are equal when they have the same count and every button's key exists in the other
        ' with an equal ButtonDescription by its own = operator.
        If b1.Count = b2.Count Then

            Return b1.All(Function(b) b2.Contains(b.Index) AndAlso b = b2.Item(b.Index))
        Else
            Return False
        End If
    End Operator

    Public Shared Operator <>(ByVal b1 As ButtonDescriptions, ByVal b2 As ButtonDescriptions) As Boolean
        Return Not b1 = b2
    End Operator

    Public Class ButtonEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' May be Nothing when the sending button's Tag held no ButtonDescription.
        ''' </summary>
        Private ReadOnly _Button As ButtonDescription

        Public Sub New(button As ButtonDescription)
            _Button = button
        End Sub

        Public ReadOnly Property Button As ButtonDescription
            Get
                Return _Button
            End Get
        End Property

    End Class

#Region "IDisposable Support"
    Private disposedValue As Boolean ' So ermitteln Sie überflüssige Aufrufe.

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' The price service is Nothing when the constructor ran in the development
                ' environment, hence the check.
                If _pricingService IsNot Nothing Then
                    RemoveHandler _pricingService.StandardVariantsChanged, AddressOf PricingService_StandardVariantChanged
                    RemoveHandler _pricingService.StateChanged, AddressOf PricingService_StateChanged
                End If
                RemoveHandler _fullOrderCodeButton.GetButton.Click, AddressOf FullOrderCodeButton_Click

                _fullOrderCodeButton.GetButton.Dispose()
                _fullOrderCodeButton.GetSeparator.Dispose()

                GetStandardVariantLabel("").Dispose()

                ' The links are shared, so they are also set to Nothing, which lets any other
                ' instance recreate them on its next call.
                If _documentsLink IsNot Nothing Then
                    RemoveHandler _documentsLink.HyperlinkClick, AddressOf HyperlinkClick
                    _documentsLink.Dispose()
                    _documentsLink = Nothing
                End If

                If _productPageLink IsNot Nothing Then
                    RemoveHandler _productPageLink.HyperlinkClick, AddressOf HyperlinkClick
                    _productPageLink.Dispose()
                    _productPageLink = Nothing
                End If

                ' Each button's handlers are removed before its button and separator are disposed,
                ' mirroring what CreateControls attached.
                For Each Btn In Me
                    RemoveHandler Btn.GetButton.Click, AddressOf Me.Button_Click
                    RemoveHandler Btn.GetButton.GotFocus, AddressOf Me.Button_GotFocus
                    RemoveHandler Btn.GetButton.MouseLeave, AddressOf Me.Button_MouseLeave

                    Btn.GetButton.Dispose()
                    Btn.GetSeparator.Dispose()
                Next

            End If

        End If
        ' Set even when nothing was disposed, so any later call does nothing.
        Me.disposedValue = True
    End Sub

    ' Dieser Code wird von Visual Basic hinzugefügt, um das Dispose-Muster richtig zu implementieren.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Ändern Sie diesen Code nicht. Fügen Sie oben in Dispose(disposing As Boolean) Bereinigungscode ein.
        Dispose(True)
        ' Suppressing finalization tells the runtime this object needs no finalizer pass once
        ' disposed.
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
End Namespace
