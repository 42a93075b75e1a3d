Partial Class ExplorerTree
    Private Sub InitializeComponent()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        '
        'ExplorerTree
        '
        Appearance.FocusedCell.BackColor = Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Appearance.FocusedCell.Options.UseBackColor = True
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)

    End Sub
End Class
