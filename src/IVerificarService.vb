' Declares a single check that takes loose student and subject values rather than Alumno and
' Materia objects, together with the enrolment cycle, and returns a CorteResult.
Option Strict On
Option Explicit On

Friend Interface IVerificarService
    ''' <summary>
    ''' claveUnica is a String here, but ICortesQuery and CortesRepository take it as a Long.
    ''' </summary>
    Function AplicoCorte(claveUnica As String,
                         carrera As String,
                         plan As Short,
                         generacion As Short,
                         areaEspecializacion As Short,
                         nivelLlevar As Short,
                         nivelGeneracion As Short,
                         claveMateria As Integer,
                         nivelMateria As Short,
                         CicloEscolarInscripcion As Calcular_Ciclo_Periodo.CicloEscolar) As CorteResult

End Interface
