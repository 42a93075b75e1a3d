' Turns a DevExpress combo box into an integer editor for one order code option. The dropdown
' offers the option's predefined values, and the user can also type a number. Initialize fills the
' items and reads the current value. OnValidating checks the typed number against the allowed
' range and step before it stores the number and raises ValueChanged. The range text is painted
' onto the parent control, which is tracked through OnParentChanged, so Initialize must run only
' after the combo has been placed on a parent.
Imports DevExpress.XtraEditors
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.Settings
Imports System.ComponentModel
Imports System.Windows.Forms
Imports CYSADEX.Core.Utilities
Imports DevExpress.Utils.DPI
Imports CYSADEX.Core.UI
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.Data.Helpers
Imports DevExpress.XtraEditors.Drawing
Imports System.Drawing
Imports Helper
Imports CommonServiceLocator
Imports System.Globalization

Public Class EditableNumberCombo
    Inherits ComboBoxEdit
    Implements IOptionEditor

    Dim WithEvents MyParent As Control
    ''' <summary>
    ''' Holds the Presentation values of the option's fixed signatures; when the range label is
    ''' hidden, only these values pass validation.
    ''' </summary>
    Dim DefaultValues As New List(Of Integer)
    Dim Initializing As Boolean = True
    Dim ZeroAllowed As Boolean
    Private service As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

    ''' <summary>
    ''' Lets through digits, control keys such as backspace, and the minus sign; every other key is
    ''' swallowed by marking it handled.
    ''' </summary>
    Private Sub Me_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
        Select Case Char.GetUnicodeCategory(e.KeyChar)
            Case UnicodeCategory.DecimalDigitNumber, UnicodeCategory.Control
                'Do nothing'
            Case Else
                e.Handled = Not e.KeyChar.Equals("-"c)
        End Select
    End Sub

    Public Event ValueChanged As EventHandler Implements IOptionEditor.ValueChanged
    Friend Property OCOption As IOrderCodeOption Implements IOptionEditor.OCOption

    Public Property Value As Integer

    Property AllowNull As Boolean = False

    ''' <summary>
    ''' These three return 0 while no option is assigned, so the editor shows defaults before
    ''' Initialize.
    ''' </summary>
    Public ReadOnly Property MinValue As Integer
        Get
            Return If(IsNothing(OCOption), 0, OCOption.Range.Min)
        End Get
    End Property

    Public ReadOnly Property MaxValue As Integer
        Get
            Return If(IsNothing(OCOption), 0, OCOption.Range.Max)
        End Get
    End Property

    Public ReadOnly Property StepWidth As Integer
        Get
            Return If(IsNothing(OCOption), 0, OCOption.Range.StepWidth)
        End Get
    End Property

    Private ReadOnly _isRangeVisibleLock As New Object
    Private _isRangeVisible As Boolean = True

    ''' <summary>
    ''' The range label is drawn during the parent's paint, so a change must invalidate the parent
    ''' rather than this control.
    ''' </summary>
    Public Property IsRangeVisible As Boolean
        Get
            Return _isRangeVisible
        End Get
        Set(value As Boolean)
            If _isRangeVisible <> value Then
                _isRangeVisible = value
                If MyParent IsNot Nothing Then
                    MyParent.Invalidate()
                End If
            End If
        End Set
    End Property


    Public Sub Initialize() Implements IOptionEditor.Initialize
        If OCOption IsNot Nothing Then
            IsRangeVisible = OCOption.Range.IsVisible
        End If
        Dim oc = CType(OCOption, OrderCodeOption)
        ' If the current signature does not yield an integer, the error is swallowed and the
        ' previous Value is kept.
        Try
            Value = oc.CurrentSignature.GetValue(Of Integer)
        Catch
        End Try

        ZeroAllowed = oc.Range.ZeroAllowed
        DefaultValues.Clear()
        ' Dynamic signatures and signatures whose State is not 0 are left out of the dropdown.
        For Each item As CYSADEX.Core.Model.IOC.ISignature In oc.GetSignatures.Where(Function(i) (Not i.SignaturKey = "DYNAMIC" AndAlso i.State = 0))
            DefaultValues.Add(item.Presentation)
        Next
        oc = Nothing
        With Me.Properties.Items
            .Clear()
            .AddRange(DefaultValues)
        End With
        Me.Text = Value.ToString
        If OCOption.LockUi Then
            Me.Enabled = False
        Else
            ' The editor is enabled only when both the option and its parent have AccessState 0.
            Me.Enabled = OCOption.AccessState = 0 AndAlso OCOption.Parent.AccessState = 0
        End If
        ' Forces an immediate repaint so the range label matches the new option.
        MyParent.Update()
        MyParent.Refresh()
    End Sub

    ''' <summary>
    ''' Rules: with the range hidden, only dropdown values are accepted. Otherwise the number must
    ''' lie in Min..Max and fall on the step grid. For example, with Min 10, Max 50 and step 5, the
    ''' input 25 passes because (25-10) Mod 5 = 0, while 27 fails because 17 Mod 5 = 2. Empty text
    ''' passes only when AllowNull is set.
    ''' </summary>
    Protected Overrides Sub OnValidating(e As CancelEventArgs)
        Try
            Dim input As Integer
            Select Case True
                Case Integer.TryParse(Me.Text, input)
                    If Not IsRangeVisible AndAlso Not DefaultValues.Contains(input) Then
                        e.Cancel = True
                    ElseIf Not (ZeroAllowed And Me.Text = "0") Then
                        e.Cancel = MinValue > input OrElse input > MaxValue OrElse Not ((input - MinValue) Mod OCOption.Range.StepWidth = 0)
                    End If
                Case String.IsNullOrEmpty(Me.Text)
                    e.Cancel = Not AllowNull
                Case Else
                    e.Cancel = True
            End Select
            MyBase.OnValidating(e)
            If Not e.Cancel Then
                ' ValueChanged is raised only when the parsed number differs from the stored
                ' Value.
                If Value = Integer.Parse(Me.Text) Then Return
                Value = Integer.Parse(Me.Text)
                RaiseEvent ValueChanged(Me, EventArgs.Empty)
            End If
        Catch ex As Exception
            e.Cancel = True
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the error text with the allowed span, or with a translated step width hint when the
    ''' step is not 1.
    ''' </summary>
    Protected Overrides Function OnInvalidValue(sourceException As Exception) As Boolean
        If StepWidth = 1 Then
            sourceException = New Exception(String.Format("{0}…{1}", MinValue, MaxValue))
        Else
            sourceException = New Exception(String.Format(service.Translate("Note the step width of {0}"), StepWidth))
        End If

        Return MyBase.OnInvalidValue(sourceException)
    End Function

    Protected Overrides Sub OnParentChanged(e As EventArgs)
        MyBase.OnParentChanged(e)
        MyParent = Me.Parent
    End Sub

    Private Sub MyParent_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyParent.Paint
        If Not IsRangeVisible Then
            Return
        End If
        Dim Gr As Graphics = e.Graphics
        ' A sample string's height is measured to centre the label vertically beside the combo.
        Dim y = Gr.MeasureString("Bereich", MyParent.Font).Height
        ' The label starts 8 pixels right of the combo and leaves an 8 pixel margin at the
        ' parent's right edge.
        Dim ControlRectangle As New Rectangle(Right + 8, Top, MyParent.Width - Right - 16, Height)
        ControlRectangle.Offset(0, (ControlRectangle.Height - y) / 2)
        Gr.DrawString(OCOption.Range.ToString _
                           & If(StepWidth <> 1, String.Format(service.Translate("step {0}"), StepWidth), String.Empty).ToString, MyParent.Font, Brushes.Black, ControlRectangle)
    End Sub

End Class
