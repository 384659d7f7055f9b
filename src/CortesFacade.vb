''' <summary>
''' Public entry point. The constructor builds a CortesQuery on the connection string and passes it,
''' with the faculty key, to a VerificarService, whose constructor already queries the
''' GetClavesIngles keys. AplicoCorte passes every argument through unchanged.
''' </summary>
Public Class CortesFacade

    Private ReadOnly _cortesQuery As CortesQuery
    Private ReadOnly _cortesService As VerificarService

    Public Sub New(connectionString As String, facultad As String)
        _cortesQuery = New CortesQuery(connectionString)
        _cortesService = New VerificarService(facultad, _cortesQuery)
    End Sub

    Public Function AplicoCorte(claveUnica As String, carrera As String, plan As Short, generacion As Short, areaEspecializacion As Short, nivelLlevar As Short, nivelGeneracion As Short, claveMateria As Integer, nivelMateria As Short, CicloEscolarInscripcion As Calcular_Ciclo_Periodo.CicloEscolar) As CorteResult

        Return _cortesService.AplicoCorte(claveUnica, carrera, plan, generacion, areaEspecializacion, nivelLlevar, nivelGeneracion, claveMateria, nivelMateria, CicloEscolarInscripcion)

    End Function

End Class
