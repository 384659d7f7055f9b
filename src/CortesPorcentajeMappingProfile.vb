''' <summary>
''' Turns CortePorcentajeDTO rows into CortePorcentaje objects in input order. MapList returns the
''' base Corte type so these percentage cortes can share one list with the subject, practicas and
''' servicio cortes.
''' </summary>
Friend NotInheritable Class CortesPorcentajeMappingProfile


    Public Shared Function Map(dto As CortePorcentajeDTO) As CortePorcentaje
        Return New CortePorcentaje(dto.Id, dto.NivelInicio, dto.NivelFin, dto.PorcentajeMinimo, dto.PorcentajeReal)
    End Function

    Friend Shared Function MapList(listDTO As List(Of CortePorcentajeDTO)) As List(Of Corte)
        Dim listCortes As New List(Of Corte)

        For Each dto As CortePorcentajeDTO In listDTO
            listCortes.Add(Map(dto))
        Next

        Return listCortes

    End Function
End Class
