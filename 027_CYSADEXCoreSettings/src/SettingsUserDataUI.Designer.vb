<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SettingsUserDataUI
    Inherits DevExpress.XtraEditors.XtraUserControl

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
        Me.grpPersonalDetails = New DevExpress.XtraEditors.GroupControl()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.txeLastName = New DevExpress.XtraEditors.TextEdit()
        Me.txeFirstName = New DevExpress.XtraEditors.TextEdit()
        Me.txeCompany = New DevExpress.XtraEditors.TextEdit()
        Me.txeDepartment = New DevExpress.XtraEditors.TextEdit()
        Me.txeWebsite = New DevExpress.XtraEditors.TextEdit()
        Me.txeFax = New DevExpress.XtraEditors.TextEdit()
        Me.txeEmail = New DevExpress.XtraEditors.TextEdit()
        Me.txeAddress = New DevExpress.XtraEditors.TextEdit()
        Me.txeState = New DevExpress.XtraEditors.TextEdit()
        Me.txeZipCode = New DevExpress.XtraEditors.TextEdit()
        Me.txePhone = New DevExpress.XtraEditors.TextEdit()
        Me.txeCity = New DevExpress.XtraEditors.TextEdit()
        Me.txeCountry = New DevExpress.XtraEditors.TextEdit()
        Me.lblLastName = New DevExpress.XtraEditors.LabelControl()
        Me.lblCompany = New DevExpress.XtraEditors.LabelControl()
        Me.lblDepartment = New DevExpress.XtraEditors.LabelControl()
        Me.lblAddress = New DevExpress.XtraEditors.LabelControl()
        Me.lblZipCode = New DevExpress.XtraEditors.LabelControl()
        Me.lblCountry = New DevExpress.XtraEditors.LabelControl()
        Me.lblPhone = New DevExpress.XtraEditors.LabelControl()
        Me.lblEmail = New DevExpress.XtraEditors.LabelControl()
        Me.lblWebsite = New DevExpress.XtraEditors.LabelControl()
        CType(Me.grpPersonalDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpPersonalDetails.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.txeLastName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeFirstName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeCompany.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeDepartment.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeWebsite.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeFax.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeEmail.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeAddress.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeState.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeZipCode.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txePhone.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeCity.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeCountry.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpPersonalDetails
        '
        Me.grpPersonalDetails.Controls.Add(Me.TableLayoutPanel1)
        Me.grpPersonalDetails.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpPersonalDetails.Location = New System.Drawing.Point(2, 2)
        Me.grpPersonalDetails.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.grpPersonalDetails.Name = "grpPersonalDetails"
        Me.grpPersonalDetails.Padding = New System.Windows.Forms.Padding(9, 10, 9, 10)
        Me.grpPersonalDetails.Size = New System.Drawing.Size(771, 593)
        Me.grpPersonalDetails.TabIndex = 0
        Me.grpPersonalDetails.Text = "Personal Details"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 201.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.txeLastName, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.txeFirstName, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.txeCompany, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.txeDepartment, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.txeWebsite, 1, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.txeFax, 2, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.txeEmail, 1, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.txeAddress, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.txeState, 2, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.txeZipCode, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.txePhone, 1, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.txeCity, 2, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.txeCountry, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.lblLastName, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblCompany, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lblDepartment, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.lblAddress, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.lblZipCode, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.lblCountry, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.lblPhone, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.lblEmail, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.lblWebsite, 0, 8)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(11, 35)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.Padding = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.TableLayoutPanel1.RowCount = 10
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(749, 546)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'txeLastName
        '
        Me.txeLastName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txeLastName.Location = New System.Drawing.Point(209, 9)
        Me.txeLastName.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txeLastName.Name = "txeLastName"
        Me.txeLastName.Size = New System.Drawing.Size(263, 22)
        Me.txeLastName.TabIndex = 3
        '
        'txeFirstName
        '
        Me.txeFirstName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txeFirstName.Location = New System.Drawing.Point(478, 9)
        Me.txeFirstName.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txeFirstName.Name = "txeFirstName"
        Me.txeFirstName.Size = New System.Drawing.Size(263, 22)
        Me.txeFirstName.TabIndex = 4
        '
        'txeCompany
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.txeCompany, 2)
        Me.txeCompany.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txeCompany.Location = New System.Drawing.Point(209, 42)
        Me.txeCompany.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txeCompany.Name = "txeCompany"
        Me.txeCompany.Size = New System.Drawing.Size(532, 22)
        Me.txeCompany.TabIndex = 6
        '
        'txeDepartment
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.txeDepartment, 2)
        Me.txeDepartment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txeDepartment.Location = New System.Drawing.Point(209, 75)
        Me.txeDepartment.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txeDepartment.Name = "txeDepartment"
        Me.txeDepartment.Size = New System.Drawing.Size(532, 22)
        Me.txeDepartment.TabIndex = 8
        '
        'txeWebsite
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.txeWebsite, 2)
        Me.txeWebsite.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txeWebsite.Location = New System.Drawing.Point(209, 273)
        Me.txeWebsite.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txeWebsite.Name = "txeWebsite"
        Me.txeWebsite.Size = New System.Drawing.Size(532, 22)
        Me.txeWebsite.TabIndex = 23
        '
        'txeFax
        '
        Me.txeFax.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txeFax.Location = New System.Drawing.Point(478, 207)
        Me.txeFax.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txeFax.Name = "txeFax"
        Me.txeFax.Size = New System.Drawing.Size(263, 22)
        Me.txeFax.TabIndex = 19
        '
        'txeEmail
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.txeEmail, 2)
        Me.txeEmail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txeEmail.Location = New System.Drawing.Point(209, 240)
        Me.txeEmail.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txeEmail.Name = "txeEmail"
        Me.txeEmail.Size = New System.Drawing.Size(532, 22)
        Me.txeEmail.TabIndex = 21
        '
        'txeAddress
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.txeAddress, 2)
        Me.txeAddress.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txeAddress.Location = New System.Drawing.Point(209, 108)
        Me.txeAddress.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txeAddress.Name = "txeAddress"
        Me.txeAddress.Size = New System.Drawing.Size(532, 22)
        Me.txeAddress.TabIndex = 10
        '
        'txeState
        '
        Me.txeState.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txeState.Location = New System.Drawing.Point(478, 174)
        Me.txeState.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txeState.Name = "txeState"
        Me.txeState.Size = New System.Drawing.Size(263, 22)
        Me.txeState.TabIndex = 16
        '
        'txeZipCode
        '
        Me.txeZipCode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txeZipCode.Location = New System.Drawing.Point(209, 141)
        Me.txeZipCode.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txeZipCode.Name = "txeZipCode"
        Me.txeZipCode.Size = New System.Drawing.Size(263, 22)
        Me.txeZipCode.TabIndex = 12
        '
        'txePhone
        '
        Me.txePhone.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txePhone.Location = New System.Drawing.Point(209, 207)
        Me.txePhone.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txePhone.Name = "txePhone"
        Me.txePhone.Size = New System.Drawing.Size(263, 22)
        Me.txePhone.TabIndex = 18
        '
        'txeCity
        '
        Me.txeCity.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txeCity.Location = New System.Drawing.Point(478, 141)
        Me.txeCity.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txeCity.Name = "txeCity"
        Me.txeCity.Size = New System.Drawing.Size(263, 22)
        Me.txeCity.TabIndex = 13
        '
        'txeCountry
        '
        Me.txeCountry.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txeCountry.Location = New System.Drawing.Point(209, 174)
        Me.txeCountry.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txeCountry.Name = "txeCountry"
        Me.txeCountry.Size = New System.Drawing.Size(263, 22)
        Me.txeCountry.TabIndex = 15
        '
        'lblLastName
        '
        Me.lblLastName.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lblLastName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblLastName.Location = New System.Drawing.Point(8, 9)
        Me.lblLastName.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lblLastName.Name = "lblLastName"
        Me.lblLastName.Size = New System.Drawing.Size(195, 25)
        Me.lblLastName.TabIndex = 2
        Me.lblLastName.Text = "LabelControl1"
        '
        'lblCompany
        '
        Me.lblCompany.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lblCompany.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCompany.Location = New System.Drawing.Point(8, 42)
        Me.lblCompany.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lblCompany.Name = "lblCompany"
        Me.lblCompany.Size = New System.Drawing.Size(195, 25)
        Me.lblCompany.TabIndex = 5
        Me.lblCompany.Text = "LabelControl2"
        '
        'lblDepartment
        '
        Me.lblDepartment.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lblDepartment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDepartment.Location = New System.Drawing.Point(8, 75)
        Me.lblDepartment.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lblDepartment.Name = "lblDepartment"
        Me.lblDepartment.Size = New System.Drawing.Size(195, 25)
        Me.lblDepartment.TabIndex = 7
        Me.lblDepartment.Text = "LabelControl3"
        '
        'lblAddress
        '
        Me.lblAddress.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lblAddress.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAddress.Location = New System.Drawing.Point(8, 108)
        Me.lblAddress.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Size = New System.Drawing.Size(195, 25)
        Me.lblAddress.TabIndex = 9
        Me.lblAddress.Text = "LabelControl4"
        '
        'lblZipCode
        '
        Me.lblZipCode.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lblZipCode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblZipCode.Location = New System.Drawing.Point(8, 141)
        Me.lblZipCode.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lblZipCode.Name = "lblZipCode"
        Me.lblZipCode.Size = New System.Drawing.Size(195, 25)
        Me.lblZipCode.TabIndex = 11
        Me.lblZipCode.Text = "LabelControl5"
        '
        'lblCountry
        '
        Me.lblCountry.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lblCountry.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCountry.Location = New System.Drawing.Point(8, 174)
        Me.lblCountry.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lblCountry.Name = "lblCountry"
        Me.lblCountry.Size = New System.Drawing.Size(195, 25)
        Me.lblCountry.TabIndex = 14
        Me.lblCountry.Text = "LabelControl6"
        '
        'lblPhone
        '
        Me.lblPhone.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lblPhone.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPhone.Location = New System.Drawing.Point(8, 207)
        Me.lblPhone.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lblPhone.Name = "lblPhone"
        Me.lblPhone.Size = New System.Drawing.Size(195, 25)
        Me.lblPhone.TabIndex = 17
        Me.lblPhone.Text = "LabelControl7"
        '
        'lblEmail
        '
        Me.lblEmail.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lblEmail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblEmail.Location = New System.Drawing.Point(8, 240)
        Me.lblEmail.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Size = New System.Drawing.Size(195, 25)
        Me.lblEmail.TabIndex = 20
        Me.lblEmail.Text = "LabelControl8"
        '
        'lblWebsite
        '
        Me.lblWebsite.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lblWebsite.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblWebsite.Location = New System.Drawing.Point(8, 273)
        Me.lblWebsite.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lblWebsite.Name = "lblWebsite"
        Me.lblWebsite.Size = New System.Drawing.Size(195, 25)
        Me.lblWebsite.TabIndex = 22
        Me.lblWebsite.Text = "LabelControl9"
        '
        'SettingsUserDataUI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpPersonalDetails)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "SettingsUserDataUI"
        Me.Padding = New System.Windows.Forms.Padding(2)
        Me.Size = New System.Drawing.Size(775, 597)
        CType(Me.grpPersonalDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpPersonalDetails.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.txeLastName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeFirstName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeCompany.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeDepartment.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeWebsite.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeFax.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeEmail.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeAddress.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeState.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeZipCode.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txePhone.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeCity.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeCountry.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpPersonalDetails As DevExpress.XtraEditors.GroupControl
    Friend WithEvents txeFax As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txeState As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txeCity As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txeFirstName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txeWebsite As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txeEmail As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txePhone As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txeCountry As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txeZipCode As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txeAddress As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txeDepartment As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txeCompany As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txeLastName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents lblLastName As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblCompany As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblDepartment As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblAddress As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblZipCode As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblCountry As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblPhone As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblEmail As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblWebsite As DevExpress.XtraEditors.LabelControl
End Class
