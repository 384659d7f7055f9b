''' <summary>
''' Turns CorteServicioDTO rows into CorteServicio objects in input order. MapList returns them as
''' Corte so they join the merged corte list last.
''' </summary>
Friend NotInheritable Class CortesServicioMappingProfile

    Public Shared Function Map(dto As CorteServicioDTO) As CorteServicio

        Return New CorteServicio(dto.Id, dto.Completado)

    End Function

    Friend Shared Function MapList(listDTO As List(Of CorteServicioDTO)) As List(Of Corte)

        Dim listCortes As New List(Of Corte)

        For Each dto As CorteServicioDTO In listDTO
            listCortes.Add(Map(dto))
        Next
        Return listCortes

    End Function


End Class
