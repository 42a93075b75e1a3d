Imports DevExpress.XtraEditors.Controls

Friend Class NCSColorPicker

#Region "MAIN PROPERTIES"

    ''' <summary>
    ''' Must be set before InitColors, which reads CurrentPresentation.
    ''' </summary>
    Friend Property OCOption As Model.IOC.IOrderCodeOption

    ''' <summary>
    ''' Each programmatic combo assignment fires SelectedIndexChanged. While this is True, SetColor
    ''' returns early, so loading a stored colour neither rebuilds the code nor raises ColorChanged.
    ''' </summary>
    Private Initializing As Boolean = True

    Private wsNCSColor As String

    Public ReadOnly Property NCSColor() As String
        Get
            Return wsNCSColor
        End Get
    End Property

#End Region

#Region "EVENTS"
    ''' <summary>
    ''' Handles the SelectedIndexChanged event of the cbxColor1 control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
    Private Sub cbxColor1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxColor1.SelectedIndexChanged

        ' "N" takes no second hue or percentage, so both are cleared and disabled and the code
        ' ends in "-N".
        If cbxColor1.EditValue.Equals("N") Then
            cbxColorNum1.SelectedIndex = -1
            cbxColorNum1.SelectedItem = Nothing
            cbxColor2.SelectedIndex = -1
            cbxColorNum1.Enabled = False
            cbxColor2.Enabled = False
            SetColor()
        Else
            cbxColorNum1.Enabled = True
            ' A non-neutral hue needs a percentage and second hue, so empty ones default to the
            ' first item.
            If cbxColorNum1.SelectedItem Is Nothing Then
                cbxColorNum1.SelectedIndex = 0
            End If
            cbxColor2.Enabled = True
            If cbxColor2.SelectedItem Is Nothing Then
                cbxColor2.SelectedIndex = 0
            End If
            SetColor()
        End If

    End Sub

    ''' <summary>
    ''' Handles the SelectedIndexChanged event of the cbxBlackness control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
    Private Sub cbxBlackness_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxBlackness.SelectedIndexChanged
        SetColor()
    End Sub

    ''' <summary>
    ''' Handles the SelectedIndexChanged event of the cbxChromatic control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
    Private Sub cbxChromatic_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxChromatic.SelectedIndexChanged
        SetColor()
    End Sub

    ''' <summary>
    ''' Handles the SelectedIndexChanged event of the cbxColorNum1 control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
    Private Sub cbxColorNum1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxColorNum1.SelectedIndexChanged
        ' Picking a percentage without a second hue defaults that hue to the first item, so the
        ' composed code stays complete.
        If cbxColor2.SelectedIndex = -1 And cbxColor1.SelectedItem.ToString <> "N" Then
            cbxColor2.SelectedIndex = 0
        End If
        SetColor()
    End Sub

    ''' <summary>
    ''' Handles the SelectedIndexChanged event of the cbxColor2 control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
    Private Sub cbxColor2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxColor2.SelectedIndexChanged
        ' Clearing cbxColor2 to index -1 also fires this event. The guard skips rebuilding from a
        ' half-cleared state.
        If cbxColor2.SelectedItem IsNot Nothing Then
            SetColor()
        End If
    End Sub

#End Region

#Region "METHODS"

    ''' <summary>
    ''' Returns Nothing for a null or empty value. Otherwise it drops a leading "NCS" in any case,
    ''' e.g. "ncs1050-Y90R" gives "1050-Y90R".
    ''' </summary>
    Friend Function Parse(value As String) As String
        If String.IsNullOrEmpty(value) Then
            Return Nothing
        End If

        Dim wsRet As String
        If value.ToUpper().StartsWith("NCS") Then
            wsRet = value.Substring(3)
        Else
            wsRet = value
        End If
        Return wsRet.ToString()
    End Function

    Public Sub InitColors()
        Initializing = True

        Me.wsNCSColor = Me.Parse(OCOption.CurrentPresentation)

        For Each ctrl As Control In {cbxBlackness, cbxChromatic, cbxColor1, cbxColorNum1, cbxColor2}
            ctrl.Enabled = Not (wsNCSColor Is Nothing)
        Next

        ' No stored colour: every editor stays disabled and SetColor is never reached, so
        ' wsNCSColor remains Nothing.
        If (wsNCSColor Is Nothing) Then
            cbxChromatic.SelectedIndex = 0
            cbxBlackness.SelectedIndex = 0
            cbxColor1.SelectedIndex = 0
            cbxColorNum1.SelectedIndex = -1
            cbxColor2.SelectedIndex = -1
            cbxColorNum1.Enabled = False
            cbxColor2.Enabled = False
            Initializing = False
            Exit Sub
        End If

        wsNCSColor = Trim(wsNCSColor)
        ' The stored code is read by fixed position, e.g. "1050-Y90R": blackness "10",
        ' chromaticness "50", hue letter at index 5, then "90" and "R" for a compound hue. A code
        ' of length 6, e.g. "2000-N", sets only the first hue letter.
        cbxBlackness.EditValue = wsNCSColor.Substring(0, 2)
        cbxChromatic.EditValue = wsNCSColor.Substring(2, 2)
        cbxColor1.SelectedItem = wsNCSColor.Substring(5, 1)
        If (wsNCSColor.Length > 6) Then
            cbxColorNum1.SelectedItem = wsNCSColor.Substring(6, 2)
            cbxColor2.SelectedItem = wsNCSColor.Substring(8, 1)
        End If
        Initializing = False
        ' This runs after Initializing is cleared, so wsNCSColor is rebuilt from the combos in the
        ' same format used for comparison.
        SetColor()
    End Sub

    ''' <summary>
    ''' Sets the color.
    ''' </summary>
    Private Sub SetColor()

        If Initializing Then
            Exit Sub
        End If

        Dim _color1Num = ""
        Dim _color2 = ""

        If cbxColorNum1.SelectedItem IsNot Nothing Then
            _color1Num = cbxColorNum1.SelectedItem.ToString().PadLeft(2, "0"c)
        End If
        If cbxColor2.SelectedItem IsNot Nothing Then
            _color2 = cbxColor2.SelectedItem.ToString()
        End If
        wsNCSColor = $"{cbxBlackness.SelectedItem.ToString().PadLeft(2, "0"c)}{cbxChromatic.SelectedItem.ToString().PadLeft(2, "0"c)}-{cbxColor1.SelectedItem.ToString()}{_color1Num}{_color2}"

        ' ColorChanged is raised only when the composed code differs from the stored one and a
        ' stored code exists. Reloading an unchanged colour raises nothing.
        If wsNCSColor <> Me.Parse(OCOption.CurrentPresentation) AndAlso OCOption.CurrentPresentation <> "" Then
            OnColorChanged(New ColorChangedEventArgs(wsNCSColor))
        End If
    End Sub

    ''' <summary>
    ''' Raises the ColorChanged event. Doing so will cause the Containers that
    ''' subscribed to the event to do whatever they subscribed to this event for.
    ''' </summary>
    ''' <param name="colorChangedEventArgs">The <see cref="ColorChangedEventArgs"/> instance containing the event data.</param>
    Private Overloads Sub OnColorChanged(ByVal colorChangedEventArgs As ColorChangedEventArgs)
        RaiseEvent ColorChanged(Me, colorChangedEventArgs)
    End Sub
#End Region

#Region "COLORCHANGED EVENT"
    ''' <summary>
    ''' Occurs when [color changed].
    ''' </summary>
    Public Event ColorChanged As ColorChangedEventHandler

    Public Delegate Sub ColorChangedEventHandler(ByVal sender As Object, ByVal e As ColorChangedEventArgs)

    Public Class ColorChangedEventArgs
        Inherits EventArgs
        Private wsNewColor As String

        Public Sub New(newColor As String)
            wsNewColor = newColor
        End Sub

        Public ReadOnly Property NewColor() As String
            Get
                Return wsNewColor
            End Get
        End Property
    End Class

