''' <summary>
''' Base tool tied to one PictureBox, with click and move handlers that do nothing here; Firstclick
''' starts True so subclasses can track a two-click sequence.
''' </summary>
Public Class Outil

    Private mPict As PictureBox

    Property Firstclick As Boolean

    ReadOnly Property Pict As PictureBox
        Get
            Return mPict
        End Get
    End Property

    Public Overridable Sub RealiseClick(ByVal e As System.Windows.Forms.MouseEventArgs)

    End Sub

    Public Overridable Sub RealiseMove(ByVal e As System.Windows.Forms.MouseEventArgs)

    End Sub

    Sub detruit()
        Me.Finalize()
    End Sub

    Sub New(ByVal Pict As PictureBox)
        Me.mPict = Pict
        Firstclick = True
    End Sub
End Class
