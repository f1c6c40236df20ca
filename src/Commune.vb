''' <summary>
''' Holds a record with an integer Id_Commune, an Insee code, a name, a PtrDep integer and a
''' NombaseComplet string, exposed as plain read-write properties, and affecte fills three of them
''' from a data row.
''' </summary>
Public Class Commune

    Private mNombasecomplet As String
    Public Property NombaseComplet() As String
        Get
            Return mNombasecomplet
        End Get
        Set(ByVal Value As String)
            mNombasecomplet = Value
        End Set
    End Property


    Private mId_Commune As Integer

    Public Property Id_Commune() As Integer
        Get
            Return mId_Commune
        End Get
        Set(ByVal Value As Integer)
            mId_Commune = Value
        End Set
    End Property


    Private mPtrDep As Integer
    Public Property PtrDep() As Integer
        Get
            Return mPtrDep
        End Get
        Set(ByVal Value As Integer)
            mPtrDep = Value
        End Set
    End Property

    Private mInsee As String
    Public Property Insee() As String
        Get
            Return mInsee
        End Get
        Set(ByVal Value As String)
            mInsee = Value
        End Set
    End Property

    Private mNom As String
    Public Property Nom() As String
        Get
            Return mNom
        End Get
        Set(ByVal Value As String)
            mNom = Value
        End Set
    End Property

    ''' <summary>
    ''' Columns are read by name and converted implicitly, so a missing column throws and a DBNull
    ''' value fails the conversion; PtrDep and NombaseComplet keep their previous values.
    ''' </summary>
    Sub affecte(ByVal row As System.Data.DataRow)
        mInsee = row("Insee")
        mId_Commune = row("Id_Commune")
        mNom = row("Nom")
    End Sub

End Class
