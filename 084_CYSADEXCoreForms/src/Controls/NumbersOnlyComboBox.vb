' Provides a drop-down editor offering a list of numbers that are stored in a normalized unit and
' shown converted into the current display unit. Two index-aligned lists are kept:
' _normalizedValues holds the doubles and Properties.Items holds their formatted strings, so the
' selection index, Value and SelectedItem all map through the same position. Optional mode puts a
' NaN entry with a translated "no value" caption at index 0 of both lists. SetNewUnits reformats
' the strings without changing the stored numbers, and an attached InputFieldLabel is refreshed
' with the first and last choices after the list-changing methods run. Validation reports failures
' through a DXErrorProvider with translated text.
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.DXErrorProvider
Imports System.ComponentModel
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Controls
Imports CommonServiceLocator
Imports NLog

Namespace Controls

    <ToolboxItem(False)>
    Class NumbersOnlyComboBox
        Inherits DevExpress.XtraEditors.ComboBoxEdit

        Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(NumbersOnlyComboBox).FullName)
        Private Shared ReadOnly LogType As String = "NumbersOnlyComboBox"

        Private Const bDebugMessage As Boolean = False
        Private _lblInputRange As InputFieldLabel
        'the values in the dropdown list are always shown as formatted strings
        'support for data type decimal should be forseen
        Private _normalizedValues As New List(Of Double)
        ''' <summary>
        ''' Copied from IsModified at the start of validation, before the base class processes the
        ''' edit.
        ''' </summary>
        Private _wasModified As Boolean
        ''' <summary>
        ''' Display value = normalized * _Factor + _Offset; for example, factor 1000 and offset 0
        ''' show a stored 0.25 as 250.
        ''' </summary>
        Private _Factor As Double
        Private _Offset As Double
        Private _Format As String
        ''' <summary>
        ''' Number of decimals that ForDisplay appends; 0 gives whole numbers.
        ''' </summary>
        Private _Precision As Integer
        ''' <summary>
        ''' Optional extra check, consulted in OnValidating only after the built-in validation
        ''' passed.
        ''' </summary>
        Public ErrorValidator As CustomErrorValidator
        Private _errorProvider As DXErrorProvider
        Private _errorProviderText As String = String.Empty

        Private _IsOptional As Boolean = False
        Private _NoValueProvidedText As String = "don't care"

        ''' <summary>
        ''' Loads format, precision, factor and offset for one unit from the units table;
        ''' SetNewUnits reloads the same four values later.
        ''' </summary>
        Public Sub New(Units As Tools.Interchange.clsUnits, Application As Tools.Interchange.clsUnits.eUnit)

            _Format = Units.Format(Application)
            _Precision = Units.Precision(Application)
            _Factor = Units.Factor(Application)
            _Offset = Units.Offset(Application)

            _wasModified = False
            _errorProvider = New DXErrorProvider
            _errorProviderText = String.Empty
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing AndAlso _errorProvider IsNot Nothing Then
                _errorProvider.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub

        Public Property SelectedItem As Object
            Get
                Return Value
            End Get
            Set(value As Object)
                Me.Value = Convert.ToDouble(value)
            End Set
        End Property


        Public Shadows Property SelectedIndex() As Integer
            Get
                Return MyBase.SelectedIndex
            End Get
            Set(ByVal value As Integer)
                MyBase.SelectedIndex = value
            End Set
        End Property

        ''' <summary>
        ''' An empty or whitespace-only ErrorProviderText falls back to a generic message before
        ''' translation. Because the error is set first, HasErrors then lets ErrorValidator run only
        ''' when the base validation passed.
        ''' </summary>
        Protected Overrides Sub OnValidating(e As CancelEventArgs)
            _wasModified = IsModified
            MyBase.OnValidating(e)

            'set validation
            If e.Cancel Then
                Dim msg = _errorProviderText.Trim
                If _errorProviderText.Trim = String.Empty Then
                    msg = "Invalid value input"
                End If

                Dim TranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
                ErrorProvider.SetError(Me, TranslatingService.Translate(msg), ErrorType.Critical)
            Else
                ErrorProvider.ClearErrors()
            End If


            Try

                ' Additional validation hook
                Dim NewMsg As String = String.Empty
                Dim NewType As DevExpress.XtraEditors.DXErrorProvider.ErrorType
                ' When ErrorValidator returns True, NewMsg and NewType are passed to SetError. Any
                ' exception it throws is logged and not propagated to the caller of validation.
                If Not ErrorProvider.HasErrors AndAlso Not ErrorValidator Is Nothing AndAlso ErrorValidator(NewMsg, NewType) Then
                    ErrorProvider.SetError(Me, NewMsg, NewType)
                End If
            Catch ex As Exception
                Log.Error(ex)
            End Try

        End Sub

        ''' <summary>
        ''' Returns a copy of the normalized values, including the leading NaN in optional mode.
        ''' </summary>
        Public ReadOnly Property Items() As Double()
            Get
                Return _normalizedValues.ToArray
            End Get
        End Property

        ''' <summary>
        ''' With factor 1000 and offset 0, stored values 0.1 and 0.25 give 100 and 250, and the
        ''' optional NaN stays NaN.
        ''' </summary>
        Public ReadOnly Property DisplayItems() As Double()
            Get
                Return _normalizedValues.Select(Function(v) v * _Factor + _Offset).ToArray()
            End Get
        End Property

        ''' <summary>
        ''' Setting replaces the whole list: ItemsClear re-creates the optional entry first, and the
        ''' new values follow it.
        ''' </summary>
        Public Property ValidItems As Object()
            Get
                Return _normalizedValues.Cast(Of Object).ToArray()
            End Get
            Set(ByVal value As Object())
                ItemsClear()
                ItemsAddRange(value)
            End Set
        End Property

        ''' <summary>
        ''' Empties both lists together so they stay index-aligned, then re-inserts the optional NaN
        ''' entry so that it is again at index 0.
        ''' </summary>
        Public Sub ItemsClear()
            _normalizedValues.Clear()
            Me.Properties.Items.Clear()
            If _IsOptional Then
                _normalizedValues.Insert(0, Double.NaN)
                Dim TranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
                Me.Properties.Items.Add(TranslatingService.Translate(_NoValueProvidedText))
            End If
            UpdateLabelRange()
        End Sub

        Public Sub ItemsAddRange(items() As Object)
            If Not items Is Nothing Then
                ' The loop converts each element to Double, so a non-numeric element throws midway
                ' and leaves the earlier elements added. Passing Nothing adds nothing and leaves
                ' the label untouched.
                For Each item As Double In items
                    _normalizedValues.Add(item)
                    Dim i As Double = item * _Factor + _Offset
                    Me.Properties.Items.Add(ForDisplay(i))
                Next
                UpdateLabelRange()
            End If
        End Sub

        Public ReadOnly Property ItemsCount As Integer
            Get
                Return _normalizedValues.Count
            End Get
        End Property


        Public ReadOnly Property WasModified As Boolean
            Get
                Return _wasModified
            End Get
        End Property

        ''' <summary>
        ''' The selected index is saved and restored; this keeps the same value selected because
        ''' only the strings change, not _normalizedValues.
        ''' </summary>
        Public Sub SetNewUnits(Units As Tools.Interchange.clsUnits, Application As Tools.Interchange.clsUnits.eUnit)
            Dim idx As Integer = Me.SelectedIndex

            _Format = Units.Format(Application)
            _Precision = Units.Precision(Application)
            _Factor = Units.Factor(Application)
            _Offset = Units.Offset(Application)

            Me.Properties.Items.Clear()

            For Each item In _normalizedValues
                Dim i As Double
                ' The optional entry has no number to convert, so it gets the translated caption
                ' again.
                If IsOptional AndAlso Double.IsNaN(item) Then
                    Dim TranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
                    Me.Properties.Items.Add(TranslatingService.Translate(_NoValueProvidedText))
                    Continue For
                Else
                    i = item * _Factor + _Offset
                End If
                Me.Properties.Items.Add(ForDisplay(i))
            Next
            UpdateLabelRange()
            Me.SelectedIndex = idx
        End Sub


        ''' <summary>
        ''' Builds a composite format such as "{0:#,##0.00}" for precision 2, which turns 1234.5
        ''' into 1,234.50 with the current culture's separators. Precision 0 rounds to a whole
        ''' number.
        ''' </summary>
        Private Function ForDisplay(ByVal value As Double) As String
            Dim sFormat As String = "0:#,##0"
            If _Precision > 0 Then
                sFormat &= "." & New String("0"c, _Precision)
            End If

            Return String.Format("{" & sFormat & "}", value)
        End Function


        Public Sub UpdateLabelRange()
            'Display - send to the label

            If Not _lblInputRange Is Nothing Then

                '2.18.3.8.pr1
                Dim iMin As Integer
                ' iMin skips the optional entry at index 0, and iMax is the last entry; both are
                ' first and last in list order, not numeric minimum and maximum. For example,
                ' items 1, 2, 5 give "1;…;5" and two items give "1; 2". Optional mode appends "
                ' *", and an optional list without numbers shows nothing.
                Dim iMax As Integer
                Dim iCount As Integer
                If Me.IsOptional Then 'mark the first optional item to be inserted at position 0
                    iMin = 1
                    iCount = Me.Properties.Items.Count - 1
                Else
                    iMin = 0
                    iCount = Me.Properties.Items.Count
                End If
                iMax = Me.Properties.Items.Count - 1
                If iCount < 1 Then
                    _lblInputRange.Text = ""
                ElseIf iCount = 1 Then
                    _lblInputRange.Text = String.Format("{0}", Me.Properties.Items(iMin))
                ElseIf iCount = 2 Then
                    _lblInputRange.Text = String.Format("{0}; {1}", Me.Properties.Items(iMin), Me.Properties.Items(iMax))
                ElseIf iCount > 2 Then
                    _lblInputRange.Text = String.Format("{0};…;{1}", Me.Properties.Items(iMin), Me.Properties.Items(iMax))
                End If

                If Me.IsOptional AndAlso iCount > 0 Then
                    _lblInputRange.Text = String.Format("{0} *", _lblInputRange.Text)
                End If

            End If
        End Sub

        ''' <summary>
        ''' Dispose releases whichever provider is assigned at that time.
        ''' </summary>
        Public Overloads Property ErrorProvider() As DXErrorProvider
            Get
                Return _errorProvider
            End Get
            Set(ByVal value As DXErrorProvider)
                _errorProvider = value
            End Set
        End Property

        Public Overloads Property ErrorProviderText() As String
            Get
                Return _errorProviderText
            End Get
            Set(ByVal value As String)
                _errorProviderText = value
            End Set
        End Property

        ''' <summary>
        ''' The getter returns NaN both when nothing is selected and when the optional entry is
        ''' selected. The setter matches by exact Double equality through Array.IndexOf, so NaN
        ''' selects the optional entry, 0.30000000000000004 does not match 0.3, and a missing value
        ''' sets index -1 and clears the selection.
        ''' </summary>
        Public Shadows Property Value As Double
            Get
                If MyBase.SelectedIndex > -1 Then
                    Return _normalizedValues(MyBase.SelectedIndex)
                Else
                    Return Double.NaN
                End If
            End Get
            Set(ByVal value As Double)
                Dim idx As Integer = Array.IndexOf(_normalizedValues.ToArray, value)
                MyBase.SelectedIndex = idx
            End Set
        End Property

        Public Property lblInputRange As InputFieldLabel
            Get
                Return _lblInputRange
            End Get
            Set(value As InputFieldLabel)
                ' Assigning a label fills its text from the current list right away.
                _lblInputRange = value
                UpdateLabelRange()
            End Set
        End Property


        Public Property IsOptional As Boolean
            Get
                Return _IsOptional
            End Get
            Set(value As Boolean)
                ' Acts only on a real change, so setting True twice never inserts a second NaN.
                ' False removes index 0 from both lists, which holds the NaN entry inserted here
                ' or by ItemsClear.
                If Not (_IsOptional = value) Then
                    _IsOptional = value
                    If value Then
                        _normalizedValues.Insert(0, Double.NaN)
                        Dim TranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
                        Me.Properties.Items.Insert(0, TranslatingService.Translate(_NoValueProvidedText))
                    Else
                        _normalizedValues.RemoveAt(0)
                        Me.Properties.Items.RemoveAt(0)
                    End If
                    UpdateLabelRange()
                End If

            End Set
        End Property

        Public Property NoValueProvidedText As String
            Get
                Return _NoValueProvidedText
            End Get
            Set(value As String)
                ' The range label skips index 0, so it never shows this caption, and an entry
                ' already in the list keeps the text translated when it was inserted.
                _NoValueProvidedText = value
                UpdateLabelRange()
            End Set
        End Property

    End Class


End Namespace
