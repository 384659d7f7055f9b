' Row of the fourth cortes table; Completado comes from the servicio column.
Imports Tipos.MiniMapper

Public Class CorteServicioDTO

    <MapFrom("id")>
    Public Property Id As Integer

    <MapFrom("servicio")>
    Public Property Completado As Boolean

End Class
