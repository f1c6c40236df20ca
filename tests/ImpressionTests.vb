Imports System.Drawing.Printing
Imports System.IO
Imports WindowsApplication1

''' <summary>The full-page print, on the stand-in PDF printer (stubs/imprimante.sh).</summary>
Public Class ImpressionTests

    ''' <summary>The page that the program's own PrintPage draws, through a preview controller.</summary>
    Private Shared Function Apercu(ByVal f As Form1) As Bitmap
        ' A PreviewPrintController renders PrintPage into page images in memory, so pixels can be
        ' read without any printer; only the first page's image is returned.
        Dim controleur As New PreviewPrintController
        f.PrintDocument1.PrintController = controleur
        f.PrintDocument1.Print()
        Return controleur.GetPreviewPageInfo()(0).Image
    End Function

    <Test>
    Public Sub PrintPage_remplit_la_largeur_imprimable_avec_les_surlignages()
        Dim f As Form1 = Ecran.Form1()
        Ecran.Demander(f.Button3, "a")
        f.Lignes = {New Rectangle(300, 150, 100, 50)}
        Dim page As Bitmap = Apercu(f)
        ' A4 is 827 hundredths of an inch wide: the 500-pixel page is drawn 1.654 times its size.
        Assert.AreEqual(827, page.Width)
        ' The page's black square spans 100 to 120 pixels, which is about 165 to 198 on paper, so
        ' 180 is inside it and 110 is outside it.
        Assert.AreEqual(Color.Black.ToArgb(), page.GetPixel(180, 180).ToArgb())
        Assert.AreNotEqual(Color.Black.ToArgb(), page.GetPixel(110, 110).ToArgb())
        ' The highlight spans 300 to 400 by 150 to 200 image pixels, which is about 496 to 662 by
        ' 248 to 331 on paper, so (580, 290) is inside it and (480, 290), to its left, stays
        ' white.
        Dim surligne As Color = page.GetPixel(580, 290)
        Assert.That(surligne.G < 230 AndAlso surligne.R > 230, "highlight at its scaled place")
        Assert.AreEqual(Color.White.ToArgb(), page.GetPixel(480, 290).ToArgb())
    End Sub

    <Test>
    Public Sub PrintPage_sans_page_chargee_rend_une_page_blanche()
        ' A fresh Form1 has never loaded a page, yet PrintPage must still finish and leave white
        ' where the square would be.
        Using neuve As New Form1
            Assert.AreEqual(Color.White.ToArgb(), Apercu(neuve).GetPixel(180, 180).ToArgb(), "before any page is loaded")
        End Using
        Dim f As Form1 = Ecran.Form1()
        Ecran.Demander(f.Button3, "a")
        ' No page is written for folio 99, and Valider dismisses the second dialog; the print must
        ' then be blank rather than show the section A page loaded just before.
        Ecran.Demander(f.Button5, "99", Ecran.Valider)
        Assert.AreEqual(Color.White.ToArgb(), Apercu(f).GetPixel(180, 180).ToArgb(), "after a missing folio")
    End Sub

    <Test>
    Public Sub Imprimer_passe_par_le_PrintDialog_et_laisse_un_PDF()
        Dim f As Form1 = Ecran.Form1()
        Ecran.Demander(f.Button3, "a")
        Dim dossier As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        ' Files already in the PDF folder are counted first, so only a newly written file makes
        ' the test pass.
        Dim avant As Integer = If(Directory.Exists(dossier), Directory.GetFiles(dossier).Length, 0)
        ' The print button runs the whole print, through the PrintDialog; then the preview is closed.
        Dim imprimerPuisFermer As Action(Of Form) = Sub(apercu)
                                                        Dim barre As ToolBar = apercu.Controls.OfType(Of ToolBar)().First()
                                                        ' A ToolBar button has no PerformClick, so the click
                                                        ' is raised through the bar's OnButtonClick with the
                                                        ' first button.
                                                        Ecran.Evenement(barre, "OnButtonClick", New ToolBarButtonClickEventArgs(barre.Buttons(0)))
                                                        apercu.Close()
                                                    End Sub
        ' The preview is the first modal dialog and gets imprimerPuisFermer; the PrintDialog that
        ' its print button opens is the second and gets Valider.
        Ecran.Repondre(AddressOf f.Button8.PerformClick, imprimerPuisFermer, Ecran.Valider)
        ' The folder is polled every 200 ms, up to 100 times (about 20 seconds), and the loop
        ' exits as soon as a new file appears.
        For i = 1 To 100
            If Directory.Exists(dossier) AndAlso Directory.GetFiles(dossier).Length > avant Then Exit For
            Threading.Thread.Sleep(200)
        Next
        Assert.Greater(Directory.GetFiles(dossier).Length, avant)
    End Sub
End Class
