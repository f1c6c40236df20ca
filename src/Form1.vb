' Shows scanned page images from a commune's folder, lets the user page through them, zoom and
' scroll, draws translucent rectangles over them, and prints the current page. Picking a commune
' sets Chemin. One of three search buttons then fills ListePage with one Matrice per matching .tif
' and calls AffichePage(0), which loads the bitmap and resets the view through InitGraph. Paint
' stretches the bitmap into rectim and scales Lignes by echelle. The zoom buttons scale rectim,
' echelle and the scroll maxima together, and the scroll handlers shift rectim by each scroll
' delta.
Imports System.Math
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.IO.Compression

Public Class Form1
    Dim b As Bitmap
    ''' <summary>
    ''' Set as the Graphics transform on every paint; it is created as an identity matrix at load,
    ''' and nothing in this form changes it.
    ''' </summary>
    Dim MyMatrix As Matrix
    Dim Origine As PointF               ' Origine courante
    Dim Chemin As String
    Dim Fichiers As System.Collections.ObjectModel.ReadOnlyCollection(Of String)
    Dim ListePage As ListeMatrice              'Conteneurs de toutes les pages à afficher
    ''' <summary>
    ''' Index of the shown page in ListePage; Paint and PrintPage set it to -1 when the list is
    ''' empty.
    ''' </summary>
    Dim Position As Integer
    ''' <summary>
    ''' Page rectangle in picture-box pixels: its size is the bitmap size times echelle, and its X
    ''' and Y move with the scroll bars.
    ''' </summary>
    Public rectim As RectangleF         ' surface occupé par la page
    Dim stab As Stabilo
    ''' <summary>
    ''' Tool that receives the picture box's clicks and mouse moves; Nothing while the check box is
    ''' off.
    ''' </summary>
    Dim out As Outil
    Public echelle As Single            ' echelle de zoom
    Public facteurechelle As Single     ' facteur de zoom courant
    ''' <summary>
    ''' Rectangles in bitmap pixel coordinates; Paint and PrintPage scale them, and InitGraph
    ''' empties them on each page change.
    ''' </summary>
    Public Lignes() As Rectangle        'tableau de toutes les lignes à afficher
    Public InseeEC As String
    Public listecom As ListeCommune
    Public ComActive As Commune

    Public Sub New()
        InitializeComponent()
        AddHandler Me.Load, AddressOf Form1_Load
        AddHandler Button6.Click, AddressOf Button6_Click
        AddHandler Button7.Click, AddressOf Button7_Click
    End Sub

    ''' <summary>
    ''' Binds the combo box to the commune list and sets the default zoom factor of 2; Chemin stays
    ''' unset until a commune is chosen.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The commune base is communes.accdb in the working folder.
        listecom = New ListeCommune
        listecom.ToutesLesCommunes("communes")
        ComboBox1.DataSource = listecom.BindingCommune
        ComboBox1.DisplayMember = "Nom"
        MyMatrix = New Matrix
        facteurechelle = 2
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Previous page; does nothing when no list is loaded or the first page is already shown.
        If ListePage Is Nothing OrElse Position <= 0 Then Exit Sub
        AffichePage(Position - 1)
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Next page; the bound Count - 1 also stops it when Position is -1 on an empty list.
        If ListePage Is Nothing OrElse Position >= ListePage.Count - 1 Then Exit Sub
        AffichePage(Position + 1)
    End Sub

    ''' <summary>
    ''' Loads the bitmap of page N and shows it at scale 1 from its top-left.
    ''' </summary>
    Private Sub AffichePage(ByVal N As Integer)
        Position = N
        ' A page's bitmap is read the first time it is shown, and kept until the list is cleared.
        If ListePage.Item(Position).Im Is Nothing Then ListePage.Item(Position).Im = New Bitmap(ListePage.Item(Position).NomFichier)
        rectim.Width = ListePage.Item(Position).Im.Width
        rectim.Height = ListePage.Item(Position).Im.Height
        ' The scroll ranges get a 10-pixel margin over the page, e.g. a 2000×3000 bitmap gives
        ' maxima 2010 horizontally and 3010 vertically.
        VScrollBar1.Maximum = rectim.Height + 10
        HScrollBar1.Maximum = rectim.Width + 10
        ' Every page change starts unzoomed at the top-left with no overlay rectangles.
        InitGraph()
        PictureBox1.Refresh()
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        If out IsNot Nothing Then out.RealiseClick(e)
    End Sub

    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        If out IsNot Nothing Then out.RealiseMove(e)
    End Sub

    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint

        Dim MyBrush As New SolidBrush(Color.FromArgb(50, 200, 0, 200))
        Dim MyGraphics As Graphics = e.Graphics
        Dim aRect As Rectangle
        MyGraphics.PageUnit = GraphicsUnit.Pixel
        MyGraphics.Transform = MyMatrix
        If ListePage Is Nothing Then Exit Sub
        If ListePage.Count = 0 Then
            Position = -1
            Exit Sub
        End If
        ' Zoom works only by resizing rectim, because DrawImage stretches the bitmap to fill it.
        MyGraphics.DrawImage(ListePage.Item(Position).Im, rectim)
        Dim N As Integer
        For N = 0 To Lignes.Count - 1
            aRect = New Rectangle()
            ' Each rectangle is scaled and then offset by the page origin, e.g. X=100 with echelle
            ' 2 and rectim.X = -50 gives 150; results become whole pixels on assignment.
            aRect.X = Lignes(N).X * echelle + rectim.X
            aRect.Y = Lignes(N).Y * echelle + rectim.Y
            aRect.Height = Lignes(N).Height * echelle
            aRect.Width = Lignes(N).Width * echelle
            MyGraphics.FillRectangle(MyBrush, aRect)
        Next
        MyBrush.Dispose()
    End Sub


    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        VScrollBar1.Minimum = 0
        HScrollBar1.Minimum = 0

        ' Scales about the picture box's top-left, so every bitmap point keeps its place on the
        ' page, e.g. factor 2 turns rectim (-100, 0, 800, 1000) into (-200, 0, 1600, 2000).
        echelle *= facteurechelle
        rectim.Height = rectim.Height * facteurechelle
        rectim.Width = rectim.Width * facteurechelle
        rectim.X = rectim.X * facteurechelle
        rectim.Y = rectim.Y * facteurechelle

        ' The scroll ranges grow by the same factor so they still cover the enlarged page.
        VScrollBar1.Maximum = VScrollBar1.Maximum * facteurechelle
        HScrollBar1.Maximum = HScrollBar1.Maximum * facteurechelle

        ' Scrolling down makes rectim.Y negative, so its absolute value is the bar position, e.g.
        ' -200 sets the bar to 200.
        If rectim.Y > 0 Then
            VScrollBar1.Value = rectim.Y
        Else
            VScrollBar1.Value = -rectim.Y
        End If

        If rectim.X > 0 Then
            HScrollBar1.Value = rectim.X
        Else
            HScrollBar1.Value = -rectim.X
        End If

        PictureBox1.Refresh()
    End Sub

    Private Sub VScrollBar1_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrollBar1.Scroll
        ' OldValue - NewValue is negative when scrolling down, e.g. from 0 to 30 it moves the page
        ' up 30 pixels, while Origine moves the other way.
        Origine.Y -= e.OldValue - e.NewValue
        rectim.Y += e.OldValue - e.NewValue
        PictureBox1.Refresh()
    End Sub


    Private Sub HScrollBar1_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HScrollBar1.Scroll
        Origine.X -= e.OldValue - e.NewValue
        rectim.X += e.OldValue - e.NewValue
        PictureBox1.Refresh()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        VScrollBar1.Minimum = 0
        HScrollBar1.Minimum = 0

        ' Divides by the current factor, the inverse of Button1, e.g. factor 2 turns an 1600-wide
        ' rectim back to 800; integer scroll maxima are rounded.
        echelle /= facteurechelle
        rectim.Height = rectim.Height / facteurechelle
        rectim.Width = rectim.Width / facteurechelle
        rectim.X = rectim.X / facteurechelle
        rectim.Y = rectim.Y / facteurechelle

        VScrollBar1.Maximum = VScrollBar1.Maximum / facteurechelle
        HScrollBar1.Maximum = HScrollBar1.Maximum / facteurechelle

        If rectim.Y > 0 Then
            VScrollBar1.Value = rectim.Y
        Else
            VScrollBar1.Value = -rectim.Y
        End If

        If rectim.X > 0 Then
            HScrollBar1.Value = rectim.X
        Else
            HScrollBar1.Value = -rectim.X
        End If
        PictureBox1.Refresh()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' The typed section is uppercased into the file mask, and only the top level of Chemin is
        ' searched.
        Dim NomSection As String = InputBox("Nom section ?")
        Fichiers = My.Computer.FileSystem.GetFiles(Chemin, _
                              FileIO.SearchOption.SearchTopLevelOnly, "2B_247_00*_ES_0" + NomSection.ToUpper + "*.tif")
        ' Windows lists a folder in name order, Mono in the file system's own: the pages go first to last.
        Fichiers = Fichiers.OrderBy(Function(n) n, StringComparer.Ordinal).ToList().AsReadOnly()

        ' The old pages and their cached bitmaps are cleared before a new list replaces them.
        If ListePage IsNot Nothing Then ListePage.clear()
        ListePage = New ListeMatrice
        Dim a As Matrice
        For k = 0 To Fichiers.Count - 1
            a = New Matrice
            a.Chemin = Chemin
            a.NomFichier = Fichiers.Item(k)
            ListePage.Add(a)
        Next
        AffichePage(0)
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim Lettre As String = InputBox("Première lettre du nom ?")
        Dim Motif As String = "2B_247_0**_AB_"
        ' Case ranges compare whole strings, so 'h' and 'HUGO' fall in G to L, while 'ZOE' sorts
        ' after 'Z' and adds no suffix.
        Select Case Lettre.ToUpper
            Case "A" To "B" : Motif += "AB"
            Case "C" To "D" : Motif += "CD"
            Case "E" To "F" : Motif += "EF"
            Case "G" To "L" : Motif += "GL"
            Case "M" To "P" : Motif += "MP"
            Case "Q" To "S" : Motif += "QS"
            Case "T" To "Z" : Motif += "TZ"
        End Select
        Motif += "*.tif"

        Fichiers = My.Computer.FileSystem.GetFiles(Chemin, _
                                     FileIO.SearchOption.SearchTopLevelOnly, Motif)
        ' Windows lists a folder in name order, Mono in the file system's own: the pages go first to last.
        Fichiers = Fichiers.OrderBy(Function(n) n, StringComparer.Ordinal).ToList().AsReadOnly()

        If ListePage IsNot Nothing Then ListePage.clear()
        ListePage = New ListeMatrice
        Dim a As Matrice
        For k = 0 To Fichiers.Count - 1
            a = New Matrice
            a.Chemin = Chemin
            a.NomFichier = Fichiers.Item(k)
            ListePage.Add(a)
        Next
        AffichePage(0)
    End Sub

    ''' <summary>
    ''' Resets the view to scale 1 at the top-left; ReDim to -1 leaves a zero-length array, so the
    ''' overlay loops run no pass.
    ''' </summary>
    Private Sub InitGraph()
        echelle = 1
        Origine.X = 0.0
        Origine.Y = 0.0
        rectim.X = 0
        rectim.Y = 0
        VScrollBar1.Value = 0
        HScrollBar1.Value = 0
        ReDim Lignes(-1)
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim NumFolio As String = InputBox("N° de folio ?")

        ' Val reads the leading number and the format pads it to four digits, e.g. '12' becomes
        ' '0012'; non-numeric text gives '0000'.
        NumFolio = Format(Val(NumFolio), "0000")

        Dim Motif As String = "2B_247_0**_FB_00_0" + NumFolio + ".tif"
        Fichiers = My.Computer.FileSystem.GetFiles(Chemin, FileIO.SearchOption.SearchTopLevelOnly, Motif)

        If ListePage IsNot Nothing Then ListePage.clear()
        ListePage = New ListeMatrice
        ' The list has already been replaced by an empty one, so after this message Paint and the
        ' paging buttons find no pages.
        If Fichiers.Count = 0 Then
            MsgBox("Ce folio n'existe pas", vbExclamation)
            Exit Sub
        End If
        Dim a As Matrice
        a = New Matrice
        a.Chemin = Chemin
        ' Only the first matching file is shown.
        a.NomFichier = Fichiers.Item(0)
        ListePage.Add(a)

        AffichePage(0)
    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        ' Checking installs a Stabilo as the active tool; unchecking calls detruit on both
        ' references and drops them.
        If CheckBox1.Checked Then
            out = New Outil(PictureBox1)
            stab = New Stabilo(PictureBox1, CheckBox1)
            out = stab
        Else
            out.detruit()
            stab.detruit()
            out = Nothing
            stab = Nothing
        End If
    End Sub

    Private Sub CheckBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.Click
    End Sub

    Private Sub Button8_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        ' The preview runs PrintPage, which prints the page at Position.
        PrintPreview1.Document = PrintDocument1
        PrintPreview1.ShowDialog()

    End Sub


    Private Sub PrintDocument1_BeginPrint(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument1.BeginPrint

    End Sub

    Private Sub PrintDocument1_EndPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument1.EndPrint

    End Sub

    Private Sub PrintDocument1_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        If ListePage Is Nothing Then Exit Sub
        If ListePage.Count = 0 Then
            Position = -1
            Exit Sub
        End If
        Dim PageSet As PageSettings
        PageSet = PrintDocument1.PrinterSettings.DefaultPageSettings
        ' Printable area and paper size are both in hundredths of an inch.
        Dim Left As Single = PageSet.PrintableArea.Left
        Dim Right As Single = PageSet.PrintableArea.Right
        Dim Bottom As Single = PageSet.PrintableArea.Bottom
        Dim Top As Single = PageSet.PrintableArea.Top
        ' A printer that gives no printable area (Mono's is always empty) has no hard margins: the
        ' whole paper, in the same hundredths of an inch, is printable.
        If PageSet.PrintableArea.IsEmpty Then
            Right = PageSet.PaperSize.Width
            Bottom = PageSet.PaperSize.Height
        End If
        PageSet = Nothing
        Dim MyBrush As New SolidBrush(Color.FromArgb(50, 200, 0, 200))
        Dim MyGraphics As Graphics = e.Graphics


        ' The page starts at the printable area's top-left; its size is replaced below by the
        ' scaled bitmap size.
        Dim rectim As New Rectangle(Left, Top, Right - Left, Bottom - Top)


        Dim echelleimp As Single
        ' The image's width is scaled to fill the printable width, with its aspect kept: width
        ' works out to Right - Left, and height is H*(Right - Left)/W. For example, 2480×3508 px
        ' at 300 dpi on a width of 800 gives echelleimp ≈ 9677 and echelleresol 30000, so the page
        ' is 800 wide and about 1132 high.
        echelleimp = (Right - Left) / (ListePage.Item(Position).Im.Width / ListePage.Item(Position).Im.HorizontalResolution) * 100   ' sans unité


        Dim echelleresol As Single
        echelleresol = ListePage.Item(Position).Im.HorizontalResolution * 100     ' sans unité
        rectim.Width = ListePage.Item(Position).Im.Width * echelleimp / echelleresol      ' Width compris entre Left et Right
        rectim.Height = ListePage.Item(Position).Im.Height * echelleimp / echelleresol

        MyGraphics.DrawImage(ListePage.Item(Position).Im, rectim)

        Dim N As Integer
        ' Overlay rectangles get the same bitmap-to-paper ratio as the image, so they cover the
        ' same spots as on screen.
        For N = 0 To Lignes.Count - 1
            Dim aRect As New Rectangle
            aRect.X = Lignes(N).X * echelleimp / echelleresol + rectim.X
            aRect.Y = Lignes(N).Y * echelleimp / echelleresol + rectim.Y
            aRect.Height = Lignes(N).Height * echelleimp / echelleresol
            aRect.Width = Lignes(N).Width * echelleimp / echelleresol
            MyGraphics.FillRectangle(MyBrush, aRect)
        Next
        MyBrush.Dispose()

    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        Dim aretour As String
        ' Val reads only a leading number with '.' as the decimal point, so '1.5x' gives 1.5 and
        ' '1,5' gives 1. Empty or non-numeric input gives 0, which falls back to 2.
        aretour = InputBox("Facteur de zoom ?", "2")
        Dim Zoom As Double
        Zoom = Val(aretour)
        If Zoom = 0.0 Then
            facteurechelle = 2
        Else
            facteurechelle = Zoom
        End If
    End Sub

    Private Sub ComboBox1_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectionChangeCommitted

        ' Chemin is built from the chosen commune's Insee code with a trailing separator; the
        ' three search buttons read their files from it.
        ComActive = listecom.BindingCommune.Item(ComboBox1.SelectedIndex)
        Chemin = "P:\DonneeNapoleon\" + ComActive.Insee + "\"

    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click

        Dim Geodib As New ClassGeodib
        ' The Graphics from CreateGraphics is disposed after test returns; what it draws is not
        ' kept by the picture box and is painted over at the next repaint.
        Using G As Graphics = PictureBox1.CreateGraphics
            Geodib.test(G)
        End Using

    End Sub
End Class
