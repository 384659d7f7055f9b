''' <summary>
''' Maps ExcepcionCorteDTO objects one by one into ExcepcionCorte, keeping list order. Unlike the
''' corte profiles, its MapList returns the concrete type instead of Corte.
''' </summary>
Friend NotInheritable Class ExcepcionCorteMappingProfile
    Public Shared Function Map(dto As ExcepcionCorteDTO) As ExcepcionCorte
        Return New ExcepcionCorte(dto.Id, dto.ClaveMateria)
    End Function

    Public Shared Function MapList(dtos As List(Of ExcepcionCorteDTO)) As List(Of ExcepcionCorte)
        Dim listExcepciones As New List(Of ExcepcionCorte)
        For Each dto As ExcepcionCorteDTO In dtos
            listExcepciones.Add(Map(dto))
        Next
        Return listExcepciones
    End Function
End Class
