''' <summary>
''' Holds one image's file name, its path and its loaded bitmap.
''' </summary>
Public Class Matrice
    Property NomFichier As String
    Property Chemin As String
    Property Im As Bitmap
End Class
