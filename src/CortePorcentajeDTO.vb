' Row of the first cortes table: a level range with the minimum and actual percentages given to
' CortePorcentaje.
Imports Tipos.MiniMapper

Friend Class CortePorcentajeDTO

    <MapFrom("id")>
    Public Property Id As Integer

    <MapFrom("nivel_inicio")>
    Public Property NivelInicio As Int16

    <MapFrom("nivel_fin")>
    Public Property NivelFin As Int16

    <MapFrom("porcentaje_minimo")>
    Public Property PorcentajeMinimo As Double

    <MapFrom("porcentaje_real")>
    Public Property PorcentajeReal As Double

End Class
