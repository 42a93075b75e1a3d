' Acts as a minimal module that shows either the InfoText of TextProductData or a placeholder,
' translated, and builds an order code bar of buttons. Initialize(IProductData) stores the data,
' creates the panel and calls InitOrderCodeButtons. That method creates ButtonDescriptions once,
' from whichever order code type the data's code wraps, and then fills the button texts through
' RefreshOrderCodeButtonsText. Initialize(ICode) does nothing, so a module built from an order
' code alone has no panel and OrderCodeControl returns Nothing.
Imports DevExpress.XtraEditors
Imports CYSADEX.Core.Forms.OrderCodeBar
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core
Imports System.Windows.Forms

Imports CommonServiceLocator

Imports Tools.Interchange
Imports Tools.Interchange.OrderCode
Imports Tools.OrderCode

Namespace Services
	''' <summary>
	''' Basisklasse für leere PlugIns
	''' </summary>
	Public Class EmptyModule
		Inherits CysadexModule

#Region "private Properties"

        Private _ProductDataObject As IProductData
		''' <summary>
		''' Declared WithEvents, so assigning a new ButtonDescriptions attaches
		''' Ordercode_ButtonClick to its ButtonClick event automatically.
		''' </summary>
		Protected WithEvents _ButtonDescriptions As ButtonDescriptions
		Private _AccessoryButton As SimpleButton
		Private _OrderCodeControl As XtraPanel

        Public Overrides Property ProductDataObject As IProductData
            Get
                Return _ProductDataObject
            End Get
            Set(ByVal value As IProductData)
                _ProductDataObject = value
            End Set
        End Property

#End Region

        ''' <summary>
        ''' Empty hook for subclasses; it receives clicks on the buttons created by
        ''' InitOrderCodeButtons.
        ''' </summary>
        Protected Overridable Sub Ordercode_ButtonClick(ByVal sender As Object, ByVal e As ButtonDescriptions.ButtonEventArgs) Handles _ButtonDescriptions.ButtonClick
			'Does nothing here
		End Sub

		Public Overrides Sub Initialize(ByVal orderCode As ICode)
		End Sub

		Public Overrides Sub Initialize(ByVal dataObject As IProductData)
			_ProductDataObject = dataObject

			' Creates the panel on the first call only. The buttons themselves are created only once per
			' module (see InitOrderCodeButtons).
			If _OrderCodeControl Is Nothing Then
				_OrderCodeControl = New XtraPanel With {.BorderStyle = BorderStyle.None}
			End If
			' Runs on every call, so a second Initialize with other data only refreshes the texts
			' of the existing buttons instead of rebuilding them.
			InitOrderCodeButtons(_OrderCodeControl)
		End Sub

		''' <summary>
		''' Liefert die Control welches für die Produktseite angezeigt wurd
		''' </summary>
		Public Overrides Function GetProductPage() As Control
			' Get description if available
			Dim textData = TryCast(_ProductDataObject, TextProductData)

			Dim panel = New DevExpress.XtraEditors.PanelControl() With {.Padding = New Padding(5)}
			Dim text = "This Plug-in is under construction."
			' textData is Nothing both for missing data and for data that is not TextProductData,
			' so either case keeps the placeholder.
			If _ProductDataObject IsNot Nothing AndAlso textData IsNot Nothing Then
                text = textData.InfoText
            End If
            ' The text, placeholder included, passes through the translating service from the
            ' locator before display; the label fills the panel inside its 5-pixel padding.
            Dim translator = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
            panel.Controls.Add(New LabelControl With {.Text = translator.Translate(text), .Dock = DockStyle.Fill})

            Return panel
		End Function

		''' <summary>
		''' Liefert die Ordercode-Bar
		''' </summary>
		Public Overrides Function OrderCodeControl() As Control
			Return _OrderCodeControl
		End Function

		Public Overrides Function HasActionButtons() As Boolean
			Return False
		End Function

		Public Overrides Function CanShowVDIGraphic() As Boolean
			Return False
		End Function

		Public Overrides Function CanShowSpecificationText() As Boolean
			Return False
		End Function

		Public Overrides Function HasAccessoryControl() As Boolean
			Return False
		End Function

		' Get's the accessory control.
		Public Overrides Function GetAccessoryControl() As Control
			Return Nothing
		End Function

		''' <summary>
		''' Empty title instead of the base's Accessories; GetAccessoryCaption is not overridden and
		''' still returns the base value.
		''' </summary>
		Public Overrides Function GetAccessoryTitle() As String
			Return String.Empty
		End Function

		Public Overrides Function GetManfacturerInfoText(ByVal orderCode As ICode) As String
			Return "FENTARIO GmbH"
		End Function

		Public Overrides Sub Dispose()
			'Does nothing here
		End Sub

        Public Overridable Sub InitOrderCodeButtons(parentPanel As XtraPanel)
            If _ProductDataObject IsNot Nothing Then
                If _ButtonDescriptions Is Nothing Then
                    ' The Tools Ordercode form is tried first, and the core IOrderCode form is
                    ' used only if the code does not wrap one; if neither is present the method
                    ' returns before any refresh.
                    Dim toolsOrderCode As Ordercode = _ProductDataObject.Code.GetOriginalOrderCode(Of Ordercode)()

                    If toolsOrderCode IsNot Nothing Then
                        ' Slash separates the code into one button per part, matching the split in
                        ' RefreshOrderCodeButtonsText.
                        _ButtonDescriptions = New ButtonDescriptions(toolsOrderCode, "/"c)
                        _ButtonDescriptions.CreateControls(parentPanel)
                    Else
                        Dim tmpOrderCode As CYSADEX.Core.Model.IOC.IOrderCode = _ProductDataObject.Code.GetOriginalOrderCode(Of CYSADEX.Core.Model.IOC.IOrderCode)()
                        If tmpOrderCode Is Nothing Then Return
                        _ButtonDescriptions = New ButtonDescriptions(tmpOrderCode)
                        _ButtonDescriptions.CreateControls(parentPanel)
                    End If
                End If
                RefreshOrderCodeButtonsText()
            End If
        End Sub

        Public Overridable Sub RefreshOrderCodeButtonsText()
            If _ProductDataObject IsNot Nothing Then
                Dim toolsOrderCode As Ordercode = _ProductDataObject.Code.GetOriginalOrderCode(Of Ordercode)()
                If toolsOrderCode IsNot Nothing Then
                    ' Splits the complete formatted code at slashes; e.g. a code formatted as
                    ' A/B/C gives three texts, and the Select builds a matching array of three
                    ' False values, so all three buttons are disabled.
                    Dim OrderCodeParts As String() = toolsOrderCode.ToString(eFormatOptions.eComplette, False, eProductGroupType.Undefined).Split("/"c)
                    _ButtonDescriptions.SetText(OrderCodeParts)
                    _ButtonDescriptions.SetEnabled(OrderCodeParts.Select(Function(x) False).ToArray())
                Else
                    Dim tmpOrderCode As CYSADEX.Core.Model.IOC.IOrderCode = _ProductDataObject.Code.GetOriginalOrderCode(Of CYSADEX.Core.Model.IOC.IOrderCode)()
                    If tmpOrderCode IsNot Nothing Then
                        ' Core order codes are handed to ButtonDescriptions as a whole object
                        ' rather than as a split string.
                        _ButtonDescriptions.SetButtonProperties(tmpOrderCode, False)
                    End If
                End If
            End If
        End Sub

		Protected Overridable Sub SetDirtyFlag()
			' Goes through the overridable property, not the field, so a subclass that overrides
			' ProductDataObject controls which object gets marked.
			ProductDataObject.IsDirty = True
		End Sub
	End Class
End Namespace
