Public Class ListeMatrice

    Private m_col As New List(Of Matrice)

    Public Function Count() As Integer
        Return (m_col.Count)
    End Function

    Public Function Add(ByVal Ma As Matrice) As Matrice
        Try
            m_col.Add(Ma)
            Return Ma
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Disposes each loaded bitmap before emptying the list, so images taken from it must not be
    ''' used afterwards; an entry whose page was never shown holds none.
    ''' </summary>
    Public Sub clear()
        Dim i As Integer
        For i = 0 To m_col.Count - 1
            If m_col.Item(i).Im IsNot Nothing Then m_col.Item(i).Im.Dispose()
        Next
        m_col.Clear()
    End Sub


    Public Function Remove(ByVal Ma As Matrice) As Integer
        Try
            ' Only unlinks the entry; its bitmap stays undisposed.
            m_col.Remove(Ma)
            Return (m_col.Count)
        Catch ex As Exception
            Return -1
        End Try
    End Function


    Default Public ReadOnly Property Item(ByVal Index As Integer) As Matrice
        Get
            Item = m_col(Index)
        End Get
    End Property

End Class
