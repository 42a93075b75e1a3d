' Combo editor for an integer order-code option that lists the option's writable, non-dynamic
' signature presentations as suggestions and also accepts typed integers within the option's
' range. Initialize loads the current value, the list and the enabled state from OCOption, so it
' needs OCOption set and the control placed in a parent first. Validation checks range and step,
' stores the number in Value and raises ValueChanged. The parent's Paint handler draws the range
' text beside the control.
Imports System.ComponentModel
Imports CommonServiceLocator
Imports DevExpress.Data.Internal
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Model.IOC

''' <summary>
''' ComboBox showing possible values of OCO and allow to enter Values within Range
''' </summary>
Public Class EditableNumberCombo
    Inherits DevExpress.XtraEditors.ComboBoxEdit
    Implements IOptionEditor

    ''' <summary>
    ''' Suggestion list, cleared and refilled on each Initialize before being copied into the combo
    ''' items.
    ''' </summary>
    Private DefaultValues As New List(Of Integer)

    Private ZeroAllowed As Boolean

    Private WithEvents MyParent As Control

#Region "private varaibles"
    Private Initializing As Boolean = True
    Private service As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "IOptionEditor"
    Event ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Implements IOptionEditor.ValueChanged
    Friend Property OCOption As IOrderCodeOption Implements IOptionEditor.OCOption
    Property Value As Integer
    Property AllowNull As Boolean = False

    ReadOnly Property MinValue As Integer
        Get
            ' Without an option these return Nothing, which an Integer property turns into 0.
            If IsNothing(OCOption) Then Return Nothing
            Return Me.OCOption.Range.Min
        End Get
    End Property

    ReadOnly Property MaxValue As Integer
        Get
            If IsNothing(OCOption) Then Return Nothing
            Return Me.OCOption.Range.Max
        End Get
    End Property

    ReadOnly Property StepWidth As Integer
        Get
            If IsNothing(OCOption) Then Return Nothing
            Return Me.OCOption.Range.StepWidth
        End Get
    End Property

    Sub Initialize() Implements IOptionEditor.Initialize
        'Die empfangene OCO 
        Dim OCO As OrderCodeOption = OCOption

        'init Value
        Try
            ' A signature value that cannot be read as Integer is ignored, leaving Value
            ' unchanged.
            Me.Value = OCO.CurrentSignature.GetValue(Of Integer)
        Catch
        End Try

        ZeroAllowed = OCO.Range.ZeroAllowed

        DefaultValues.Clear()
        ' Only signatures whose key is not "DYNAMIC" and whose state is Write become suggestions.
        For Each sig In OCO.GetSignatures().Where(Function(i) (i.SignaturKey <> "DYNAMIC") AndAlso (i.State = AccessStateSignature.Write))
            DefaultValues.Add(sig.Presentation)
        Next
        OCO = Nothing

        With Properties.Items
            .Clear()
            .AddRange(DefaultValues)
        End With
        Text = Me.Value.ToString

        ' The editor is enabled only when the UI is not locked and both the option and its parent
        ' option are writable.
        If OCOption.LockUi Then Enabled = False Else Enabled = (OCOption.AccessState = AccessState.Write) AndAlso Me.OCOption.Parent.AccessState = AccessState.Write

        ' Forces the parent to repaint so MyParent_Paint redraws the range text for the new
        ' option. MyParent is Nothing until the control has a parent.
        MyParent.Update()
        MyParent.Refresh()
    End Sub

    ''' <summary>
    ''' With Min 10, Max 100 and StepWidth 5, "35" passes and "37" is cancelled because 37 Mod 5 =
    ''' 2. "0" passes only when ZeroAllowed; otherwise it fails because 0 &lt; 10. The step test
    ''' uses the raw number, not its offset from Min.
    ''' </summary>
    Protected Overrides Sub OnValidating(e As CancelEventArgs)
        Try
            Dim vbNumeric As Boolean = True

            'Wohl kaum zum rechnen, wenn doch, dann müsste es überarbeitet werden (verlassen daarauf)
            If vbNumeric = IsNumeric(Text) Then
                'Prüfen, ob 0 als wert (Wenn nicht, gehört vermutlich bei der Steuerung eine Preisfunktion und der Wert von 0 ist somti gültig)
                If ZeroAllowed And (Text = "0") Then
                Else
                    'Eine ganze zahl und eine, die nicht größer als Max und kleiner als MIN ist, sowie durch die Schrittweite ohne Rest teilbar ist. 
                    e.Cancel = (CInt(Text) < MinValue OrElse CInt(Text) > MaxValue) Or (CInt(Text) Mod Me.OCOption.Range.StepWidth <> 0)
                End If
            ElseIf vbNumeric = String.IsNullOrEmpty(Text) Then
                ' The empty-text branch cancels whenever AllowNull is False.
                e.Cancel = Not AllowNull
            Else
                e.Cancel = True
            End If

            MyBase.OnValidating(e)
            If Not e.Cancel Then
                If ZeroAllowed And (Text = "0") Then
                End If
                ' ValueChanged is raised only when the parsed number differs from the stored
                ' Value.
                If (Value = Integer.Parse(Text)) Then Return
                Value = Integer.Parse(Text)
                RaiseEvent ValueChanged(Me, EventArgs.Empty)
            End If
        Catch ex As Exception
            ' Parse or conversion failures, such as overflow, end up here and reject the input.
            e.Cancel = True
        End Try
    End Sub

    Protected Overrides Function OnInvalidValue(sourceException As Exception) As Boolean
        ' Replaces the error text: with step 1 it shows the range, such as "10…100", and otherwise
        ' a translated note with the step width.
        If StepWidth = 1 Then
            sourceException = New Exception(String.Format("{0}…{1}", MinValue, MaxValue))
        Else
            sourceException = New Exception(String.Format(service.Translate("Note the step width of {0}"), StepWidth))
        End If

        Return MyBase.OnInvalidValue(sourceException)
    End Function

    Private Sub Me_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
        Select Case Globalization.CharUnicodeInfo.GetUnicodeCategory(e.KeyChar)
            ' Digits and control characters such as Backspace pass through. Any other key except
            ' the hyphen (Chr(45)) is swallowed.
            Case Globalization.UnicodeCategory.DecimalDigitNumber, Globalization.UnicodeCategory.Control
            Case Else
                '-'
                e.Handled = Not e.KeyChar.Equals(Chr(45))
        End Select
    End Sub

