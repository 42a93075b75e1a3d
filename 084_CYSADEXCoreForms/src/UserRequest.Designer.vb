<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserRequest
    Inherits DevExpress.XtraEditors.XtraForm

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblMessage = New DevExpress.XtraEditors.LabelControl()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnRight = New DevExpress.XtraEditors.SimpleButton()
        Me.btnMiddle = New DevExpress.XtraEditors.SimpleButton()
        Me.btnLeft = New DevExpress.XtraEditors.SimpleButton()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.Appearance.Image = Global.CYSADEX.Core.Forms.My.Resources.Resources.Task_Inspector_Warning
        Me.lblMessage.Appearance.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblMessage.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.lblMessage.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.lblMessage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMessage.ImageAlignToText = DevExpress.XtraEditors.ImageAlignToText.LeftTop
        Me.lblMessage.Location = New System.Drawing.Point(8, 0)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(357, 69)
        Me.lblMessage.TabIndex = 0
        Me.lblMessage.Text = "Möchten Sie die an " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Position 1 " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) &
    "vorgenommenen Änderungen übernehmen/speichern"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.Controls.Add(Me.btnRight, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnMiddle, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnLeft, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(8, 69)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(357, 37)
        Me.TableLayoutPanel1.TabIndex = 2
        '
        'btnRight
        '
        Me.btnRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnRight.Location = New System.Drawing.Point(246, 8)
        Me.btnRight.Margin = New System.Windows.Forms.Padding(8)
        Me.btnRight.Name = "btnRight"
        Me.btnRight.Size = New System.Drawing.Size(103, 21)
        Me.btnRight.TabIndex = 6
        Me.btnRight.Text = "ButtonRight"
        '
        'btnMiddle
        '
        Me.btnMiddle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnMiddle.Location = New System.Drawing.Point(127, 8)
        Me.btnMiddle.Margin = New System.Windows.Forms.Padding(8)
        Me.btnMiddle.Name = "btnMiddle"
        Me.btnMiddle.Size = New System.Drawing.Size(103, 21)
        Me.btnMiddle.TabIndex = 5
        Me.btnMiddle.Text = "ButtonMiddle"
        '
        'btnLeft
        '
        Me.btnLeft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnLeft.Location = New System.Drawing.Point(8, 8)
        Me.btnLeft.Margin = New System.Windows.Forms.Padding(8)
        Me.btnLeft.Name = "btnLeft"
        Me.btnLeft.Size = New System.Drawing.Size(103, 21)
        Me.btnLeft.TabIndex = 4
        Me.btnLeft.Text = "ButtonLeft"
        '
        'UserRequest
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(373, 106)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "UserRequest"
        Me.Padding = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.ShowInTaskbar = False
        Me.Text = "CYSADEX 2.0"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblMessage As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnMiddle As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnRight As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnLeft As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
End Class
