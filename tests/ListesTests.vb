Imports WindowsApplication1

''' <summary>The lists and the base access that the jobs rest on.</summary>
Public Class ListesTests

    <Test>
    Public Sub ListeMatrice_ajoute_retire_et_vide_en_liberant_chaque_image()
        Dim liste As New ListeMatrice
        Dim premiere As New Matrice With {.Im = New Bitmap(4, 4)}
        Dim seconde As New Matrice With {.Im = New Bitmap(6, 6)}
        Assert.AreSame(premiere, liste.Add(premiere))
        liste.Add(seconde)
        Assert.AreSame(seconde, liste(1))
        ' Remove returns the count that is left, here 1, and moves seconde to index 0.
        Assert.AreEqual(1, liste.Remove(premiere))
        Assert.AreSame(seconde, liste(0))
        Assert.AreEqual(4, premiere.Im.Width, "Remove leaves the bitmap alive")
        liste.clear()
        Assert.AreEqual(0, liste.Count())
        ' Reading a property of a disposed GDI+ Bitmap throws ArgumentException, which shows that
        ' clear disposed the image of each matrix it held.
        Assert.Throws(Of ArgumentException)(Function() seconde.Im.Width)
    End Sub

    <Test>
    Public Sub ListeCommune_garde_BindingCommune_au_pas_de_la_liste()
        Dim liste As New ListeCommune
        Dim a As New Commune With {.Nom = "A"}
        Dim b As New Commune With {.Nom = "B"}
        liste.Add(a)
        liste.Add(b)
        Assert.AreEqual(1, liste.ChercheIndex(b))
        ' A commune that is not in the list, here a new one with no name, gives -1.
        Assert.AreEqual(-1, liste.ChercheIndex(New Commune))
        Assert.AreEqual(1, liste.Remove(a))
        Assert.AreSame(b, liste(0))
        ' Ecran maps an Insee code to a combo index through BindingCommune, so BindingCommune must
        ' follow every Remove and Clear.
        CollectionAssert.AreEqual({b}, liste.BindingCommune)
        liste.Clear()
        Assert.AreEqual(0, liste.Count())
        Assert.AreEqual(0, liste.BindingCommune.Count)
    End Sub

    <Test>
    Public Sub ToutesLesCommunes_trie_par_nom_et_garde_la_liste_si_la_requete_echoue()
        ' The rows are written out of name order, so the sorted order checked below can only come
        ' from ToutesLesCommunes.
        Ecran.EcrireBase("trois", "Corte", "2B096", "Bastia", "2B033", "Calvi", "2B050")
        Dim liste As New ListeCommune
        Assert.AreEqual(3, liste.ToutesLesCommunes("trois"))
        CollectionAssert.AreEqual({"Bastia", "Calvi", "Corte"}, liste.BindingCommune.Select(Function(c) c.Nom))
        Assert.AreEqual("2B050", liste(1).Insee)
        ' Each commune keeps the base name exactly as it was passed, without the .accdb extension.
        Assert.AreEqual("trois", liste(1).NombaseComplet)
        ' No base named absente was written, so the call must throw, and the three communes loaded
        ' earlier must stay in the list.
        Assert.Catch(Sub() liste.ToutesLesCommunes("absente"))
        Assert.AreEqual(3, liste.Count())
    End Sub

    <Test>
    Public Sub InitDataset_rend_les_lignes_de_la_requete()
        Ecran.EcrireBase("deux", "Corte", "2B096", "Bastia", "2B033")
        Dim ds As DataSet = InitDataset("SELECT Nom FROM Commune ORDER BY Nom;", "deux")
        CollectionAssert.AreEqual({"Bastia", "Corte"}, ds.Tables(0).Rows.Cast(Of DataRow)().Select(Function(r) r("Nom")))
    End Sub

    <Test>
    Public Sub ConvertNull_rend_Null_ou_la_chaine_entre_guillemets()
        Assert.AreEqual("Null", ConvertNull(""))
        ' Text is wrapped in double quotes and each inner quote is doubled, so Le "Cap" Corse
        ' becomes "Le ""Cap"" Corse".
        Assert.AreEqual("""Le """"Cap"""" Corse""", ConvertNull("Le ""Cap"" Corse"))
    End Sub
End Class
