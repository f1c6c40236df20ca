Imports System.IO
Imports System.Reflection
Imports Mono.Data.Sqlite
Imports WindowsApplication1

''' <summary>
''' What the tests share: a working folder holding a commune base and the pages of commune 2B247,
''' the program's own Form1, and the answers that a person gives to the dialogs it opens.
''' </summary>
<SetUpFixture>
Public Class Ecran
    Public Const Dossier As String = "P:\DonneeNapoleon\2B247\"

    <OneTimeSetUp>
    Public Sub Prepare()
        Environment.CurrentDirectory = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "cadastre-" + Guid.NewGuid().ToString())).FullName
        EcrireBase("communes", "Pietralba", "2B247", "Bastia", "2B033", "Corte", "2B096")
        Directory.CreateDirectory(Dossier)
        ' Each page has its own width, so rectim.Width tells which one is shown. Section A's pages
        ' are written last name first: the folder does not list them in name order.
        For i = 5 To 1 Step -1
            EcrirePage("2B_247_001_ES_0A_0" & i & ".tif", 480 + 20 * i)
        Next
        Dim groupes() As String = {"AB", "CD", "EF", "GL", "MP", "QS", "TZ"}
        For i = 0 To groupes.Length - 1
            EcrirePage("2B_247_002_AB_" + groupes(i) + "_01.tif", 200 + 10 * i)
        Next
        EcrirePage("2B_247_003_FB_00_00012.tif", 600)
    End Sub

    ''' <summary>Writes nom.accdb with table Commune holding the given (Nom, Insee) pairs.</summary>
    Public Shared Sub EcrireBase(ByVal nom As String, ByVal ParamArray nomsEtInsee() As String)
        File.Delete(nom + ".accdb")
        Using cnx As New SqliteConnection("Data Source=" + nom + ".accdb")
            cnx.Open()
            Using cmd As New SqliteCommand("CREATE TABLE Commune (Id_Commune INTEGER, Insee TEXT, Nom TEXT, PtrDep INTEGER)", cnx)
                cmd.ExecuteNonQuery()
            End Using
            For i = 0 To nomsEtInsee.Length - 1 Step 2
                Using cmd As New SqliteCommand("INSERT INTO Commune VALUES (@id, @insee, @nom, 20)", cnx)
                    cmd.Parameters.AddWithValue("@id", i)
                    cmd.Parameters.AddWithValue("@insee", nomsEtInsee(i + 1))
                    cmd.Parameters.AddWithValue("@nom", nomsEtInsee(i))
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    ''' <summary>
    ''' A white 8-bit grey TIFF page, 300 pixels high at 100 dpi, with a black square at (100, 100):
    ''' written by hand, as the TIFF files that libgdiplus writes carry no resolution.
    ''' </summary>
    Private Shared Sub EcrirePage(ByVal nom As String, ByVal largeur As Integer)
        Const hauteur As Integer = 300
        Dim pixels(largeur * hauteur - 1) As Byte
        For y = 0 To hauteur - 1
            For x = 0 To largeur - 1
                pixels(y * largeur + x) = If(x >= 100 AndAlso x < 120 AndAlso y >= 100 AndAlso y < 120, 0, 255)
            Next
        Next
        Dim n As Integer = pixels.Length
        ' Tag, type (3 short, 4 long, 5 rational) and value: the pixels start at 8, the resolution
        ' 100/1 at 8 + n, and the directory follows it.
        Dim entrees(,) As Integer = {{256, 4, largeur}, {257, 4, hauteur}, {258, 3, 8}, {259, 3, 1}, {262, 3, 1}, {273, 4, 8},
                                     {277, 3, 1}, {278, 4, hauteur}, {279, 4, n}, {282, 5, 8 + n}, {283, 5, 8 + n}, {296, 3, 2}}
        Using w As New BinaryWriter(File.Create(Path.Combine(Dossier, nom)))
            w.Write(New Byte() {&H49, &H49, 42, 0})
            w.Write(8 + n + 8)
            w.Write(pixels)
            w.Write(100)
            w.Write(1)
            w.Write(CShort(12))
            For i = 0 To 11
                w.Write(CShort(entrees(i, 0)))
                w.Write(CShort(entrees(i, 1)))
                w.Write(1)
                w.Write(entrees(i, 2))
            Next
            w.Write(0)
        End Using
    End Sub

    ''' <summary>The program's Form1, shown, with commune 2B247 chosen in the combo.</summary>
    Public Shared Function Form1() As Form1
        Dim f As Form1 = WindowsApplication1.My.Forms.Form1
        If Not f.Visible Then
            f.Show()
            f.ComboBox1.SelectedIndex = f.listecom.BindingCommune.ToList().FindIndex(Function(c) c.Insee = "2B247")
            Evenement(f.ComboBox1, "OnSelectionChangeCommitted", EventArgs.Empty)
        End If
        Return f
    End Function

    ''' <summary>Raises a control's event as its own input handling does.</summary>
    Public Shared Sub Evenement(ByVal cible As Control, ByVal methode As String, ByVal e As EventArgs)
        cible.GetType().GetMethod(methode, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(cible, {e})
        Application.DoEvents()
    End Sub

    Public Shared Function Pixel(ByVal f As Form1, ByVal x As Integer, ByVal y As Integer) As Color
        Using vue As New Bitmap(f.PictureBox1.Width, f.PictureBox1.Height)
            f.PictureBox1.DrawToBitmap(vue, New Rectangle(0, 0, vue.Width, vue.Height))
            Return vue.GetPixel(x, y)
        End Using
    End Function

    ''' <summary>
    ''' Runs job; each modal dialog that it opens gets the next answer, as a person gives it.
    ''' </summary>
    Public Shared Sub Repondre(ByVal job As Action, ByVal ParamArray reponses() As Action(Of Form))
        Dim suivante As Integer = 0
        Dim dernier As Form = Nothing
        Using minuterie As New Timer With {.Interval = 150}
            AddHandler minuterie.Tick, Sub()
                                           Dim dialogue As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(d) d.Visible AndAlso d.Modal)
                                           If dialogue Is Nothing OrElse dialogue Is dernier OrElse suivante = reponses.Length Then Return
                                           dernier = dialogue
                                           suivante += 1
                                           dialogue.BeginInvoke(reponses(suivante - 1), dialogue)
                                       End Sub
            minuterie.Start()
            job()
        End Using
        Assert.AreEqual(reponses.Length, suivante, "dialogs answered")
    End Sub

    ''' <summary>Types reponse into the dialog's text box, then presses OK.</summary>
    Public Shared Function Texte(ByVal reponse As String) As Action(Of Form)
        Return Sub(dialogue)
                   dialogue.Controls.OfType(Of TextBox)().First().Text = reponse
                   dialogue.AcceptButton.PerformClick()
               End Sub
    End Function

    Public Shared ReadOnly Valider As Action(Of Form) = Sub(dialogue) dialogue.AcceptButton.PerformClick()

    ''' <summary>Presses the button, answering the InputBox that it opens with reponse.</summary>
    Public Shared Sub Demander(ByVal bouton As Button, ByVal reponse As String, ByVal ParamArray suite() As Action(Of Form))
        Repondre(AddressOf bouton.PerformClick, {Texte(reponse)}.Concat(suite).ToArray())
    End Sub
End Class