#End Region

#Region "COMBO EVENTS"

    ''' <summary>
    ''' Handles the EditValueChanging event of the cbxBlackness control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="DevExpress.XtraEditors.Controls.ChangingEventArgs" /> instance containing the event data.</param>
    Private Sub cbxBlackness_EditValueChanging(sender As Object, e As DevExpress.XtraEditors.Controls.ChangingEventArgs) Handles cbxBlackness.EditValueChanging
        ' Text that is not made of digits is rejected, and SetColor pads a single digit with a
        ' leading zero, so the code keeps two digits there. The accepted value is stored trimmed.
        Dim value As String = Convert.ToString(e.NewValue)
        e.NewValue = value.Trim()
        Dim number As Integer
        e.Cancel = Not Integer.TryParse(value.Trim(), System.Globalization.NumberStyles.None, System.Globalization.CultureInfo.InvariantCulture, number)
    End Sub

    ''' <summary>
    ''' Handles the EditValueChanging event of the cbxChromatic control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="DevExpress.XtraEditors.Controls.ChangingEventArgs" /> instance containing the event data.</param>
    Private Sub cbxChromatic_EditValueChanging(sender As Object, e As DevExpress.XtraEditors.Controls.ChangingEventArgs) Handles cbxChromatic.EditValueChanging
        Dim value As String = Convert.ToString(e.NewValue)
        e.NewValue = value.Trim()
        Dim number As Integer
        e.Cancel = Not Integer.TryParse(value.Trim(), System.Globalization.NumberStyles.None, System.Globalization.CultureInfo.InvariantCulture, number)
    End Sub

    ''' <summary>
    ''' Handles the EditValueChanging event of the cbxColorNum1 control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="DevExpress.XtraEditors.Controls.ChangingEventArgs" /> instance containing the event data.</param>
    Private Sub cbxColorNum1_EditValueChanging(sender As Object, e As DevExpress.XtraEditors.Controls.ChangingEventArgs) Handles cbxColorNum1.EditValueChanging
        ' Clearing sets the value to Nothing, and Convert.ToString gives "" which fails TryParse.
        ' This guard stops that clear from being cancelled.
        If e.NewValue IsNot Nothing Then
            Dim value As String = Convert.ToString(e.NewValue)
            e.NewValue = value.Trim()
            Dim number As Integer
            e.Cancel = Not Integer.TryParse(value.Trim(), System.Globalization.NumberStyles.None, System.Globalization.CultureInfo.InvariantCulture, number)
        End If
    End Sub

#End Region

End Class
