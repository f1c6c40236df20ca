' Keeps Commune objects in a private list mirrored by a BindingList, so controls bound to
' BindingCommune see the same contents; each add, remove and clear acts on both lists.
' ToutesLesCommunes opens the module's shared connection with Connect, reads the Commune table
' sorted by Nom, replaces both lists with one Commune per row, then closes with Deconnect.
' Indexing and ChercheIndex read only the private list.
Imports System.Data.OleDb
Imports System.ComponentModel

Public Class ListeCommune

    Private m_col As New List(Of Commune)

    Property BindingCommune As New BindingList(Of Commune)

    Public Function Count() As Integer
        Return (m_col.Count)
    End Function

    Public Function Add(ByVal CA As Commune) As Commune

        Try
            m_col.Add(CA)
            BindingCommune.Add(CA)
            Return CA
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Sub Clear()
        m_col.Clear()
        BindingCommune.Clear()
    End Sub


    ''' <summary>
    ''' Returns the number of items left; an item not in the list leaves both lists unchanged and
    ''' still yields the current count.
    ''' </summary>
    Public Function Remove(ByVal CA As Commune) As Integer
        Try
            m_col.Remove(CA)
            BindingCommune.Remove(CA)
            Return (m_col.Count)
        Catch ex As Exception
            Return -1
        End Try
    End Function

    Default Public ReadOnly Property Item(ByVal Index As Integer) As Commune
        Get
            Item = m_col(Index)
        End Get
    End Property

    Public Function ChercheIndex(ByVal CA As Commune) As Integer
        Try
            Return (m_col.IndexOf(CA))
        Catch ex As Exception
            Return -1
        End Try
    End Function

    Function ToutesLesCommunes(ByVal nomcomplet As String) As Integer

        Dim sqlstring As String
        Dim cmd As OleDbCommand
        Dim da As OleDbDataAdapter
        Dim ds As DataSet
        Dim i As Integer
        Dim drx As DataRow

        sqlstring = "SELECT * FROM Commune ORDER BY Nom;"
        Connect(nomcomplet)

        cmd = New OleDbCommand(sqlstring, Cnn)
        da = New OleDbDataAdapter
        da.SelectCommand = cmd

        ds = New DataSet
        Try
            ' If Fill throws, the connection is closed before the exception is rethrown, and both
            ' lists keep their previous contents.
            da.Fill(ds)
        Catch
            Deconnect()
            Throw
        End Try

        m_col.Clear()
        BindingCommune.Clear()

        ' The single SELECT fills one table, found at index 0.
        With ds.Tables.Item(0)
            Dim C As Commune
            For i = 0 To .Rows.Count - 1
                drx = .Rows.Item(i)
                C = New Commune
                ' Each Commune records which base it was read from before affecte receives its
                ' row.
                C.NombaseComplet = nomcomplet
                C.affecte(drx)
                m_col.Add(C)
                BindingCommune.Add(C)
                C = Nothing
            Next
        End With
        ToutesLesCommunes = m_col.Count

        Deconnect()

    End Function

End Class
