' Row of the second cortes table: a subject-based corte plus whether that subject is passed.
Imports Tipos.MiniMapper

Friend Class CorteMateriaDTO

    <MapFrom("id")>
    Public Property Id As Integer

    <MapFrom("clave_materia")>
    Public Property ClaveMateria As Int16

    <MapFrom("nombre")>
    Public Property NombreMateria As String

    <MapFrom("aprobada")>
    Public Property Aprobada As Boolean

End Class
