' Lets the user pick a RAL colour for an order code option through three cascading combo boxes
' holding the first two characters, the third and the fourth character of the code. InitColors
' reads the option's current presentation and seeds the boxes, then AdjustColor joins the three
' selections, looks the colour up, shows its name, gloss level and preview colour, and raises
' ColorChanged when the code differs from the option's stored value. A choice in an earlier box
' refills the later ones. The Initializing flag keeps the preview and the event quiet while
' selections are set in code.
Imports CommonServiceLocator

Friend Class RALColorPicker
    Inherits UserControl


    ''' <summary>
    ''' Carries the code as an Integer made with CInt from the four-character string, so any leading
    ''' zeros are lost.
    ''' </summary>
    Public Class ColorChangedEventArgs
        Inherits EventArgs
        Private wsNewColor As Integer
        Public Sub New(newColor As Integer)
            Me.wsNewColor = newColor
        End Sub

        Public ReadOnly Property NewColor As Integer
            Get
                Return Me.wsNewColor
            End Get
        End Property
    End Class

    Public Event ColorChanged(sender As Object, e As ColorChangedEventArgs)

    Protected Sub OnColorChanged(args As ColorChangedEventArgs)
        RaiseEvent ColorChanged(Me, args)
    End Sub

    Private wsRALColor As String
    Public ReadOnly Property RALColor As String
        Get
            Return wsRALColor
        End Get
    End Property

    ''' <summary>
    ''' Must be set before InitColors or any selection change, since both read its presentation and
    ''' signatures.
    ''' </summary>
    Friend Property OCOption As Model.IOC.IOrderCodeOption
    Friend Sub InitColors()
        ' While Initializing is True the SelectedIndexChanged handlers still refill the lists, but
        ' AdjustColor returns at once.
        Initializing = True
        Me.lblRemark.Text = ServiceLocator.Current.GetInstance(Of ITranslatingService).Translate("CAUTION! We would like to draw your attention to the fact that the colour representation on monitors is only an approximation of the actual colour shades saved as paint samples. Neither the quality of the existing software nor the available hardware are to blame for this fact.")
        ' Parse gives Nothing when the presentation is not a RAL colour; then all three boxes are
        ' disabled and cleared.
        wsRALColor = RALColorData.RALColorShared.Parse(OCOption.CurrentPresentation)
        For Each cbo As DevExpress.XtraEditors.ComboBoxEdit In {Me.cboPart1, Me.cboPart2, Me.cboPart3}
            cbo.Enabled = (Me.wsRALColor IsNot Nothing)
        Next
        If Me.wsRALColor Is Nothing Then
            For Each cbo As DevExpress.XtraEditors.ComboBoxEdit In {Me.cboPart1, Me.cboPart2, Me.cboPart3}
                cbo.SelectedIndex = -1
            Next
            Me.lblName.Text = String.Empty
            Me.pnlPreview.BackColor = Color.Transparent
            Initializing = False
            Exit Sub
        End If

        InitPart1()
        ' Needs at least four characters: "1234" selects "12", "3" and "4". Each assignment fires
        ' its box's handler, which refills the later boxes before they are set.
        Me.cboPart1.SelectedItem = Me.wsRALColor.Substring(0, 2)
        Me.cboPart2.SelectedItem = Me.wsRALColor.Substring(2, 1)
        Me.cboPart3.SelectedItem = Me.wsRALColor.Substring(3, 1)
        Initializing = False
        ' Called explicitly because the handlers skipped it while Initializing was True.
        AdjustColor()
    End Sub

    Private Sub AdjustColor()
        If Initializing Then Exit Sub
        For Each cbo As DevExpress.XtraEditors.ComboBoxEdit In {Me.cboPart1, Me.cboPart2, Me.cboPart3}
            ' Defaulting to the first item raises that box's SelectedIndexChanged, which re-enters
            ' AdjustColor before this loop goes on.
            If cbo.SelectedIndex = -1 Then cbo.SelectedIndex = 0
            ' Still -1 only when the box has no items at all.
            If cbo.SelectedIndex = -1 Then
                Me.lblName.Text = String.Empty
                Me.pnlPreview.BackColor = Color.Transparent
                Exit Sub
            End If
        Next
        Me.wsRALColor = $"{DirectCast(Me.cboPart1.SelectedItem, Object).ToString}{DirectCast(Me.cboPart2.SelectedItem, Object).ToString}{DirectCast(Me.cboPart3.SelectedItem, Object).ToString}"
        ' First throws InvalidOperationException when no colour has this number, so the code
        ' relies on the lists offering only numbers present in Colors.
        Dim col As RALColorData.RALColor = (From i As RALColorData.RALColor In RALColorData.RALColorShared.Colors Where i.Number = Me.wsRALColor).First
        Me.lblName.Text = $"RAL {col.Number}: {col.GetName}{vbNewLine}{ServiceLocator.Current.GetInstance(Of ITranslatingService).Translate("Gloss level")} {col.GlossLevel}"
        Me.pnlPreview.BackColor = col.RGB
        ' Compares with the option's stored value, not the previous selection, so re-selecting the
        ' stored colour raises nothing.
        If Me.wsRALColor <> RALColorData.RALColorShared.Parse(Me.OCOption.CurrentPresentation) Then
            OnColorChanged(New ColorChangedEventArgs(CInt(Me.wsRALColor)))
        End If
    End Sub

    ''' <summary>
    ''' Starts True so selection changes before InitColors never compute a colour.
    ''' </summary>
    Private Initializing As Boolean = True

    Private Sub InitPart1()
        Dim ris As DevExpress.XtraEditors.Controls.ComboBoxItemCollection = Me.cboPart1.Properties.Items
        ' Filled from GetPart with an empty prefix and only while still empty, so later InitColors
        ' calls keep the existing items.
        If ris.Count = 0 Then ris.AddRange(RALColorData.RALColorShared.Colors.GetPart("").ToArray)
    End Sub
    Private Sub InitPart2()
        Dim ris As DevExpress.XtraEditors.Controls.ComboBoxItemCollection = Me.cboPart2.Properties.Items
        ris.Clear()
        ' Rebuilt on each change of the first box from the parts under its selection; left empty
        ' when nothing is selected.
        If Me.cboPart1.SelectedItem IsNot Nothing Then ris.AddRange(RALColorData.RALColorShared.Colors.GetPart(DirectCast(Me.cboPart1.SelectedItem, Object).ToString).ToArray)
    End Sub
    Private Sub InitPart3()
        Dim ris As DevExpress.XtraEditors.Controls.ComboBoxItemCollection = Me.cboPart3.Properties.Items
        ris.Clear()
        ' Without both earlier selections the third box stays empty.
        If Me.cboPart1.SelectedItem Is Nothing OrElse Me.cboPart2.SelectedItem Is Nothing Then Exit Sub
        Dim filter As List(Of String)
        ' Only signatures that are not open and whose presentation parses as a RAL colour go into
        ' the filter. The filter stays Nothing when there are none.
        For Each i As Model.IOC.ISignature In Me.OCOption.GetSignatures
            If i.State = Model.Enumeration.AccessStateSignature.Open Then Continue For
            If RALColorData.RALColorShared.Parse(i.Presentation) Is Nothing Then Continue For
            filter = If(filter, New List(Of String))
            filter.Add(RALColorData.RALColorShared.Parse(i.Presentation))
        Next
        ' The prefix joins the first two selections, so "12" and "3" give "123"; the filter is
        ' passed to GetPart as built.
        ris.AddRange(RALColorData.RALColorShared.Colors.GetPart($"{DirectCast(Me.cboPart1.SelectedItem, Object).ToString}{DirectCast(Me.cboPart2.SelectedItem, Object).ToString}", filter).ToArray)
    End Sub
    Private Sub cboPart1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboPart1.SelectedIndexChanged
        ' Refills both later boxes before recomputing, so the preview works from lists that match
        ' the new first part.
        InitPart2()
        InitPart3()
        AdjustColor()
    End Sub

    Private Sub cboPart2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboPart2.SelectedIndexChanged
        InitPart3()
        AdjustColor()
    End Sub

    Private Sub cboPart3_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboPart3.SelectedIndexChanged
        AdjustColor()
    End Sub
End Class
