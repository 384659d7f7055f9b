' Row of the third cortes table; Completado comes from the practicas column.
Imports Tipos.MiniMapper

Friend Class CortePracticasDTO

    <MapFrom("id")>
    Public Property Id As Integer

    <MapFrom("practicas")>
    Public Property Completado As Boolean

End Class
