' Holds one row of student data: key, career, plan, generation, average and subject counts. Each
' property carries the column name it is filled from, which CortesQuery's MapList uses to build
' these objects from a DataTable.
Imports Tipos.MiniMapper

Friend Class AlumnoDTO

    <MapFrom("clave_unica")>
    Property ClaveUnica As String

    <MapFrom("clave_carrera")>
    Property Carrera As String

    <MapFrom("clave_plan_estudios")>
    Property Plan As Int16

    <MapFrom("generacion")>
    Property Generacion As Int16

    <MapFrom("Clave_area_especializacion")>
    Property AreaEspecializacion As Int16

    <MapFrom("tipo_ingreso")>
    Property TipoIngreso As Int16

    <MapFrom("nivel_llevar")>
    Property NivelLlevar As Int16

    <MapFrom("promedio")>
    Property Promedio As Double

    ''' <summary>
    ''' The five count properties from here down go, in this order, to the Avance constructor in
    ''' AlumnoMappingProfile.
    ''' </summary>
    <MapFrom("materias_nivel_generacion")>
    Property TotalMateriasNivelGeneracion As Int16

    <MapFrom("aprobadas_nivel_generacion")>
    Property AprobadasNivelGeneracion As Int16

    <MapFrom("preinscritas_total")>
    Property TotalPreinscritas As Int16

    <MapFrom("preinscritas_nivel_generacion")>
    Property PreinscritasNivelGeneracion As Int16

    <MapFrom("preinscritas_adelantadas")>
    Property PreinscritasAdelantadas As Int16

End Class
