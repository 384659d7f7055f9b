' Reads corte data through CortesRepository and turns DataTable rows into domain objects, first
' through MiniMapper DTOs and then through the mapping profiles. GetAlumno yields one student, and
' GetCortes yields every corte kind in one list.
Imports Tipos.MiniMapper

Public Class CortesQuery
    Implements ICortesQuery

    Private ReadOnly _repository As CortesRepository

    Friend Sub New(connectionString As String)
        _repository = New CortesRepository(connectionString)
    End Sub

    Friend Function GetAlumno(claveUnica As Long, carrera As String, plan As Short, generacion As Short, areaEspecializacion As Short, nivelLlevar As Short, nivelGeneracion As Short, cicloEscolar As Calcular_Ciclo_Periodo.CicloEscolar) As Alumno Implements ICortesQuery.GetAlumno

        Dim dt = _repository.GetDatosAlumno(claveUnica, carrera, plan, generacion, areaEspecializacion, nivelLlevar, nivelGeneracion, cicloEscolar)

        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then

            Dim dtos = MapList(Of AlumnoDTO)(dt)
            ' Only the first row is used if the query returns several.
            Return AlumnoMappingProfile.Map(dtos.Item(0))
        Else
            ' An empty or missing result aborts the whole check instead of meaning that no corte
            ' applies.
            Throw New Exception("No se pudo obtener la información poder validar si existe algún corte.")
        End If
    End Function

    Friend Function GetCortes(alumno As Alumno, materia As Materia, cicloEscolar As Calcular_Ciclo_Periodo.CicloEscolar) As List(Of Corte) Implements ICortesQuery.GetCortes

        Dim ds = _repository.GetCortes(alumno, materia, cicloEscolar)

        ' Table positions are fixed (percentage, subject, practicas, servicio), so the DataSet
        ' must hold at least four tables in that order.
        Dim dtosPorcentaje = MapList(Of CortePorcentajeDTO)(ds.Tables(0))
        Dim dtosMaterias = MapList(Of CorteMateriaDTO)(ds.Tables(1))
        Dim dtosPracticas = MapList(Of CortePracticasDTO)(ds.Tables(2))
        Dim dtosServicio = MapList(Of CorteServicioDTO)(ds.Tables(3))

        ' This order sets the order in which VerificarService tests cortes, so percentage cortes
        ' are checked first.
        Dim lstCortes As New List(Of Corte)
        lstCortes.AddRange(CortesPorcentajeMappingProfile.MapList(dtosPorcentaje))
        lstCortes.AddRange(CortesMateriasMappingProfile.MapList(dtosMaterias))
        lstCortes.AddRange(CortesPracticasMappingProfile.MapList(dtosPracticas))
        lstCortes.AddRange(CortesServicioMappingProfile.MapList(dtosServicio))

        Return lstCortes

    End Function

    Friend Function GetClavesIngles() As List(Of Integer) Implements ICortesQuery.GetClavesIngles

        Dim resultados = _repository.GetClavesIngles()

        If resultados Is Nothing OrElse resultados.Rows.Count = 0 Then
            ' With no rows the list is empty, so no subject gets the English-key exemptions.
            Return New List(Of Integer)
        End If

        Return resultados.AsEnumerable().Select(Function(r) Convert.ToInt32(r("clave_materia"))).ToList()

    End Function

End Class
