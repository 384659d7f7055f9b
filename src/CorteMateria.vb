''' <summary>
''' Blocks while a required subject is not approved.
''' </summary>
Friend Class CorteMateria
    Inherits Corte

    ''' <summary>
    ''' The subject's key and name are used only to build the block message; the decision rests on
    ''' _aprobada alone.
    ''' </summary>
    Private ReadOnly _claveMateria As Short
    Private ReadOnly _nombreMateria As String
    Private ReadOnly _aprobada As Boolean

    Sub New(id As Integer, claveMateria As Short, nombreMateria As String, aprobada As Boolean)
        MyBase.New(id)
        _claveMateria = claveMateria
        _nombreMateria = nombreMateria
        _aprobada = aprobada
    End Sub

    ''' <summary>
    ''' An approved subject never blocks and leaves lock as the caller had it; otherwise lock gets a
    ''' message such as "es necesario aprobar la materia 102 MATERIA."
    ''' </summary>
    Public Overrides Function Aplico(ByRef lock As String) As Boolean
        If _aprobada Then Return False
        lock = $"es necesario aprobar la materia {_claveMateria} {_nombreMateria}."
        Return True
    End Function

End Class
