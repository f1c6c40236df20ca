''' <summary>
''' Draws the frame that follows the mouse while a rectangle is being drawn.
''' </summary>
Public Class Mdc

    ''' <summary>
    ''' Frames the rectangle whose opposite corners are TableP(0) and TableP(1), in PictureBox1's
    ''' client coordinates, in colour couleur (an RGB() value). mode 7 is the XOR pen, the only one
    ''' used: the same frame drawn twice leaves the picture as it was. System.Drawing has no XOR
    ''' pen, so the frame is drawn on the screen by ControlPaint, which XORs; G is not drawn on.
    ''' </summary>
    Public Sub CadrePeriph(ByVal TableP() As Point, ByVal G As Graphics, ByVal mode As Integer, ByVal couleur As Integer)
        Dim zone As Rectangle = Rectangle.FromLTRB(Math.Min(TableP(0).X, TableP(1).X), Math.Min(TableP(0).Y, TableP(1).Y), _
                                                  Math.Max(TableP(0).X, TableP(1).X), Math.Max(TableP(0).Y, TableP(1).Y))
        ControlPaint.DrawReversibleFrame(My.Forms.Form1.PictureBox1.RectangleToScreen(zone), ColorTranslator.FromOle(couleur), FrameStyle.Thick)
    End Sub

End Class
