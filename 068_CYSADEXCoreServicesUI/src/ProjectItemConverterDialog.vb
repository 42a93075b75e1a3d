Imports System.Drawing
Imports CYSADEX.Core.Model.Projects

''' <summary>
''' Lists the project items that a converter changed or removes: a message, the list, the action
''' that follows and the buttons of its DialogType. Ok and the informational types close with OK,
''' YesNo with Yes or No; the Delete and Remove buttons close with No, the answer on which the
''' converters remove the listed items, and Cancel keeps them.
''' </summary>
Public Class ProjectItemConverterDialog
    Inherits Form

    Public Enum DialogType
        Ok
        Info
        Warning
        YesNo
        DeleteCancel
        RemoveCancel
        OKOnly = Ok
        Information = Info
        UserInput_YesNo = YesNo
    End Enum

    Private ReadOnly _MessageLabel As New Label()
    Private ReadOnly _ItemList As New ListBox()
    Private ReadOnly _ActionLabel As New Label()
    Private ReadOnly _ButtonPanel As New FlowLayoutPanel()

    Public Sub New(title As String, message As String, items As IEnumerable(Of String), action As String,
                   Optional dialogType As DialogType = DialogType.Ok, Optional projectItem As ProjectItem = Nothing)
        Me.Text = If(projectItem Is Nothing OrElse String.IsNullOrEmpty(projectItem.Title), title, $"{title} - {projectItem.Title}")
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        Me.ShowInTaskbar = False
        Me.ClientSize = New Size(520, 360)
        Me.Padding = New Padding(10)
        Me.Icon = If(dialogType = DialogType.Warning, SystemIcons.Warning, SystemIcons.Information)

        _MessageLabel.Text = message
        _MessageLabel.Dock = DockStyle.Top
        _MessageLabel.AutoSize = False
        _MessageLabel.Height = 60

        If items IsNot Nothing Then
            _ItemList.Items.AddRange(items.Cast(Of Object).ToArray())
        End If
        _ItemList.Dock = DockStyle.Fill
        _ItemList.IntegralHeight = False

        _ActionLabel.Text = action
        _ActionLabel.Dock = DockStyle.Bottom
        _ActionLabel.Height = 40

        _ButtonPanel.Dock = DockStyle.Bottom
        _ButtonPanel.FlowDirection = FlowDirection.RightToLeft
        _ButtonPanel.Height = 36

        Select Case dialogType
            Case DialogType.YesNo
                AddButton("No", DialogResult.No)
                AddButton("Yes", DialogResult.Yes)
            Case DialogType.DeleteCancel
                AddButton("Cancel", DialogResult.Cancel)
                AddButton("Delete", DialogResult.No)
            Case DialogType.RemoveCancel
                AddButton("Cancel", DialogResult.Cancel)
                AddButton("Remove", DialogResult.No)
            Case Else
                AddButton("OK", DialogResult.OK)
        End Select

        Me.Controls.Add(_ItemList)
        Me.Controls.Add(_MessageLabel)
        Me.Controls.Add(_ActionLabel)
        Me.Controls.Add(_ButtonPanel)
    End Sub

    Private Sub AddButton(text As String, result As DialogResult)
        Dim button As New Button() With {.Text = text, .DialogResult = result}
        _ButtonPanel.Controls.Add(button)
        ' The first button added is the one that Escape presses, except a plain OK.
        If Me.CancelButton Is Nothing AndAlso result <> DialogResult.OK Then Me.CancelButton = button
        Me.AcceptButton = button
    End Sub
End Class
