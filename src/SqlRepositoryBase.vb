''' <summary>
''' Gives derived repositories one read-only ConsultorSQL, built from the constructor's connection
''' string.
''' </summary>
Public MustInherit Class SqlRepositoryBase

    Protected ReadOnly _consultor As SqlHelper.ConsultorSQL

    Protected Sub New(connectionString As String)
        _consultor = New SqlHelper.ConsultorSQL(connectionString)
    End Sub

End Class
