''' <summary>
''' Blocks when the approved credit percentage of a range of levels is below the minimum.
''' </summary>
Friend Class CortePorcentaje
    Inherits Corte

    ''' <summary>
    ''' The level range and the minimum only fill the message; the decision compares the two
    ''' percentages.
    ''' </summary>
    Private ReadOnly _nivelInicio As Short
    Private ReadOnly _nivelFin As Short
    Private ReadOnly _porcentajeMinimo As Double
    Private ReadOnly _porcentajeReal As Double

    Sub New(id As Integer, nivelInicio As Short, nivelFin As Short, porcentajeMinimo As Double, porcentajeReal As Double)
        MyBase.New(id)
        _nivelInicio = nivelInicio
        _nivelFin = nivelFin
        _porcentajeMinimo = porcentajeMinimo
        _porcentajeReal = porcentajeReal
    End Sub

    Public Overrides Function Aplico(ByRef lock As String) As Boolean
        ' The comparison is inclusive: a real 50 against a minimum of 50 does not block. When
        ' nothing blocks, lock is left untouched.
        If _porcentajeReal >= _porcentajeMinimo Then Return False
        lock = $"se necesita un mínimo del {_porcentajeMinimo}% de los créditos de los niveles {_nivelInicio} a {_nivelFin}."
        Return True
    End Function

End Class
