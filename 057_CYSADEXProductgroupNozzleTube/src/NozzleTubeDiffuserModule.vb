' Hosts the product-selection page for one NozzleTubeDiffuserData position. Init builds the
' layout, and SetData fills the order-code button bar, the layout and the media view from the data
' object. Clicking a selectable order-code part opens an options dialog. On OK the buttons are
' refreshed, the data is marked dirty, the selections are copied into two secondary order codes
' and OrdercodeChanged is raised. The data object must be assigned through ProductDataObject
' before SetData or any button work, because those methods dereference it directly.
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Media
Imports DevExpress.XtraEditors
Imports CYSADEX.Core
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Forms.Controls
Imports CYSADEX.Core.Forms.OrderCodeBar
Imports CYSADEX.Core.Helpers
Imports CYSADEX.Core.Model.Concrete
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Service
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Productgroup.NozzleTube.Data
Imports NLog
Imports CommonServiceLocator

Public Class NozzleTubeDiffuserModule
    Inherits Compatibility.ProductModuleBase

#Region "Member"
    Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(NozzleTubeDiffuserModule).FullName)
    Private Shared ReadOnly LogTypeName As String = "NozzleTubeDiffuserModule"
    Private WithEvents ocButtons As OrderCodeBar.ButtonDescriptions
    Private WithEvents _moduleLayout As NozzleTubeDiffuserLayout


    Private _dataObjectPosition As NozzleTubeDiffuserData
    Private lb As ComboBoxEdit

#End Region

#Region "Dispose"

    ''' <summary>
    ''' This flag makes the reference clearing happen once across repeated Dispose calls, while the
    ''' base Dispose in Finally still runs each time.
    ''' </summary>
    Private myRessourcesDisposed As Boolean = False

    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If Not myRessourcesDisposed Then
                ocButtons = Nothing
                _moduleLayout = Nothing
            End If
            myRessourcesDisposed = True
        Catch ex As Exception
            ' Exceptions are logged and swallowed, so base disposal always proceeds.
            Log.Error(ex)
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

#End Region


#Region "Public"

#Region "Unique Properties"

    Public Overrides Property ProductDataObject() As CYSADEX.Core.ProductData.IProductDataBase
        Get
            Return _dataObjectPosition
        End Get
        Set(value As CYSADEX.Core.ProductData.IProductDataBase)
            ' Any value that is not a NozzleTubeDiffuserData, including Nothing, is rejected with
            ' ArgumentNullException, so the field never holds another type.
            Dim dataObject = TryCast(value, NozzleTubeDiffuserData)
            If dataObject Is Nothing Then
                Throw New ArgumentNullException("value")
            Else
                _dataObjectPosition = CType(dataObject, NozzleTubeDiffuserData)
            End If
        End Set
    End Property

    Public Overrides ReadOnly Property Thumb() As Bitmap
        Get
            Return My.Resources.ADExt
        End Get
    End Property


#End Region

#Region "Init, Create GUI Components - Constructor"
    Public Overrides Sub Init(ByVal parent As Control)

        Dock = DockStyle.Fill
        ForeColor = System.Drawing.Color.FromKnownColor(KnownColor.ControlText)
        InitializeComponent(Me)

        CreateGUI(Me)
    End Sub

    Private Sub CreateGUI(parent As Panel)
        Dim translater = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        Cursor = Cursors.WaitCursor

        ' Clearing the parent first makes a repeated CreateGUI rebuild the controls instead of
        ' stacking a second layout on top.
        parent.Controls.Clear()
        InitializeComponent(parent)

        _moduleLayout = New NozzleTubeDiffuserLayout()
        ' The layout gets a back-reference to this module before it is added to the product page.
        _moduleLayout.Module = Me

        _moduleLayout.BringToFront()
        _moduleLayout.Dock = DockStyle.Fill
        _moduleLayout.Name = "ModuleLayout"

        tabProduct.Text = translater.Translate("Product selection")
        _productPage.Controls.Add(_moduleLayout) 'Needs to be added, otherwise InitGui will fail

        lb = New ComboBoxEdit
        With lb
            .Dock = DockStyle.Right
            .BringToFront()
        End With
        lb.SelectedItem = 0
        Cursor = Cursors.Default
    End Sub

    Protected Sub SetPhoto(Optional parentControl As Control = Nothing)
        ' The caption is the series with "HCF" replaced by "CF"; for example, "HCF-12" is shown as
        ' "CF-12".
        _moduleLayout.mvwMedia.Text = _dataObjectPosition.OrderCode.Serie.Replace("HCF", "CF")
        Dim data = _dataObjectPosition
        _moduleLayout.mvwMedia.Media = data.GetMedia()
    End Sub


    Public Overrides Sub SetData()
        ' The tag must hold the current order code before the button bar is built from it.
        pnlOrdercode.Tag = _dataObjectPosition.NewOrdercode
        DisplayOrderCodeButtons(pnlOrdercode)

        ' InitGui fills the layout first, and SetPhoto then writes into the layout's media view.
        SetPositionData()
        SetPhoto()
    End Sub

    Protected Overrides Sub SetPositionData()
        _moduleLayout.InitGui(_dataObjectPosition)
    End Sub


