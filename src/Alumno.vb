''' <summary>
''' The student as the checks see it, built from AlumnoDTO by AlumnoMappingProfile.
''' </summary>
Friend Class Alumno

    ''' <summary>
    ''' Every property is read-only and set only by the constructor, so an Alumno keeps the values
    ''' it was built with for its whole life.
    ''' </summary>
    ReadOnly Property ClaveUnica As String
    ReadOnly Property Carrera As String
    ReadOnly Property Plan As Short
    ReadOnly Property Generacion As Short
    ReadOnly Property AreaEspecializacion As Short
    ReadOnly Property TipoIngreso As Enumeradores.TINGRESO
    ReadOnly Property NivelLlevar As Short
    ReadOnly Property Promedio As Double
    ''' <summary>
    ''' The progress counts that the load and advancement checks read; it is stored as given.
    ''' </summary>
    ReadOnly Property Avance As Avance

    ''' <summary>
    ''' Arguments follow the order of the properties above, and each one is stored unchanged.
    ''' </summary>
    Sub New(claveUnica As String, carrera As String, plan As Short, generacion As Short, areaEspecializacion As Short, tipoIngreso As Enumeradores.TINGRESO, nivelLlevar As Short, promedio As Double, avance As Avance)
        Me.ClaveUnica = claveUnica
        Me.Carrera = carrera
        Me.Plan = plan
        Me.Generacion = generacion
        Me.AreaEspecializacion = areaEspecializacion
        Me.TipoIngreso = tipoIngreso
        Me.NivelLlevar = nivelLlevar
        Me.Promedio = promedio
        Me.Avance = avance
    End Sub

End Class