#End Region

#Region "IsInitialized"

#End Region
    Protected Overrides Sub OnParentChanged(ByVal e As System.EventArgs)
        MyBase.OnParentChanged(e)
        ' MyParent is declared WithEvents, so this assignment moves the Paint handler to the new
        ' parent.
        MyParent = Me.Parent

    End Sub

    Private Sub MyParent_Paint(sender As Object, e As PaintEventArgs) Handles MyParent.Paint
        Dim g As Graphics = e.Graphics

        Dim hHeaderHeight As Single = g.MeasureString("Bereich", MyParent.Font).Height

        ' The text area runs from 8 px right of the control to 8 px short of the parent's right
        ' edge, level with the control.
        Dim rSpar As Rectangle = New Rectangle(Right + 8, Top, MyParent.Width - Right - 16, Height)

        ' center vertically in row spaces (3, 5px above and below)
        rSpar.Offset(0, CInt((rSpar.Height - hHeaderHeight) / 2.0F))
        ' With a Height of 20 and a text height of 14, the offset above moves the text down 3 px.
        ' The translated step suffix is added only when the step is not 1.
        g.DrawString(OCOption.Range.ToString + If(StepWidth <> 1, String.Format(service.Translate("step {0}"), StepWidth), String.Empty).ToString, MyParent.Font, Brushes.Black, rSpar)
    End Sub


End Class