#End Region

    Private Function BuildOptionsForm(clickedPart As IOrderCodePart) As frmOptionStandard
        Dim dlg As New frmOptionStandard
        dlg.Ordercode = _dataObjectPosition.NewOrdercode
        Dim formParts = CType(OCService.GetInstance(), OCService).GetFormOptionsLayoutParts(clickedPart,
                                                                          _dataObjectPosition.NewOrdercode)
        dlg.Init(formParts, Nothing, False)
        Return dlg
    End Function

    Protected Overrides Sub SetHelpKeywordForSelectedTabPage()
        ' diese Methode muss überschrieben werden, damit der Hilfebutton funktioniert
    End Sub

    Public Overrides Function Calculate(dataObject As IProductDataBase) As Boolean
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' Buttons are created once per module from NewOrdercode. Later calls only refresh the texts,
    ''' the copied order codes and the prices.
    ''' </summary>
    Public Overrides Sub DisplayOrderCodeButtons(parentPanel As DevExpress.XtraEditors.XtraPanel)
        If ocButtons Is Nothing Then
            Dim data = DirectCast(ProductDataObject, NozzleTubeDiffuserData)
            ocButtons = New OrderCodeBar.ButtonDescriptions(data.NewOrdercode)
            ocButtons.CreateControls(parentPanel)
        End If
        RefreshOrderCodeButtonsText()
    End Sub

    Public Overrides Sub RefreshOrderCodeButtonsText()
        ocButtons.SetText(OrderCodeButtonsText())
        CopyOrdercodeChanges()
        UpdatePrices()
    End Sub

    Private Sub ocButtons_ButtonClick(sender As Object,
                                      e As OrderCodeBar.ButtonDescriptions.ButtonEventArgs) _
        Handles ocButtons.ButtonClick
        Dim clickedPart = e.Button.Part
        ' A part that is not selectable plays the Hand system sound and opens no dialog.
        If clickedPart.AccessState <> AccessState.Selectable Then
            SystemSounds.Hand.Play()
            Return
        End If
        Dim dlg = BuildOptionsForm(clickedPart)
        Dim dr = dlg.ShowDialog()
        ' The dialog is disposed right after it closes; only its result is kept for the check
        ' below.
        dlg.Dispose()
        ' Only OK applies changes: the buttons and media are refreshed, the data is marked dirty,
        ' the order codes are synced and listeners are notified.
        If dr = DialogResult.OK Then
            RefreshOrderCodeButtonsText()
            _moduleLayout.mvwMedia.InitializeMedia()
            SetDirtyFlag()
            CopyOrdercodeChanges()
            RaiseEvent OrdercodeChanged(Me, EventArgs.Empty)
        End If
    End Sub

    Private Sub SetDirtyFlag()
        ' This cast throws InvalidCastException if the data object does not derive from
        ' ProductData.
        CType(_dataObjectPosition, CYSADEX.Core.ProductData.ProductData).IsDirty = True
    End Sub

    ''' <summary>
    ''' Reads option 0 of parts 0, 2, 3 and 4 of _Ordercode and writes them into _Ordercode1 and
    ''' _Ordercode2, so all three share material, nozzle surface, surface and color. Part 1 is not
    ''' copied.
    ''' </summary>
    Private Sub CopyOrdercodeChanges()
        Dim data = _dataObjectPosition
        Dim material = data._Ordercode.GetPart(0).GetOption(0).CurrentSignature
        Dim nozzlesurface = data._Ordercode.GetPart(2).GetOption(0).CurrentSignature
        Dim surface = data._Ordercode.GetPart(3).GetOption(0).CurrentSignature
        Dim color = data._Ordercode.GetPart(4).GetOption(0).CurrentSignature

        AttributeOrdercode(data._Ordercode1, material, nozzlesurface, surface, color)
        AttributeOrdercode(data._Ordercode2, material, nozzlesurface, surface, color)
    End Sub

    Private Shared Sub AttributeOrdercode(ordercode As IOrderCode, material As ISignature, nozzlesurface As ISignature, surface As ISignature, color As ISignature)
        With ordercode
            .GetPart(0).GetOption(0).SetCurrent(material)
            .GetPart(2).GetOption(0).SetCurrent(nozzlesurface)
            .GetPart(3).GetOption(0).SetCurrent(surface)
            ' A color with key "DYNAMIC" is transferred by its Presentation text through
            ' SetCurrentSignatureValue instead of as the signature object.
            If color.SignaturKey = "DYNAMIC" Then
                .GetPart(4).GetOption(0).SetCurrentSignatureValue(color.Presentation, True)
            Else
                .GetPart(4).GetOption(0).SetCurrent(color)
            End If
        End With
    End Sub

    Public Event OrdercodeChanged As EventHandler

#End Region

End Class
