''' <summary>
''' Decides whether a student may take a subject, stopping at the first failed rule and writing its
''' case, condition and message into one shared CorteResult. When the faculty equals HABITAT,
''' INTERCAMBIO or MOVILIDAD_JALVIVIO entrants pass at once, and 9 or more preregistered subjects
''' block. A subject above the generation level and outside the GetClavesIngles keys is blocked with
''' 2 already advanced, at NivelLlevar under 5, at an average under 8 at levels 5–8 or under 9 from
''' 9, or until the generation level is all preregistered. Every faculty then tries the queried
''' cortes in order, and the first whose Aplico is true supplies the message.
''' </summary>
Friend Class VerificarService
    Implements IVerificarService
    Const HABITAT = "015"


    Private ReadOnly Property _facultad As String
    Private ReadOnly Property _CortesQuery As ICortesQuery
    Private ReadOnly Property _lIngles As List(Of Integer)

    Sub New(facultad As String, cortesQuery As ICortesQuery)
        _facultad = facultad
        _CortesQuery = cortesQuery

        _lIngles = _CortesQuery.GetClavesIngles()
    End Sub

    Public Function AplicoCorte(claveUnica As String, carrera As String, plan As Short, generacion As Short, areaEspecializacion As Short, nivelLlevar As Short, nivelGeneracion As Short, claveMateria As Integer, nivelMateria As Short, cicloEscolar As Calcular_Ciclo_Periodo.CicloEscolar) As CorteResult Implements IVerificarService.AplicoCorte

        Dim alumno = _CortesQuery.GetAlumno(claveUnica, carrera, plan, generacion, areaEspecializacion, nivelLlevar, nivelGeneracion, cicloEscolar)
        Dim materia = New Materia(claveMateria, nivelMateria)
        Return ProcesarCorte(alumno, materia, nivelGeneracion, cicloEscolar)

    End Function

    Private Function ProcesarCorte(alumno As Alumno, materia As Materia, nivelGeneracion As Short, cicloEscolar As Calcular_Ciclo_Periodo.CicloEscolar) As CorteResult

        Dim resultadoCorte As New CorteResult

        If _facultad = HABITAT Then
            If {Enumeradores.TINGRESO.INTERCAMBIO, Enumeradores.TINGRESO.MOVILIDAD_JALVIVIO}.Contains(alumno.TipoIngreso) Then
                Return resultadoCorte
            End If

            If ValidaLimiteMaterias(alumno, materia, nivelGeneracion, resultadoCorte) Then
                Return resultadoCorte
            End If

            If AdelantoNoPermitido(alumno, materia, nivelGeneracion, resultadoCorte) Then
                Return resultadoCorte
            End If
        End If

        VerificarCortes(alumno, materia, cicloEscolar, resultadoCorte)

        Return resultadoCorte
    End Function

    Private Function AdelantoNoPermitido(alumno As Alumno, materia As Materia, nivelGeneracion As Short, ByRef corteResult As CorteResult) As Boolean

        If materia.Nivel <= nivelGeneracion OrElse _lIngles.Contains(materia.Clave) Then
            Return False
        End If

        If ValidaPromedioAdelanto(alumno, materia.Clave, corteResult) Then
            Return True

        ElseIf ValidaMateriasPreInscritasDeGeneracion(alumno, materia.Clave, nivelGeneracion, corteResult) Then
            Return True
        End If

        Return False

    End Function

    Private Function ValidaPromedioAdelanto(alumno As Alumno, claveMateria As Integer, ByRef corteResult As CorteResult) As Boolean

        If alumno.NivelLlevar < 5 Then

            With corteResult
                .Caso2013 = Enumeradores.CASOS_2013.QUIERE_ADELANTAR
                .Mensaje = "solo es posible adelantar materias a partir del 5to semestre."

                .Condicion = Enumeradores.TIPOSCONDICION.NO_ADELANTAR
            End With

            Return True
        End If

        If alumno.NivelLlevar >= 5 AndAlso alumno.NivelLlevar < 9 AndAlso alumno.Promedio < 8 Then

            With corteResult
                .Caso2013 = Enumeradores.CASOS_2013.QUIERE_ADELANTAR
                .Mensaje = "se necesita un promedio mínimo de 8.0 para poder adelantar materias."

                .Condicion = Enumeradores.TIPOSCONDICION.PROMEDIO_REQUISITO
            End With


            Return True

        End If

        If (alumno.NivelLlevar >= 9 AndAlso alumno.Promedio < 9) Then
            With corteResult
                .Caso2013 = Enumeradores.CASOS_2013.QUIERE_ADELANTAR
                .Mensaje = "se necesita un promedio mínimo de 9.0 para poder adelantar materias."
                .Condicion = Enumeradores.TIPOSCONDICION.PROMEDIO_REQUISITO
            End With

            Return True
        End If

        Return False

    End Function


    Private Function ValidaLimiteMaterias(alumno As Alumno, materia As Materia, nivelGeneracion As Short, ByRef corteResult As CorteResult) As Boolean

        If alumno.Avance.TotalPreinscritas >= 9 Then
            corteResult.Caso2013 = Enumeradores.CASOS_2013.EXCEDE_LIM_MATERIAS
            corteResult.Condicion = Enumeradores.TIPOSCONDICION.NO_LLEVAR_MAS_9
            corteResult.Mensaje = "excede el límite de 9 materias por semestre."
            Return True
        End If

        If alumno.Avance.PreinscritasAdelantadas >= 2 AndAlso materia.Nivel > nivelGeneracion AndAlso Not _lIngles.Contains(materia.Clave) Then
            corteResult.Caso2013 = Enumeradores.CASOS_2013.EXCEDE_LIM_MATERIAS
            corteResult.Condicion = Enumeradores.TIPOSCONDICION.NO_ADELANTAR
            corteResult.Mensaje = "excede el límite de 2 materias adelantadas."

            Return True
        End If

        Return False

    End Function

    Private Function ValidaMateriasPreInscritasDeGeneracion(alumno As Alumno, claveMateria As Integer, nivelGeneracion As Short, ByRef corteResult As CorteResult)

        With corteResult
            If Not (alumno.Avance.NivelGeneracionPreinscritoCompleto) Then
                .Caso2013 = Enumeradores.CASOS_2013.QUIERE_ADELANTAR
                .Condicion = Enumeradores.TIPOSCONDICION.NO_ADELANTAR
                .Mensaje = $"es necesario que preinscriba todas las materias del nivel {nivelGeneracion} para poder adelantar la materia."

                Return True
            End If
        End With

        Return False

    End Function

    Private Function VerificarCortes(alumno As Alumno, materia As Materia, cicloEscolar As Calcular_Ciclo_Periodo.CicloEscolar, ByRef corteResult As CorteResult)

        Dim lstCortes = _CortesQuery.GetCortes(alumno, materia, cicloEscolar)

        Dim lock As String = String.Empty
        For Each corte In lstCortes
            If corte.Aplico(lock) Then
                With corteResult
                    .Caso2013 = Enumeradores.CASOS_2013.ERROR
                    .Mensaje = lock

                    .Condicion = Enumeradores.TIPOSCONDICION.CORTE
                End With

                Return True
            End If
        Next

        Return False

    End Function


End Class
