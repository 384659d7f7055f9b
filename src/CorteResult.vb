''' <summary>
''' The answer of AplicoCorte. As created it means no block: TODO_BIEN, NO_APLICA and no message.
''' </summary>
Public Class CorteResult

    Public Property Caso2013 As Enumeradores.CASOS_2013 = Enumeradores.CASOS_2013.TODO_BIEN
    Public Property Condicion As Enumeradores.TIPOSCONDICION = Enumeradores.TIPOSCONDICION.NO_APLICA
    Public Property Mensaje As String = String.Empty

End Class
