''' <summary>
''' Highlighter tool. A first left click anchors P1, a second fixes P2 and fills the rectangle, and
''' a right click ends the tool and unchecks Chk.
''' </summary>
Public Class Stabilo
    Inherits Outil

    Dim P1 As Point
    Dim P2 As Point

    Dim G As Graphics

    Private mChk As CheckBox

    ReadOnly Property Chk As CheckBox
        Get
            Return mChk
        End Get
    End Property

    Sub New(ByVal pict As PictureBox, ByVal chk As CheckBox)
        MyBase.New(pict)
        Me.mChk = chk
        ' Graphics is taken once from the PictureBox; what it draws is not kept and disappears
        ' when the control repaints.
        G = Pict.CreateGraphics
    End Sub

    Public Overrides Sub RealiseClick(ByVal e As System.Windows.Forms.MouseEventArgs)

        ' Alpha 50 out of 255 makes the fill translucent.
        Dim Brush As SolidBrush = New SolidBrush(Color.FromArgb(50, 200, 0, 200))

        ' l'utilisateur a cliqué avec le bouton gauche sur la souris
        If e.Button = Windows.Forms.MouseButtons.Left Then

            If Firstclick = True Then
                'On démarre une nouvelle ligne
                P1.X = e.X
                P1.Y = e.Y
                P2.X = e.X
                P2.Y = e.Y
                Firstclick = False
            Else
                ' La ligne est finalisée; On affecte P2 au point indiqué par le curseur
                P2.X = e.X
                P2.Y = e.Y
                Firstclick = True

                ' The two clicks are opposite corners in either order; the zone runs from the
                ' smaller to the larger coordinate, so its width and height are never negative.
                Dim zone As Rectangle = Rectangle.FromLTRB(Math.Min(P1.X, P2.X), Math.Min(P1.Y, P2.Y), Math.Max(P1.X, P2.X), Math.Max(P1.Y, P2.Y))

                'Dessine le dernier segment de la ligne
                G.FillRectangle(Brush, zone)

                ' Grows Lignes by one slot and keeps the existing entries; the new zone goes into
                ' the last slot.
                ReDim Preserve My.Forms.Form1.Lignes(My.Forms.Form1.Lignes.Count)

                ' normalise depuis l'échelle affichée / image originale et tenant compte de l'offset
                zone.X = zone.X / My.Forms.Form1.echelle - My.Forms.Form1.rectim.X / My.Forms.Form1.echelle
                zone.Y = zone.Y / My.Forms.Form1.echelle - My.Forms.Form1.rectim.Y / My.Forms.Form1.echelle
                zone.Height = zone.Height / My.Forms.Form1.echelle
                zone.Width = zone.Width / My.Forms.Form1.echelle

                My.Forms.Form1.Lignes(My.Forms.Form1.Lignes.Count - 1) = zone

            End If
        End If

        Brush.Dispose()

        If e.Button = Windows.Forms.MouseButtons.Right Then
            G.Dispose()
            Chk.Checked = False
        End If

    End Sub

    Public Overrides Sub RealiseMove(ByVal e As System.Windows.Forms.MouseEventArgs)

        'GESTION DU DESSIN DES LIGNES

        If Firstclick = False Then
            Dim cadre As Mdc
            cadre = New Mdc
            Dim TableP(1) As Point

            'On efface le précédent segment de ligne
            TableP(0).X = P1.X
            TableP(0).Y = P1.Y
            TableP(1).X = P2.X
            TableP(1).Y = P2.Y
            cadre.CadrePeriph(TableP, G, 7, RGB(0, 255, 0))

            P2.X = e.X
            P2.Y = e.Y

            'Dessine le dernier segment de la ligne
            TableP(0).X = P1.X
            TableP(0).Y = P1.Y
            TableP(1).X = P2.X
            TableP(1).Y = P2.Y
            cadre.CadrePeriph(TableP, G, 7, RGB(0, 255, 0))

        End If

    End Sub

End Class
