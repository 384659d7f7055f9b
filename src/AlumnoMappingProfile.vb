''' <summary>
''' Converts an AlumnoDTO into an Alumno, first bundling its five subject-count fields into an
''' Avance that becomes the Alumno's last constructor argument.
''' </summary>
Friend NotInheritable Class AlumnoMappingProfile
    Public Shared Function Map(dto As AlumnoDTO) As Alumno

        Dim avance As New Avance(dto.TotalMateriasNivelGeneracion, dto.AprobadasNivelGeneracion, dto.TotalPreinscritas, dto.PreinscritasNivelGeneracion, dto.PreinscritasAdelantadas)
        Return New Alumno(dto.ClaveUnica, dto.Carrera, dto.Plan, dto.Generacion, dto.AreaEspecializacion, dto.TipoIngreso, dto.NivelLlevar, dto.Promedio, avance)

    End Function
End Class
