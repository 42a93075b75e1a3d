' Shows an order code as a row of clickable text segments inside a group panel, one per code part,
' with separator labels between them. Init stores the code and calls InitializeButtons, which
' rebuilds every segment from scratch. Clicking a writable segment opens an edit dialog for that
' single part and rebuilds the row after OK. The control arrays are the state shared by building,
' disposal and click handling.
Imports CYSADEX.Core.Model.IOC
Imports System.Linq
Imports CYSADEX.Core.Service
Imports CommonServiceLocator
Imports CYSADEX.Core.Model.Enumeration
Imports System.Windows.Forms
Imports System.Drawing
Imports DevExpress.XtraEditors

Public Class OrderCodeButtons
    Inherits GroupControl
    ' ***************
    ' * Declaration *
    ' ***************
    Private pbtOrdercode() As DevExpress.XtraEditors.LabelControl
    ''' <summary>
    ''' Separator labels, indexed like the segments; an entry stays Nothing for a hidden part and
    ''' for the last part.
    ''' </summary>
    Private lblOrdercode() As Label
    Private ttpOrderCode() As ToolTip

    Private _OrderCode As IOrderCode
    Public Property OrderCode() As IOrderCode
        Get
            OrderCode = _OrderCode
        End Get
        Set
            _OrderCode = Value
        End Set
    End Property
    ''' <summary>
    ''' Extra pixels added to each measured segment width as padding.
    ''' </summary>
    Protected cOrdercodeWidth As Integer = 6

    Public Sub Init(ByVal serie As String)
        ' Resolves the order code for the series through the service locator, then takes the same
        ' path as the other overload.
        Init(ServiceLocator.Current.GetInstance(Of IOCService).GetOrdercode(serie, True))
    End Sub

    Public Sub Init(ByVal orderCode As IOrderCode)
        _OrderCode = orderCode
        InitializeButtons()
    End Sub

    Private Sub InitializeButtons()
        ' Clear only detaches the old controls, so DisposeOldSegments must run afterwards to
        ' release them and their fonts before the arrays are replaced.
        Controls.Clear()
        DisposeOldSegments()
        ' Without an order code the panel shows only its caption and no segments.
        If (_OrderCode Is Nothing) Then
            Text = "Bitte wählen Sie ein Produkt aus…"
            Exit Sub
        Else
            Text = "Bestellschlüssel (Anklicken zum Ändern)"
            Padding = New Padding(0)
        End If

        ' This is the upper bound, not the count: ReDim(n) makes n+1 slots, so a code with 4 parts
        ' gives indexes 0 to 3.
        Dim partsCount As Integer = _OrderCode.PartsCount - 1
        ReDim pbtOrdercode(partsCount)
        ReDim lblOrdercode(partsCount)
        ReDim ttpOrderCode(partsCount)

        Dim intIndex As Integer = 0
        For Each part As IOrderCodePart In _OrderCode.GetParts
            Dim NoVisiblePart As Boolean = False
            If part.AccessState = AccessState.Hidden Then NoVisiblePart = True

            pbtOrdercode(intIndex) = New DevExpress.XtraEditors.LabelControl
            With pbtOrdercode(intIndex)
                .Parent = Me
                .Dock = DockStyle.Left
                ' Each newly left-docked control that is brought to front is laid out after the
                ' earlier ones, so segments and separators appear left to right in part order.
                .BringToFront()
                .AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
                .Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center

                .Name = "pbtOrdercode" & intIndex
                .Tag = part
                .Text = part.CurrentPresentation
                ' Read-only parts are shown disabled; every other part gets an underlined font and
                ' a hand cursor, and the hand cursor later marks which fonts were created here.
                If part.AccessState = AccessState.ReadOnly Then
                    .Enabled = False
                Else
                    .Appearance.Font = New Font(.Font, FontStyle.Underline)
                    .Cursor = Cursors.Hand
                End If

                ' Width comes from the rendered text plus padding; an empty part still gets 30
                ' pixels so it stays clickable.
                If .Text <> "" Then
                    .Width = TextRenderer.MeasureText(.Text, .Font).Width + cOrdercodeWidth
                Else
                    .Width = 30
                End If

                If NoVisiblePart Then
                    .Visible = False
                End If
            End With

            AddHandler pbtOrdercode(intIndex).Click, AddressOf pbtOrdercode_Click

            ' A separator follows every visible part except the last; with 3 parts the upper bound
            ' is 2, so only indexes 0 and 1 can get one.
            If Not NoVisiblePart AndAlso intIndex < pbtOrdercode.GetUpperBound(0) Then 'label 
                lblOrdercode(intIndex) = New Label
                With lblOrdercode(intIndex)
                    .Parent = Me
                    .Dock = DockStyle.Left
                    .ForeColor = Me.ForeColor
                    .BringToFront()
                    .TextAlign = ContentAlignment.MiddleCenter

                    .Text = part.PostCharacter
                    .Width = TextRenderer.MeasureText(.Text, .Font).Width
                End With
            End If

            intIndex = intIndex + 1
        Next

        ' Walks back over trailing hidden parts and hides the separator before each, so no
        ' separator ends the row; with parts visible, visible, hidden, the separator after the
        ' second part is hidden and the loop stops at that visible part.
        For intcnt As Integer = intIndex - 1 To 0 Step -1
            If _OrderCode.GetPart(intcnt).AccessState <> AccessState.Hidden Then Exit For
            If intcnt > 0 AndAlso Not lblOrdercode(intcnt - 1) Is Nothing Then lblOrdercode(intcnt - 1).Visible = False
        Next

    End Sub

    Private Sub DisposeOldSegments()
        If pbtOrdercode IsNot Nothing Then
            For Each lc As DevExpress.XtraEditors.LabelControl In pbtOrdercode
                If lc Is Nothing Then Continue For
                ' Only segments with the hand cursor got their own underlined font, so that font
                ' is read before the control is disposed and released after it.
                Dim createdFont As Font = If(lc.Cursor Is Cursors.Hand, lc.Appearance.Font, Nothing)
                lc.Dispose()
                If createdFont IsNot Nothing Then createdFont.Dispose()
            Next
        End If
        If lblOrdercode IsNot Nothing Then
            For Each lbl As Label In lblOrdercode
                If lbl IsNot Nothing Then lbl.Dispose()
            Next
        End If
    End Sub

    Public Sub pbtOrdercode_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs)
        Dim _OrdercodePart As IOrderCodePart = CType(Sender, DevExpress.XtraEditors.LabelControl).Tag
        ' Only writable parts open the dialog; read-only segments are disabled and hidden ones
        ' invisible.
        If _OrdercodePart.AccessState = AccessState.Writable Then
            Dim frmOptionStandard As New frmOptionStandard
            frmOptionStandard.Ordercode = _OrderCode

            Dim OrdercodeParts As IList(Of IOrderCodePart) = New List(Of IOrderCodePart)
            OrdercodeParts.Add(_OrdercodePart)
            ' The dialog gets the whole order code but a list holding only the clicked part.
            frmOptionStandard.Init(OrdercodeParts, Nothing, False)

            Dim result As DialogResult = frmOptionStandard.ShowDialog
            ' A form shown with ShowDialog is not disposed on close, so it is released here once
            ' its result is read.
            frmOptionStandard.Dispose()

            ' Rebuilding after OK reads every segment's text and width from the parts again.
            If result = DialogResult.OK Then InitializeButtons()

        End If
    End Sub

    Public Overrides Sub Refresh()
        MyBase.Refresh()

        ' A LinkLabel is also a Label, so it is recolored by both loops; separators end up in the
        ' panel's fore color.
        For Each ll As LinkLabel In Me.Controls.OfType(Of LinkLabel)()
            ll.LinkColor = Me.ForeColor
        Next

        For Each lbl As Label In Me.Controls.OfType(Of Label)()
            lbl.ForeColor = Me.ForeColor
        Next
    End Sub
End Class
