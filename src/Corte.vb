''' <summary>
''' A cutoff criterion configured in the database. VerificarCortes evaluates them in order.
''' </summary>
Friend MustInherit Class Corte

    ReadOnly Property Id As Integer

    Protected Sub New(id As Integer)
        Me.Id = id
    End Sub

    ''' <summary>
    ''' True when the criterion blocks the request; lock then holds the message.
    ''' </summary>
    MustOverride Function Aplico(ByRef lock As String) As Boolean

End Class
