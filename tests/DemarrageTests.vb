Imports System.Reflection
Imports WindowsApplication1

Public Class DemarrageTests

    <Test>
    Public Sub Form1_liste_les_communes_par_nom_et_le_choix_fixe_le_dossier_des_pages()
        ' Ecran.Form1 returns the shared form with 2B247 already chosen, so the test only has to
        ' switch the commune.
        Dim f As Form1 = Ecran.Form1()
        ' The base was written Pietralba, Bastia, Corte, so this order shows that the combo lists
        ' communes by name.
        CollectionAssert.AreEqual({"Bastia", "Corte", "Pietralba"}, f.ComboBox1.Items.Cast(Of Commune)().Select(Function(c) f.ComboBox1.GetItemText(c)))
        f.ComboBox1.SelectedIndex = 1
        ' Setting SelectedIndex in code does not raise SelectionChangeCommitted, so the event is
        ' raised by hand.
        Ecran.Evenement(f.ComboBox1, "OnSelectionChangeCommitted", EventArgs.Empty)
        Assert.AreEqual("P:\DonneeNapoleon\2B096\", GetType(Form1).GetField("Chemin", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f))
        f.Close()
    End Sub
End Class
