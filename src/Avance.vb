''' <summary>
''' The student's progress counts for the enrolment's cycle, compared with the load and
''' advancement limits.
''' </summary>
Friend Class Avance

    Private ReadOnly _totalMateriasNivelGeneracion As Short
    Private ReadOnly _aprobadasNivelGeneracion As Short
    Private ReadOnly _preinscritasNivelGeneracion As Short

    ReadOnly Property TotalPreinscritas As Short
    ReadOnly Property PreinscritasAdelantadas As Short

    Sub New(totalMateriasNivelGeneracion As Short, aprobadasNivelGeneracion As Short, totalPreinscritas As Short, preinscritasNivelGeneracion As Short, preinscritasAdelantadas As Short)
        _totalMateriasNivelGeneracion = totalMateriasNivelGeneracion
        _aprobadasNivelGeneracion = aprobadasNivelGeneracion
        Me.TotalPreinscritas = totalPreinscritas
        _preinscritasNivelGeneracion = preinscritasNivelGeneracion
        Me.PreinscritasAdelantadas = preinscritasAdelantadas
    End Sub

    ''' <summary>
    ''' True when every subject of the generation level is approved or preinscribed.
    ''' </summary>
    ReadOnly Property NivelGeneracionPreinscritoCompleto As Boolean
        Get
            Return _aprobadasNivelGeneracion + _preinscritasNivelGeneracion >= _totalMateriasNivelGeneracion
        End Get
    End Property

End Class
