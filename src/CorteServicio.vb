''' <summary>
''' Blocks while the social service is not completed.
''' </summary>
Friend Class CorteServicio
    Inherits Corte

    Private ReadOnly _completado As Boolean

    Sub New(id As Integer, completado As Boolean)
        MyBase.New(id)
        _completado = completado
    End Sub

    Public Overrides Function Aplico(ByRef lock As String) As Boolean
        If _completado Then Return False
        lock = "es necesario completar el servicio social."
        Return True
    End Function

End Class
