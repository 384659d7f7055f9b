''' <summary>
''' Turns CorteMateriaDTO rows into CorteMateria objects. MapList keeps the input order and returns
''' them typed as the base Corte, so CortesQuery can merge them with the other corte kinds.
''' </summary>
Friend NotInheritable Class CortesMateriasMappingProfile

    Public Shared Function Map(dto As CorteMateriaDTO) As CorteMateria

        Return New CorteMateria(dto.Id, dto.ClaveMateria, dto.NombreMateria, dto.Aprobada)

    End Function

    Friend Shared Function MapList(listDTO As List(Of CorteMateriaDTO)) As List(Of Corte)

        Dim listCortes As New List(Of Corte)

        For Each dto As CorteMateriaDTO In listDTO
            listCortes.Add(Map(dto))
        Next
        Return listCortes

    End Function

End Class
