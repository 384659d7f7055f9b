' Wraps three database reads: two stored procedures that take a student's identifying fields and a
' school cycle and period, and one inline query that lists subject codes. Every call goes through
' the _consultor inherited from SqlRepositoryBase and casts its untyped result to the shape named
' by the TipoResultado argument. The methods share no state apart from that helper, so they can be
' called in any order.
Option Explicit On
Option Strict On

Friend Class CortesRepository
    Inherits SqlRepositoryBase

    Public Sub New(connectionString As String)
        MyBase.New(connectionString)
    End Sub

    Friend Function GetDatosAlumno(claveUnica As Long,
                                   carrera As String,
                                   plan As Short,
                                   generacion As Short,
                                   areaEspecializacion As Short,
                                   nivelLlevar As Short,
                                   nivelGeneracion As Short,
                                   cicloEscolar As Calcular_Ciclo_Periodo.CicloEscolar) As DataTable

        ' The flag is True wherever a procedure name is passed and False for the inline query in
        ' GetClavesIngles. CType throws InvalidCastException if Ejecutar returns some other type,
        ' and a Nothing result comes back as Nothing.
        Return CType(_consultor.Ejecutar(
            "sp_InfoAlumnoCorte",
            True,
            SqlHelper.Enumeradores.TipoResultado.Tabla,
            New Dictionary(Of String, Object) From {
                {"@clave_unica", claveUnica},
                {"@carrera", carrera},
                {"@plan", plan},
                {"@generacion", generacion},
                {"@area_especializacion", areaEspecializacion},
                {"@nivel_llevar", nivelLlevar},
                {"@nivel_generacion", nivelGeneracion},
                {"@ciclo", cicloEscolar.Ciclo},
                {"@periodo", cicloEscolar.Periodo}
            }
            ), DataTable)

    End Function

    ''' <summary>
    ''' Reads its parameters from the Alumno and Materia objects and asks for a Dataset, so the
    ''' procedure's result can hold more than one table.
    ''' </summary>
    Friend Function GetCortes(alumno As Alumno,
                                materia As Materia,
                                cicloEscolar As Calcular_Ciclo_Periodo.CicloEscolar) As DataSet

        Return CType(_consultor.Ejecutar(
            "sp_VerificarCorte",
            True,
            SqlHelper.Enumeradores.TipoResultado.Dataset,
            New Dictionary(Of String, Object) From {
                {"@clave_unica", alumno.ClaveUnica},
                {"@carrera", alumno.Carrera},
                {"@plan", alumno.Plan},
                {"@generacion", alumno.Generacion},
                {"@area_especializacion", alumno.AreaEspecializacion},
                {"@clave_materia", materia.Clave},
                {"@nivel_materia", materia.Nivel},
                {"@ciclo", cicloEscolar.Ciclo},
                {"@periodo", cicloEscolar.Periodo}
            }
            ), DataSet)

    End Function

    Friend Function GetClavesIngles() As DataTable
        ' Returns subject codes whose clave_area is 4 or whose name starts with INGLES. A row that
        ' matches both conditions appears once, and case matching follows the database collation.
        Dim query As String =
            "SELECT clave_materia
                       FROM Materias 
                       WHERE  clave_area = 4
                       OR nombre LIKE 'INGLES%'"

        ' The query takes no parameters.
        Return CType(_consultor.Ejecutar(
            query,
            False,
            SqlHelper.Enumeradores.TipoResultado.Tabla,
            Nothing
            ), DataTable)

    End Function

End Class
