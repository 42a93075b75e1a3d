Imports CYSADEX.Core.Services.Prices
Imports CYSADEX.Core.Services.SpecificationText
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.UI.ContentPanels
Imports System.ComponentModel
Imports CommonServiceLocator
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Extensions
Imports Tools.OrderCode
Imports CYSADEX.Core.Model.Positions
Imports Tools.Interchange.OrderCode

Namespace Controls.ContentPanels

    ''' <summary>
    ''' Usercontrol to display a specification text.
    ''' </summary>
    Partial Public Class SpecificationTextControl

#Region "Private Fields"

        ''' <summary>
        ''' The assigned productdata. 
        ''' </summary>
        Private _CurrentPositionIdentifier As Guid = Nothing

        ''' <summary>
        ''' Reference to the priceservice.
        ''' </summary>
        Private _pricingService As IPriceService

        ''' <summary>
        ''' Holds a reference to the last assigned productdata.
        ''' </summary>
        Private _productData As IProductData = Nothing

#End Region

#Region "Constructor"

        ''' <summary>
        ''' Default constructor
        ''' </summary>
        Public Sub New()

            MyBase.New()

            ' This call is required by the Windows Form Designer.
            InitializeComponent()
            InitializeEventHandlers()
            ' InitializeComponent must run before both calls, because they touch the
            ' designer-created buttons and tab pages.
            InitForm()

        End Sub

#End Region

#Region "Public Properites"

        ''' <summary>
        ''' Getter and setter for the specificationtext.
        ''' </summary>
        ''' <value>The specificationtext.</value>
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property SpecificationText As String
            Get
                Return specificationRichEditTextBox.Text
            End Get
            Set(value As String)
                ' A value set while the control is missing, disposed or without a window handle is
                ' dropped without any error.
                If _specificationRichEditTextBox Is Nothing OrElse
                   specificationRichEditTextBox.IsDisposed OrElse
                   specificationRichEditTextBox.Handle = IntPtr.Zero Then Exit Property

                ' Invoke runs the assignment on the control's UI thread and blocks the caller
                ' until it finishes.
                specificationRichEditTextBox.Invoke(Sub() specificationRichEditTextBox.Text = value)
            End Set
        End Property

#End Region

#Region "Not native Windows Forms Messages - System Messages"
        ''' <summary>
        ''' Does the necessary changes if the dataobject has changed.
        ''' </summary>
        ''' <param name="message">The change message.</param>
        Private Sub OnDataChanged(message As DataChangedMessage)
            If message.Data Is Nothing Then Return

            Dim newpd As IProductData = TryCast(message.Data, IProductData)
            ' Data for any position other than the one last announced through OnIdChanged is
            ' ignored. _productData therefore only ever holds the current position's data.
            If newpd Is Nothing OrElse Not newpd.Id.Equals(_CurrentPositionIdentifier) Then Return
            _productData = newpd
            SetSpecificationTextFor(newpd)
        End Sub

        ''' <summary>
        ''' Set the new id.
        ''' </summary>
        ''' <param name="message"></param>
        Private Sub OnIdChanged(message As DataIdChangedMessage)
            ' This only records the id. The texts refresh when the next DataChangedMessage with
            ' this id arrives.
            _CurrentPositionIdentifier = message.DataId
        End Sub

        ''' <summary>
        ''' Retranslate the form after application language has changed.
        ''' </summary>
        ''' <param name="message">The change message.</param>
        Private Sub OnLanguageChanged(message As LanguageChangedMessage)
            ' This only retranslates captions and tab titles. Texts already shown stay in the old
            ' language until the next data change.
            InitForm()
        End Sub

#End Region

#Region "Event Handlers"

        ''' <summary>
        ''' Copy the current text to the clipboard.
        ''' </summary>
        Private Sub CopyButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles copyButton.Click
            CopyButtonsClick(specificationRichEditTextBox)
        End Sub

        ''' <summary>
        ''' Copy the current preliminary text to the clipboard.
        ''' </summary>
        Private Sub CopyButtonPreliminaryTxt_Click(ByVal sender As Object, ByVal e As EventArgs) Handles copyButtonPreliminaryTxt.Click
            CopyButtonsClick(preliminaryTextRichEditControl)
        End Sub

        Private Sub CopyButtonAccOrderDetails_Click(sender As Object, e As EventArgs) Handles copyButtonAccOrderDetails.Click
            CopyButtonsClick(AccODTextRichEditControl)
        End Sub

        Private Sub CopyButtonsClick(control As DevExpress.XtraRichEdit.RichEditControl)

            'Kopiert den Ausschreibungs - Text als Plain - Text und als RTF - Text in die
            'Zwischenablage 
            Clipboard.Clear()
            ' Plain and RTF go into one DataObject, so the paste target picks the richest format
            ' it supports.
            Dim clipboardData As New DataObject()
            clipboardData.SetData(DataFormats.UnicodeText, control.Text)
            clipboardData.SetData(DataFormats.Rtf, control.RtfText)
            Clipboard.SetDataObject(clipboardData)

            MessageBox.Show(ServiceLocator.
                            Current.
                            GetInstance(Of ITranslatingService)().Translate("Specification text was copied to the clipboard."),
                            "Easy Product Finder 2",
                            MessageBoxButtons.OK, MessageBoxIcon.Information)

        End Sub

        ''' <summary>
        ''' Copy the Specificationtext in a formatet way to the clipboard.
        ''' </summary>
        Private Sub PbtGaeb_Click(sender As Object, e As EventArgs) Handles pbtGaeb1.Click, pbtGaeb2.Click, pbtGaeb3.Click

            ' Without product data the clipboard is left untouched and no message appears.
            If _productData Is Nothing Then Exit Sub

            Clipboard.Clear()
            Dim sGAEBtext As String
            ' Every GAEB button builds from all three tabs, whichever tab it sits on. A hidden tab
            ' contributes its current text, which is empty when the page was hidden by
            ' SetSpecificationTextFor.
            sGAEBtext = ServiceLocator.
                        Current.
                        GetInstance(Of ISpecificationTextService)(_productData.PlugInName).
                        CreateGaebAll(specificationRichEditTextBox.Text, AccODTextRichEditControl.Text, preliminaryTextRichEditControl.Text)

            'Kopiert den GAEB - Text als Plain - Text in die Zwischenablage 
            Clipboard.SetDataObject(New DataObject(DataFormats.UnicodeText, sGAEBtext))

            MessageBox.Show(ServiceLocator.
                            Current.
                            GetInstance(Of ITranslatingService)().Translate("Specification text (GAEB formated) was copied to the clipboard."),
                            "Easy Product Finder 2",
                            MessageBoxButtons.OK, MessageBoxIcon.Information)


        End Sub

