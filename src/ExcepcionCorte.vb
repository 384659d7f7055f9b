''' <summary>
''' A subject exempted from a cutoff criterion.
''' </summary>
Friend Class ExcepcionCorte

    ReadOnly Property Id As Integer
    ReadOnly Property ClaveMateria As Integer

    Sub New(id As Integer, claveMateria As Integer)
        Me.Id = id
        Me.ClaveMateria = claveMateria
    End Sub

End Class
