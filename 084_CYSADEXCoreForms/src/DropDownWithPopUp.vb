''' <summary>
''' Hosts a clickable dropdown whose popup container shows one caller-supplied control filling the
''' popup area. Derived controls set the shown text through DropDownText, which also decides whether
''' a tooltip with the full text is needed. The container's Popup and CloseUp are forwarded as this
''' control's own PopUp and CloseUp events, with the container passed as sender. Each change of the
''' text recalculates the dropdown's height.
''' </summary>
Public Class DropDownWithPopUp

#Region "Events"
    Public Event PopUp(sender As Object, args As EventArgs)
    Public Event CloseUp(sender As Object, args As EventArgs)
#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Property DropDownText() As String
        Get
            Return DropDown.Text
        End Get
        Set(value As String)
            ' The text is assigned only when it differs, but the tooltip is re-evaluated on every
            ' set.
            If (Not Me.DropDown.Text.Equals(value)) Then
                Me.DropDown.Text = value
            End If
            ExtToolTip(value, 5000)
        End Set
    End Property

    Protected Property PopUpControl() As Control
        Get
            ' Returns Nothing when the container is empty; SingleOrDefault throws if it holds more
            ' than one control.
            Return pcContainer.Controls.OfType(Of Control)().SingleOrDefault()
        End Get
        Set(value As Control)
            ' A Nothing value is ignored and keeps the existing content; any other value replaces
            ' all content.
            If value IsNot Nothing Then
                pcContainer.Controls.Clear()
                pcContainer.Controls.Add(value)
                value.Dock = DockStyle.Fill
            End If
        End Set
    End Property

    Protected Property ToolTipText() As String
        Get
            Return Me.DropDown.ToolTip
        End Get
        Set(value As String)
            Me.DropDown.ToolTip = value
        End Set
    End Property

    Protected WriteOnly Property DropDownTextTrimming As DevExpress.Utils.Trimming
        Set(value As DevExpress.Utils.Trimming)
            DropDown.Appearance.TextOptions.Trimming = value
        End Set
    End Property

    Protected WriteOnly Property DropDownWordWrap As DevExpress.Utils.WordWrap
        Set(value As DevExpress.Utils.WordWrap)
            DropDown.Appearance.TextOptions.WordWrap = value
        End Set
    End Property

    Protected WriteOnly Property ShowCloseButton As Boolean
        Set(value As Boolean)
            pcContainer.ShowCloseButton = value
        End Set
    End Property


    Protected WriteOnly Property DropDownSkin As String
        Set(value As String)
            Me.DropDown.LookAndFeel.SkinName = value
        End Set
    End Property

#Region "Events"
    Private Sub DropDown_MouseClick(sender As Object, e As MouseEventArgs) Handles DropDown.MouseClick
        ' Any mouse click on the control opens the popup, not only a click on its arrow.
        DropDown.ShowDropDown()
    End Sub

    Private Sub DropDown_TextChanged() Handles DropDown.TextChanged
        SetDropDownBestHeight()
    End Sub

    Protected Sub pcContainer_PopUp(sender As Object, args As EventArgs) Handles pcContainer.Popup
        RaiseEvent PopUp(sender, args)
    End Sub

    Protected Sub pcContainer_CloseUp(sender As Object, args As EventArgs) Handles pcContainer.CloseUp
        RaiseEvent CloseUp(sender, args)
    End Sub

#End Region

    Private Sub SetDropDownBestHeight()
        Me.DropDown.Height = Me.DropDown.CalcBestSize().Height
    End Sub

    Protected Sub HideDropDown()
        Me.DropDown.HideDropDown()
    End Sub

    Protected Overridable Sub ExtToolTip(text As String, Optional delay As Integer = 5000)
        With DropDown
            ' The tooltip is set only when the measured text width plus the left and right margins
            ' exceeds the control's width; otherwise it is cleared.
            If .Width < DirectCast(Me.DropDown, Control).MeasureString().Width + .Margin.Left + .Margin.Right Then
                ToolTipText = text
                ' A controller is created on first need and reused afterwards, so only its delay
                ' is updated later.
                If DropDown.ToolTipController Is Nothing Then
                    DropDown.ToolTipController = New DevExpress.Utils.ToolTipController()
                End If
                DropDown.ToolTipController.AutoPopDelay = delay
            Else
                Me.ToolTipText = String.Empty
            End If
        End With
    End Sub

    Protected Function AddTabs(tabNumber As Integer) As String
        Dim tabstop As [String] = String.Empty
        If tabNumber < 1 Then
            Return tabstop
        End If
        ' The loop runs from 0 to tabNumber inclusive, so tabNumber 2 yields three tab characters.
        For i = 0 To tabNumber
            tabstop += ControlChars.Tab
        Next
        Return tabstop
    End Function
End Class
