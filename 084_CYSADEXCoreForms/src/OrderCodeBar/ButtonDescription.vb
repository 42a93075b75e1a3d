' Describes one segment of the order code bar and lazily builds the DevExpress button and
' separator label that show it. Each instance creates its own button and label on first use
' through static locals, so GetButton and GetSeparator return the same pair for that instance on
' every later call. Setting Text, ToolTip, Enabled or Visible pushes the values onto the button
' through RefreshButton, while CreateControls attaches both controls to a parent. Instances sort
' by Index, and equality also requires the same Name.
Namespace OrderCodeBar
    Public Class ButtonDescription
        Implements IComparable

        ''' <summary>
        ''' Point size given to both the button and the separator label, keeping the font family
        ''' each control already has.
        ''' </summary>
        Private Const FontSize As Single = 8.25F

        Public Sub New(index As Integer, name As String)
            _index = index
            _name = name
        End Sub

        Private _index As Integer
        ReadOnly Property Index As Integer
            Get
                Return _index
            End Get
        End Property

        Private _name As String
        ReadOnly Property Name As String
            Get
                Return _name
            End Get
        End Property

        ''' <summary>
        ''' Friend so code elsewhere in the assembly can attach the order code part; Part only reads
        ''' it.
        ''' </summary>
        Friend _part As Model.IOC.IOrderCodePart
        ReadOnly Property Part As Model.IOC.IOrderCodePart
            Get
                Return _part
            End Get
        End Property

        Private _text As String
        Property Text As String
            Set(value As String)
                _text = value
                RefreshButton()
            End Set
            Get
                Return _text
            End Get
        End Property

        Private _toolTip As String
        Property ToolTip As String
            Set(value As String)
                _toolTip = value
                RefreshButton()
            End Set
            Get
                Return _toolTip
            End Get
        End Property

        Private _separator As Char = "/"c
        ''' <summary>
        ''' Changing the separator refreshes nothing; the label shows the new character only when
        ''' GetSeparator runs again, as it does in CreateControls.
        ''' </summary>
        Property Separator As Char
            Set(value As Char)
                _separator = value
            End Set
            Get
                Return _separator
            End Get
        End Property

        Private _enabled As Boolean = True
        Property Enabled As Boolean
            Set(value As Boolean)
                _enabled = value
                RefreshButton()
            End Set
            Get
                Return _enabled
            End Get
        End Property

        Private _visible As Boolean = True
        Property Visible As Boolean
            Set(value As Boolean)
                _visible = value
                RefreshButton()
            End Set
            Get
                Return _visible
            End Get
        End Property

        Friend Function GetButton() As DevExpress.XtraEditors.SimpleButton
            ' A Static local in an instance method lives once per instance, so each description
            ' builds its button a single time and reuses it afterwards.
            Static button As DevExpress.XtraEditors.SimpleButton
            If button Is Nothing Then
                button = New OCButton
                With button
                    .Name = String.Format("{0}Button", _name)
                    .Dock = DockStyle.Left
                    .Appearance.Font = New Drawing.Font(.Appearance.Font.FontFamily, FontSize)
                    ' Tag points back to this description so code holding only the button can
                    ' reach its index, name and part.
                    .Tag = Me
                End With
            End If
            Return button
        End Function

        Friend Function GetSeparator() As DevExpress.XtraEditors.LabelControl
            Static label As DevExpress.XtraEditors.LabelControl = Nothing
            If label Is Nothing Then
                label = New DevExpress.XtraEditors.LabelControl
                With label
                    .Name = String.Format("{0}Label", _name)
                    .Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
                    .AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
                    .Dock = DockStyle.Left
                    .Appearance.Font = New Drawing.Font(.Appearance.Font.FontFamily, FontSize)
                End With
            End If
            ' Text and width are recomputed on every call, even when the label already exists.
            label.Text = Separator
            ' A null character gives a narrow 4-pixel spacer; any other character is measured and
            ' padded by 8 pixels, with 8 as the floor, so a best width of 6 gives 14.
            If Asc(Separator) = 0 Then
                label.Width = 4
            Else
                label.Width = Math.Max(label.CalcBestSize.Width + 8, 8)
            End If
            Return label
        End Function

        Friend Sub CreateControls(parent As Control, hideSeperator As Boolean)
            Dim butt As Control = GetButton()
            butt.Parent = parent
            ' BringToFront moves each control to the front of the z-order, and WinForms docks
            ' front-most controls last, so successive calls lay out button then label from left to
            ' right in call order.
            butt.BringToFront()
            Dim label As Control = GetSeparator()
            label.Parent = parent
            label.BringToFront()
            ' Only the label is hidden here; a later Visible assignment runs RefreshButton and
            ' sets the label to the button's visibility, replacing this choice.
            label.Visible = Not hideSeperator
        End Sub

        ''' <summary>
        ''' Called from each display setter, so the first assignment already creates the button and
        ''' label before CreateControls attaches them.
        ''' </summary>
        Private Sub RefreshButton()
            Dim button As DevExpress.XtraEditors.SimpleButton = GetButton()
            button.Enabled = Me.Enabled
            button.Visible = Me.Visible
            button.Text = Me.Text
            button.ToolTip = Me.ToolTip
            GetSeparator.Visible = Me.Visible
        End Sub

        Public Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
            ' Ordering uses Index alone; an argument of another type raises InvalidCastException,
            ' and Nothing raises NullReferenceException.
            Dim t As ButtonDescription = CType(obj, ButtonDescription)
            Return Me.Index.CompareTo(t.Index)
        End Function

        Public Shared Operator =(b1 As ButtonDescription, b2 As ButtonDescription) As Boolean
            ' Both Index and Name must match; Name uses VB string equality, so Nothing and an
            ' empty name compare equal. A Nothing operand throws, so null tests need Is.
            Return b1.Index = b2.Index AndAlso b1.Name = b2.Name
        End Operator

        Public Shared Operator <>(b1 As ButtonDescription, b2 As ButtonDescription) As Boolean
            Return Not (b1 = b2)
        End Operator

    End Class

End Namespace
