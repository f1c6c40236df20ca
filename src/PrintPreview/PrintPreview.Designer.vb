Namespace PrintPreview
Partial Public Class PrintPreview

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'PrintPreview
        '
        Me.ClientSize = New System.Drawing.Size(582, 406)
        Me.Name = "PrintPreview"
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