#End Region

#Region "Private Methods"

        ''' <summary>
        ''' Initializes the eventhandlers.
        ''' </summary>
        Private Sub InitializeEventHandlers()

            ' In the designer the service locator is not available, so no subscriptions are made.
            If EnvironmentHelper.InDevelopmentEnvironment Then Exit Sub

            With ServiceLocator.Current.GetInstance(Of INotificationService)()
                .AddSubscriber(Of DataIdChangedMessage)(AddressOf OnIdChanged)
                .AddSubscriber(Of DataChangedMessage)(AddressOf OnDataChanged)
                .AddSubscriber(Of LanguageChangedMessage)(AddressOf OnLanguageChanged)
            End With

            ' Hook into events from the pricingService
            _pricingService = ServiceLocator.Current.GetInstance(Of IPriceService)()
            AddHandler _pricingService.StandardVariantsChanged, AddressOf PricingService_StandardVariantChanged

        End Sub

        ''' <summary>
        ''' Retranslate all form values on intitialisation and language change.
        ''' This has to be also done manually to all standard Label- and Buttoncontrols. 
        ''' </summary>
        Private Sub InitForm()

            ' In the designer the captions keep their designer text.
            If EnvironmentHelper.InDevelopmentEnvironment Then Exit Sub

            With ServiceLocator.Current.GetInstance(Of ITranslatingService)()

                copyButton.Text = .Translate("Copy")
                copyButtonPreliminaryTxt.Text = .Translate("Copy")
                copyButtonAccOrderDetails.Text = .Translate("Copy")

                tpSpecificationText.Text = .Translate("Specification Text")
                tpPreliminaryText.Text = .Translate("Preliminary remarks")
                tpAccessoriesOrderDetails.Text = .Translate("Accessories Spec. Text")

            End With

        End Sub

        ''' <summary>
        ''' Set the text into the specification text property.
        ''' </summary>
        ''' <param name="dataObject">The dataobject.</param>
        Private Sub SetSpecificationTextFor(dataObject As IProductData)
            Try

                If dataObject Is Nothing Then Exit Sub

                Dim service = ServiceLocator.Current.GetInstance(Of ISpecificationTextService)(dataObject.PlugInName)
                Dim settsrv = ServiceLocator.Current.GetInstance(Of ISettingsService)()
                ' HTML is used only when the plugin's service implements
                ' ISpecificationTextServiceTextRule and the application setting is on. This branch
                ' hides and clears the preliminary and accessory tabs and appends no standard
                ' variant.
                If TypeOf (service) Is ISpecificationTextServiceTextRule AndAlso
                   settsrv.GetSettings(Of SettingsApplicationData)(Nothing).UseHtmlForSpecificationTexts Then
                    'DieSpecificationtext ist im Html - Format zu uebertragen
                    specificationRichEditTextBox.HtmlText = service.GetSpecificationText(dataObject, True)
                    tpPreliminaryText.Invoke(Sub()
                                                 tpPreliminaryText.PageVisible = False
                                             End Sub)
                    preliminaryTextRichEditControl.Invoke(Sub()
                                                              preliminaryTextRichEditControl.Text = ""
                                                          End Sub)
                    tpAccessoriesOrderDetails.Invoke(Sub() tpAccessoriesOrderDetails.PageVisible = False)
                    AccODTextRichEditControl.Invoke(Sub() AccODTextRichEditControl.Text = "")
                Else
                    'Preliminary remarks
                    'If the ProductData object has preliminary Text, then the TabPage is shown.
                    If dataObject.HasPreliminaryText Then
                        tpPreliminaryText.Invoke(Sub()
                                                     tpPreliminaryText.PageVisible = True
                                                 End Sub)
                        preliminaryTextRichEditControl.Invoke(Sub()
                                                                  preliminaryTextRichEditControl.Text = dataObject.PreliminaryText
                                                              End Sub)
                    Else
                        tpPreliminaryText.Invoke(Sub()
                                                     tpPreliminaryText.PageVisible = False
                                                 End Sub)
                        preliminaryTextRichEditControl.Invoke(Sub()
                                                                  preliminaryTextRichEditControl.Text = ""
                                                              End Sub)
                    End If

                    'Die Specificationtext wird als Text übertragen.
                    'Specificationtext Position
                    SpecificationText = service.GetSpecificationText(dataObject, False)
                    ' Append standard variant
                    If Not String.IsNullOrWhiteSpace(_productData?.StandardVariant) Then
                        ' For example, a spec text "ABC" with variant "SV1" becomes "ABC", a new
                        ' line, then "<translated Standard variant>: SV1".
                        With ServiceLocator.Current.GetInstance(Of ITranslatingService)()
                            SpecificationText = SpecificationText & System.Environment.NewLine & String.Format("{0}: {1}",
                                                                                                               .Translate("Standard variant"),
                                                                                                               _productData.StandardVariant)
                        End With
                    End If

                    'Accessoire and Ordercodedetails of the product
                    GetAccessorySpecificationText(dataObject, service)
                End If
            Catch ex As Exception
                ' On any failure the exception message replaces the specification text. The other
                ' tabs keep whatever state they had reached.
                SpecificationText = ex.Message
            End Try

        End Sub

        Private Sub GetAccessorySpecificationText(productData As IProductData, service As ISpecificationTextService)

            Dim stb As New System.Text.StringBuilder

            ' Entries keyed "JALLEDOR" never appear in the accessory tab. A Nothing result from
            ' GetCurrentVolatileProductSubItems hides the tab.
            Dim objCol = productData.GetCurrentVolatileProductSubItems()?.Where(Function(a) a.Key <> "JALLEDOR")
            If objCol IsNot Nothing AndAlso objCol.Count > 0 Then
                tpAccessoriesOrderDetails.Invoke(Sub() tpAccessoriesOrderDetails.PageVisible = True)
                ' GenericProductData uses the dictionary key as the headline. Other product types
                ' use the item's OrderDetailsHeadline.
                Dim isGenericProductData = productData.GetType().Name = "GenericProductData"
                For Each objNet In objCol
                    Dim info = If(isGenericProductData, objNet.Key, objNet.Value.OrderDetailsHeadline)
                    ' Each accessory block is: the headline, two line breaks, the order code line,
                    ' then the item's specification text.
                    stb.Append(GetAccessoryHeadline(info))
                    stb.AppendLine()
                    stb.AppendLine()
                    stb.AppendLine(objNet.Value.OrderCodePresentation)
                    stb.AppendLine(service.GetSpecificationText(objNet.Value, False))
                Next
            Else
                tpAccessoriesOrderDetails.Invoke(Sub() tpAccessoriesOrderDetails.PageVisible = False)
            End If

            ' When there are no items, stb is empty, so the hidden tab's text is cleared too.
            AccODTextRichEditControl.Invoke(Sub() AccODTextRichEditControl.Text = stb.ToString())

        End Sub

        Private Function GetAccessoryHeadline(info As String) As String
            ' An empty headline yields nothing, so the block then starts with blank lines.
            If String.IsNullOrWhiteSpace(info) Then Return String.Empty
            Dim tmp As String = ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate(info)
            ' The underline matches the translated length. For example, "Damper" (6 characters)
            ' gets "------" on the next line.
            Return tmp & Environment.NewLine & New String("-"c, tmp.Length)
        End Function

        ''' <summary>
        ''' Test if a character is allowed for keydown, keyup and keypress events.
        ''' </summary>
        ''' <param name="charCode">Character to test</param>
        ''' <returns>
        '''   <c>true</c> if character should be processed by the control; otherwise, <c>false</c>.
        ''' </returns>
        Protected Overrides Function IsInputChar(ByVal charCode As Char) As Boolean
            Return MyBase.IsInputChar(charCode)
        End Function

        Private Sub PricingService_StandardVariantChanged(standardvariants As IDictionary(Of PriceKey, IStandardVariant), taskid As String)

            ' Nothing changes without product data or without at least one variant.
            If _productData Is Nothing OrElse standardvariants Is Nothing OrElse standardvariants.Values.Count = 0 Then Exit Sub

            Dim standardVariant As IStandardVariant = Nothing
            ' standardVariant is only filled when the call returns True. Only then is the product
            ' updated and the panel rebuilt.
            If _pricingService.ConnectOrdercodeWithStandardVariants(New OrdercodeAdapter(_productData.Code.GetOriginalOrderCode(Of IOrderCode)()), standardvariants, standardVariant) Then
                ' This writes into the shared product data object, so its StandardVariant is later
                ' appended to the specification text.
                _productData.StandardVariant = standardVariant.StandardVariant
                SetSpecificationTextFor(_productData)
            End If

        End Sub

        Private Sub RemoveEventHandlers()

            If EnvironmentHelper.InDevelopmentEnvironment Then Exit Sub

            With ServiceLocator.Current.GetInstance(Of INotificationService)()
                .RemoveSubscriber(Me)
            End With

            If _pricingService IsNot Nothing Then
                RemoveHandler _pricingService.StandardVariantsChanged, AddressOf PricingService_StandardVariantChanged
            End If

        End Sub

#End Region

#Region "Dispose"

        ''' <summary>
        ''' Removes the notification subscriptions made in InitializeEventHandlers.
        ''' </summary>
        Public Overloads Sub Dispose()
            RemoveEventHandlers()
            MyBase.Dispose()
        End Sub

        ''' <summary>
        ''' A parent disposes the panel through the base type, which skips the method above.
        ''' </summary>
        Private Sub SpecificationTextControl_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
            RemoveEventHandlers()
        End Sub

#End Region

    End Class

End Namespace
