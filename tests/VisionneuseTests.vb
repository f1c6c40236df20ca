Imports WindowsApplication1

''' <summary>Form1's viewing jobs, run through its own buttons on the pages that Ecran writes.</summary>
Public Class VisionneuseTests
    ''' <summary>
    ''' Ecran.Form1 hands every test the same shown form, so state carries over from one test to the
    ''' next.
    ''' </summary>
    Private f As Form1

    <SetUp>
    Public Sub Ouvre()
        f = Ecran.Form1()
        ' The zoom factor is reset to 2 here because FacteurDeZoom_non_numerique_donne_2 and
        ' Zoom_multiplie_puis_divise_par_le_facteur_choisi both change it.
        f.facteurechelle = 2
    End Sub

    Private Sub Defile(ByVal barre As ScrollBar, ByVal jusqua As Integer)
        ' A ThumbPosition event with a new value imitates dragging the thumb to jusqua.
        Ecran.Evenement(barre, "OnScroll", New ScrollEventArgs(ScrollEventType.ThumbPosition, barre.Value, jusqua))
    End Sub

    Private Function Noir(ByVal x As Integer, ByVal y As Integer) As Boolean
        ' The picture box is read as drawn, so a pixel is black only where the square lands after
        ' zoom and scroll.
        Return Ecran.Pixel(f, x, y).ToArgb() = Color.Black.ToArgb()
    End Function

    <Test>
    Public Sub EtatDeSection_montre_la_premiere_page_a_l_echelle_1()
        Ecran.Demander(f.Button3, "a")
        ' Page 5 is written first, but the 500-wide page is page 1 (480 + 20), so the pages are
        ' taken in name order; at scale 1 the square at 100 to 120 covers 105 and not 95.
        Assert.AreEqual(500, f.rectim.Width)
        Assert.AreEqual(1, f.echelle)
        Assert.IsTrue(Noir(105, 105))
        Assert.IsFalse(Noir(95, 95))
    End Sub

    ''' <summary>
    ''' Letters fall into the groups AB, CD, EF, GL, MP, QS and TZ, written 200 to 260 wide, in
    ''' either case: h is in GL, p in MP, R in QS and z in TZ.
    ''' </summary>
    <TestCase("b", 200), TestCase("C", 210), TestCase("f", 220), TestCase("h", 230), TestCase("p", 240), TestCase("R", 250), TestCase("z", 260)>
    Public Sub TableAlphabetique_charge_le_groupe_de_la_lettre(ByVal lettre As String, ByVal largeur As Integer)
        Ecran.Demander(f.Button4, lettre)
        Assert.AreEqual(largeur, f.rectim.Width)
    End Sub

    <Test>
    Public Sub Folio_montre_le_folio_demande()
        ' Only the page written with 00012 as its number is 600 wide.
        Ecran.Demander(f.Button5, "12")
        Assert.AreEqual(600, f.rectim.Width)
        Assert.IsTrue(Noir(105, 105))
    End Sub

    <Test>
    Public Sub Folio_absent_previent_et_ne_laisse_rien_a_dessiner()
        Ecran.Demander(f.Button3, "a")
        ' After the warning is dismissed, the section A page must no longer be drawn, and next
        ' (Button7) and previous (Button6) must not bring a page back.
        Ecran.Demander(f.Button5, "99", Ecran.Valider)
        Assert.IsFalse(Noir(105, 105))
        f.Button7.PerformClick()
        f.Button6.PerformClick()
        Assert.IsFalse(Noir(105, 105))
    End Sub

    <Test>
    Public Sub Pages_suivante_et_precedente_restent_dans_la_liste()
        Ecran.Demander(f.Button3, "a")
        f.Button1.PerformClick()
        Defile(f.HScrollBar1, 60)
        f.Button7.PerformClick()
        ' The page was zoomed and scrolled before it was changed, so this checks that the next
        ' page resets the scale to 1 and both rectim.X and the horizontal bar to 0.
        Assert.AreEqual({520, 1, 0, 0}, {f.rectim.Width, f.echelle, f.rectim.X, f.HScrollBar1.Value})
        Dim largeurs As New List(Of Single)
        ' From page 2, four nexts go one past page 5, and five previous go one past page 1, to
        ' test both ends.
        For Each bouton In {f.Button7, f.Button7, f.Button7, f.Button7, f.Button6, f.Button6, f.Button6, f.Button6, f.Button6}
            bouton.PerformClick()
            largeurs.Add(f.rectim.Width)
        Next
        ' Name order, first to last, and no step past either end.
        Assert.AreEqual({540, 560, 580, 580, 560, 540, 520, 500, 500}, largeurs)
    End Sub

    <Test>
    Public Sub Zoom_multiplie_puis_divise_par_le_facteur_choisi()
        Ecran.Demander(f.Button3, "a")
        Ecran.Demander(f.Button9, "3")
        f.Button1.PerformClick()
        ' Factor 3 takes the scale from 1 to 3 and the width from 500 to 1500; the square moves to
        ' 300 to 360, so 305 is black and 105 is not.
        Assert.AreEqual({3, 1500}, {f.echelle, f.rectim.Width})
        Assert.IsTrue(Noir(305, 305))
        Assert.IsFalse(Noir(105, 105))
        f.Button2.PerformClick()
        Assert.AreEqual({1, 500}, {f.echelle, f.rectim.Width})
    End Sub

    <Test>
    Public Sub FacteurDeZoom_non_numerique_donne_2()
        f.facteurechelle = 5
        Ecran.Demander(f.Button9, "x")
        ' A reply that is not a number sets the factor to 2, whatever it was before.
        Assert.AreEqual(2, f.facteurechelle)
    End Sub

    <Test>
    Public Sub Barres_de_defilement_deplacent_la_page()
        Ecran.Demander(f.Button3, "a")
        Defile(f.VScrollBar1, 40)
        Defile(f.HScrollBar1, 30)
        ' At scale 1, scrolling 40 down and 30 right moves the square from 100 to 120 to 70 to 90
        ' across and 60 to 80 down.
        Assert.IsTrue(Noir(75, 65))
        Assert.IsFalse(Noir(105, 105))
    End Sub

    <Test>
    Public Sub Stabylo_surligne_en_pixels_de_l_image_et_finit_au_clic_droit()
        Ecran.Demander(f.Button3, "a")
        f.Button1.PerformClick()
        Defile(f.HScrollBar1, 100)
        f.CheckBox1.Checked = True
        ' The XOR frame is drawn on the screen and not into the picture box, so only a screen copy
        ' can see it.
        Dim surEcran As Func(Of Integer, Integer, Color) = Function(x, y)
                                                             Using vue As New Bitmap(1, 1)
                                                                 Using g As Graphics = Graphics.FromImage(vue)
                                                                     g.CopyFromScreen(f.PictureBox1.PointToScreen(New Point(x, y)), Point.Empty, vue.Size)
                                                                 End Using
                                                                 Return vue.GetPixel(0, 0)
                                                             End Using
                                                         End Function
        Dim avant As Color = surEcran(370, 200)
        Ecran.Evenement(f.PictureBox1, "OnClick", New MouseEventArgs(MouseButtons.Left, 1, 300, 200, 0))
        Ecran.Evenement(f.PictureBox1, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, 400, 260, 0))
        ' (370, 200) lies on the top edge of the frame from (300, 200) to (400, 260).
        Assert.AreNotEqual(avant, surEcran(370, 200), "the XOR frame is drawn")
        Ecran.Evenement(f.PictureBox1, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, 340, 240, 0))
        ' Moving the mouse redraws the old frame, and XOR over XOR erases it; (370, 200) is
        ' outside the new frame, which ends at x 340.
        Assert.AreEqual(avant, surEcran(370, 200), "the previous frame is erased")
        Ecran.Evenement(f.PictureBox1, "OnClick", New MouseEventArgs(MouseButtons.Left, 1, 340, 240, 0))
        ' At scale 2, scrolled 100 right, a screen point maps to image ((x + 100) / 2, y / 2):
        ' (300, 200) becomes (200, 100) and (340, 240) becomes (220, 120).
        Assert.AreEqual({New Rectangle(200, 100, 20, 20)}, f.Lignes)
        Dim surligne As Color = Ecran.Pixel(f, 320, 220)
        Assert.That(surligne.G < 230 AndAlso surligne.R > 230, "highlight drawn at the current zoom and offset")
        ' (320, 220) maps to image (210, 110), inside the highlight, while (290, 220) maps to x
        ' 195, left of it.
        Assert.AreEqual(Color.White.ToArgb(), Ecran.Pixel(f, 290, 220).ToArgb())
        ' A second click up and left of the first marks the same kind of zone.
        Ecran.Evenement(f.PictureBox1, "OnClick", New MouseEventArgs(MouseButtons.Left, 1, 400, 280, 0))
        Ecran.Evenement(f.PictureBox1, "OnClick", New MouseEventArgs(MouseButtons.Left, 1, 380, 260, 0))
        ' The corners map to (250, 140) and then (240, 130), and the rectangle starts at the
        ' smaller corner, 10 by 10.
        Assert.AreEqual(New Rectangle(240, 130, 10, 10), f.Lignes(1))
        ' (390, 270) maps to image (245, 135), inside the second zone.
        Assert.That(Ecran.Pixel(f, 390, 270).G < 230, "highlight drawn from the later corner too")
        Ecran.Evenement(f.PictureBox1, "OnClick", New MouseEventArgs(MouseButtons.Right, 1, 10, 10, 0))
        Assert.IsFalse(f.CheckBox1.Checked)
    End Sub

    <Test>
    Public Sub Button10_lit_C_test_tif_a_1_bit_par_pixel()
        Using image As New Bitmap(16, 8, Imaging.PixelFormat.Format1bppIndexed)
            ' Save is given the BMP format under the .tif name; the test only requires that
            ' Button10 reads C:\test.tif without throwing.
            image.Save("C:\test.tif", Imaging.ImageFormat.Bmp)
        End Using
        Assert.DoesNotThrow(AddressOf f.Button10.PerformClick)
    End Sub
End Class
