''' <summary>
''' Blocks while the professional internships are not completed.
''' </summary>
Friend Class CortePracticas
    Inherits Corte

    Private ReadOnly _completado As Boolean

    Sub New(id As Integer, completado As Boolean)
        MyBase.New(id)
        _completado = completado
    End Sub

    Public Overrides Function Aplico(ByRef lock As String) As Boolean
        If _completado Then Return False
        lock = "es necesario completar las prácticas profesionales."
        Return True
    End Function

End Class
