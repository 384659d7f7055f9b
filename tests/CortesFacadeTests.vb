Imports Calcular_Ciclo_Periodo
Imports Verifica_Corte
Imports Xunit

''' <summary>
''' Each test empties the tables of db/setup.sh's database, puts in its own rows and asks
''' CortesFacade as a caller would: career ARQ, plan 1, generation level 4, cycle 2026-1.
''' </summary>
Public Class CortesFacadeTests

    ''' <summary>
    ''' The faculty code passed to CortesFacade. The tests expect the load and advancement rules to
    ''' apply with this code, and only the configured criteria to apply with OTRA.
    ''' </summary>
    Private Const HABITAT = "015"
    Private Const OTRA = "001"
    ''' <summary>
    ''' Reads the same variable with the same default as the example program, so both run against
    ''' one database.
    ''' </summary>
    Private Shared ReadOnly ConnectionString As String = If(Environment.GetEnvironmentVariable("VERIFICA_CORTE_DB"), "Server=localhost;Database=verifica_corte;User ID=verifica;Password=verifica")
    Private ReadOnly _db As New SqlHelper.ConsultorSQL(ConnectionString)

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every table is emptied before each test and
    ''' rows never carry over between tests.
    ''' </summary>
    Public Sub New()
        Ejecutar("DELETE FROM Alumnos; DELETE FROM Materias; DELETE FROM PlanMaterias; DELETE FROM MateriasAprobadas; DELETE FROM Preinscripciones;
                  DELETE FROM CortesPorcentaje; DELETE FROM CortesMateria; DELETE FROM CortesPracticas; DELETE FROM CortesServicio")
    End Sub

    ''' <summary>
    ''' Runs SQL with the values as @p0, @p1… and the fixed @carrera, @plan, @ciclo and @periodo.
    ''' </summary>
    Private Sub Ejecutar(sql As String, ParamArray valores As Object())
        ' The four fixed parameters are always added, even when the SQL does not use them. Each
        ' positional value becomes @p plus its index, so the first value is @p0.
        Dim parametros As New Dictionary(Of String, Object) From {{"@carrera", "ARQ"}, {"@plan", 1}, {"@ciclo", 2026}, {"@periodo", 1}}
        For i = 0 To valores.Length - 1
            parametros.Add("@p" & i, valores(i))
        Next
        ' Runs as SQL text, not as a stored procedure. The returned table is discarded.
        _db.Ejecutar(sql, False, SqlHelper.Enumeradores.TipoResultado.Tabla, parametros)
    End Sub

    Private Sub Alumno(clave As Long, Optional tipoIngreso As Integer = 1, Optional promedio As Double = 9.5, Optional practicas As Boolean = True, Optional servicio As Boolean = True)
        ' Column order: key, career, plan, generation 2022, area 0, entry type, average,
        ' internships, social service. With the defaults, the student has an average of 9.5 and
        ' has completed both internships and social service.
        Ejecutar("INSERT INTO Alumnos VALUES (@p0, @carrera, @plan, @p1, @p2, @p3, @p4, @p5, @p6)", clave, 2022, 0, tipoIngreso, promedio, practicas, servicio)
    End Sub

    Private Sub Materia(clave As Integer, nivel As Integer, Optional creditos As Integer = 8, Optional area As Integer = 1)
        ' One call writes both the subject (with the name "MATERIA", its area and credits) and its
        ' level in the career's plan. The tests use area 4 for English subjects.
        Ejecutar("INSERT INTO Materias VALUES (@p0, @p1, @p2, @p3); INSERT INTO PlanMaterias VALUES (@carrera, @plan, @p0, @p4)", clave, "MATERIA", area, creditos, nivel)
    End Sub

    Private Sub Aprobadas(alumno As Long, ParamArray materias As Integer())
        For Each clave In materias
            Ejecutar("INSERT INTO MateriasAprobadas VALUES (@p0, @p1)", alumno, clave)
        Next
    End Sub

    Private Sub Preinscritas(alumno As Long, ParamArray materias As Integer())
        For Each clave In materias
            ' Preinscriptions are made for cycle 2026, period 1, the same cycle that Corte passes.
            ' The keys 1 to 9 used in some tests have no Materias row; they only add to the count.
            Ejecutar("INSERT INTO Preinscripciones VALUES (@p0, @p1, @ciclo, @periodo)", alumno, clave)
        Next
    End Sub

    ''' <summary>
    ''' One criterion of each kind, in force from level desdeNivel: a minimum percentage of the
    ''' credits of level 4, a required subject, internships and social service.
    ''' </summary>
    Private Sub Criterios(porcentajeMinimo As Double, materiaRequerida As Integer, Optional desdeNivel As Integer = 5)
        ' @p1 (4) is used for both nivel_inicio and nivel_fin, so the percentage covers level 4
        ' alone. @p0 gives the same starting level to all four criteria.
        Ejecutar("INSERT INTO CortesPorcentaje (clave_carrera, clave_plan_estudios, desde_nivel, nivel_inicio, nivel_fin, porcentaje_minimo) VALUES (@carrera, @plan, @p0, @p1, @p1, @p2);
                  INSERT INTO CortesMateria (clave_carrera, clave_plan_estudios, desde_nivel, clave_materia) VALUES (@carrera, @plan, @p0, @p3);
                  INSERT INTO CortesPracticas (clave_carrera, clave_plan_estudios, desde_nivel) VALUES (@carrera, @plan, @p0);
                  INSERT INTO CortesServicio (clave_carrera, clave_plan_estudios, desde_nivel) VALUES (@carrera, @plan, @p0)", desdeNivel, 4, porcentajeMinimo, materiaRequerida)
    End Sub

    ''' <summary>
    ''' The answer as "Caso2013 Condicion Mensaje".
    ''' </summary>
    Private Function Corte(facultad As String, alumno As Long, nivelLlevar As Short, materia As Integer, nivelMateria As Short) As String
        ' The arguments in order are: student key, career ARQ, plan 1, generation 2022, area 0,
        ' nivelLlevar, generation level 4, subject, subject level, and the cycle.
        Dim resultado = New CortesFacade(ConnectionString, facultad).AplicoCorte(alumno.ToString(), "ARQ", 1, 2022, 0, nivelLlevar, 4, materia, nivelMateria, New CicloEscolar(2026, 1))
        ' Trim removes the trailing space when Mensaje is empty, which is how an unblocked answer
        ' equals SIN_BLOQUEO.
        Return $"{resultado.Caso2013} {resultado.Condicion} {resultado.Mensaje}".Trim()
    End Function

    Private Const SIN_BLOQUEO = "TODO_BIEN NO_APLICA"

    <Fact>
    Public Sub CriteriosConfigurados_SinBloqueoOBloqueoPorElCriterio()
        ' With nivelLlevar 1, student 2 is still blocked, because the subject being asked for is
        ' at level 5.
        Materia(101, 4) : Materia(201, 5)
        Criterios(100, 101)
        Alumno(1) : Alumno(2, servicio:=False)
        Aprobadas(1, 101) : Aprobadas(2, 101)

        Assert.Equal(SIN_BLOQUEO, Corte(OTRA, 1, 1, 201, 5))
        ' Student 2 meets the percentage and the required subject, so only the missing social
        ' service blocks.
        Assert.Equal("ERROR CORTE es necesario completar el servicio social.", Corte(OTRA, 2, 1, 201, 5))
    End Sub

    <Fact>
    Public Sub Criterios_CadaTipoBloqueaYGanaElPrimero()
        ' Student 1 fails every criterion; student 2 passes only the percentage (8 of 16 credits
        ' is 50%); student 3 passes the percentage and the required subject. Each answer therefore
        ' shows the next criterion in order: percentage, subject, internships.
        Materia(101, 4) : Materia(102, 4) : Materia(201, 5)
        Criterios(50, 102)
        Alumno(1, practicas:=False, servicio:=False) : Alumno(2, practicas:=False, servicio:=False) : Alumno(3, practicas:=False, servicio:=False)
        Aprobadas(2, 101) : Aprobadas(3, 101, 102)

        Assert.Equal("ERROR CORTE se necesita un mínimo del 50% de los créditos de los niveles 4 a 4.", Corte(OTRA, 1, 5, 201, 5))
        Assert.Equal("ERROR CORTE es necesario aprobar la materia 102 MATERIA.", Corte(OTRA, 2, 5, 201, 5))
        Assert.Equal("ERROR CORTE es necesario completar las prácticas profesionales.", Corte(OTRA, 3, 5, 201, 5))
        ' The criteria are in force from level 5 only.
        Assert.Equal(SIN_BLOQUEO, Corte(OTRA, 1, 5, 102, 4))
    End Sub

    <Fact>
    Public Sub Criterios_PorcentajeRealPesaLosCreditosDeSusNiveles()
        ' Both students approve one of the two level-4 subjects. Counted by subjects, both would
        ' have 50%. Weighted by credits, student 1 has 8/12 ≈ 66.7% and student 2 has 4/12 ≈
        ' 33.3%.
        Materia(101, 4, creditos:=8) : Materia(102, 4, creditos:=4) : Materia(201, 5)
        Criterios(50, 201)
        Alumno(1) : Alumno(2)
        Aprobadas(1, 101, 201) : Aprobadas(2, 102, 201)

        Assert.Equal(SIN_BLOQUEO, Corte(OTRA, 1, 5, 201, 5))
        Assert.Equal("ERROR CORTE se necesita un mínimo del 50% de los créditos de los niveles 4 a 4.", Corte(OTRA, 2, 5, 201, 5))
    End Sub

    <Fact>
    Public Sub Habitat_LimitesDeCarga()
        Materia(101, 4) : Materia(201, 5) : Materia(202, 5) : Materia(203, 5, area:=4)
        Alumno(1) : Alumno(2)
        ' Student 1 already has 9 preinscriptions. Student 2 has two level-5 subjects, ahead of
        ' generation level 4, so 204 would be a third subject taken ahead.
        Preinscritas(1, 1, 2, 3, 4, 5, 6, 7, 8, 9) : Preinscritas(2, 201, 202)

        Assert.Equal("EXCEDE_LIM_MATERIAS NO_LLEVAR_MAS_9 excede el límite de 9 materias por semestre.", Corte(HABITAT, 1, 5, 101, 4))
        Assert.Equal("EXCEDE_LIM_MATERIAS NO_ADELANTAR excede el límite de 2 materias adelantadas.", Corte(HABITAT, 2, 5, 204, 5))
        ' A subject that is not taken ahead, at the generation level or English, is not held by that limit.
        Assert.Equal(SIN_BLOQUEO, Corte(HABITAT, 2, 5, 101, 4))
        ' 203 has area 4, so it is not counted against the limit on subjects taken ahead.
        Assert.Equal(SIN_BLOQUEO, Corte(HABITAT, 2, 5, 203, 5))
    End Sub

    <Fact>
    Public Sub Habitat_ReglasDeAdelanto()
        ' Student 1 asks from semester 4; student 2 has an average of 7.9 against 8.0; student 3
        ' has 1 of the 2 level-4 subjects approved and none preinscribed.
        Materia(101, 4) : Materia(102, 4) : Materia(201, 5) : Materia(202, 5, area:=4)
        Alumno(1) : Alumno(2, promedio:=7.9) : Alumno(3)
        Aprobadas(1, 101, 102) : Aprobadas(2, 101, 102) : Aprobadas(3, 101)

        Assert.Equal("QUIERE_ADELANTAR NO_ADELANTAR solo es posible adelantar materias a partir del 5to semestre.", Corte(HABITAT, 1, 4, 201, 5))
        Assert.Equal("QUIERE_ADELANTAR PROMEDIO_REQUISITO se necesita un promedio mínimo de 8.0 para poder adelantar materias.", Corte(HABITAT, 2, 6, 201, 5))
        Assert.Equal("QUIERE_ADELANTAR NO_ADELANTAR es necesario que preinscriba todas las materias del nivel 4 para poder adelantar la materia.", Corte(HABITAT, 3, 6, 201, 5))
        ' English subjects and subjects at the generation level are not taken ahead.
        Assert.Equal(SIN_BLOQUEO, Corte(HABITAT, 1, 4, 202, 5))
        Assert.Equal(SIN_BLOQUEO, Corte(HABITAT, 1, 4, 102, 4))
    End Sub

    <Fact>
    Public Sub Habitat_IntercambioYMovilidadPasanTodasLasReglas()
        ' With criteria in force from level 1, students with entry types 5 and 6 would fail every
        ' criterion, the average and the load limit, yet pass. Student 3 has no approvals, so 0%
        ' is below 100%.
        Materia(101, 4) : Materia(201, 5)
        Criterios(100, 101, desdeNivel:=1)
        Alumno(1, tipoIngreso:=5, promedio:=6, practicas:=False, servicio:=False) : Alumno(2, tipoIngreso:=6, promedio:=6, practicas:=False, servicio:=False) : Alumno(3)
        Preinscritas(1, 1, 2, 3, 4, 5, 6, 7, 8, 9) : Preinscritas(2, 1, 2, 3, 4, 5, 6, 7, 8, 9)

        Assert.Equal(SIN_BLOQUEO, Corte(HABITAT, 1, 1, 201, 5))
        Assert.Equal(SIN_BLOQUEO, Corte(HABITAT, 2, 1, 201, 5))
        ' Any other student who passes the HABITAT rules still meets the configured criteria.
        Assert.Equal("ERROR CORTE se necesita un mínimo del 100% de los créditos de los niveles 4 a 4.", Corte(HABITAT, 3, 5, 101, 4))
    End Sub

    <Fact>
    Public Sub AlumnoDesconocido_DaElMensajeDeGetAlumno()
        ' Assert.Throws matches the exact type, so the facade must throw a plain Exception
        ' carrying this message.
        Dim ex = Assert.Throws(Of Exception)(Function() Corte(OTRA, 99, 5, 101, 4))
        Assert.Equal("No se pudo obtener la información poder validar si existe algún corte.", ex.Message)
    End Sub

    ''' <summary>
    ''' The averages at 8.0 and 9.0, 8 subjects preinscribed, one taken ahead (an English one is not
    ''' counted) and a generation level complete through approved subjects all pass; an average just
    ''' under 9.0 from semester 9 does not.
    ''' </summary>
    <Fact>
    Public Sub Habitat_UmbralesEnSusBordes()
        ' Student 3 has 8 preinscriptions. Only 201 counts as taken ahead, so 203 would be the
        ' second. The average messages show a minimum of 8.0 at semester 5 and 9.0 at semester 9.
        Materia(101, 4) : Materia(201, 5) : Materia(202, 5, area:=4) : Materia(203, 5)
        Alumno(1, promedio:=8) : Alumno(2, promedio:=8.99) : Alumno(3, promedio:=9)
        Aprobadas(1, 101) : Aprobadas(2, 101) : Aprobadas(3, 101)
        Preinscritas(3, 1, 2, 3, 4, 5, 6, 201, 202)

        Assert.Equal(SIN_BLOQUEO, Corte(HABITAT, 1, 5, 203, 5))
        Assert.Equal("QUIERE_ADELANTAR PROMEDIO_REQUISITO se necesita un promedio mínimo de 9.0 para poder adelantar materias.", Corte(HABITAT, 2, 9, 203, 5))
        Assert.Equal(SIN_BLOQUEO, Corte(HABITAT, 3, 9, 203, 5))
    End Sub

End Class
