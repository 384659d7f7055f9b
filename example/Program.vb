' Example caller of VerificaCorte: one AplicoCorte call with the arguments in its order, against the
' database of VERIFICA_CORTE_DB (default: the local database of db/setup.sh).
Imports Calcular_Ciclo_Periodo
Imports Verifica_Corte

Module Program

    Function Main(args As String()) As Integer
        Dim connectionString = If(Environment.GetEnvironmentVariable("VERIFICA_CORTE_DB"), "Server=localhost;Database=verifica_corte;User ID=verifica;Password=verifica")
        Try
            Dim facade As New CortesFacade(connectionString, args(0))
            Dim resultado = facade.AplicoCorte(args(1), args(2), args(3), args(4), args(5), args(6), args(7), args(8), args(9), New CicloEscolar(args(10), args(11)))
            Console.WriteLine(resultado.Caso2013.ToString())
            Console.WriteLine(resultado.Condicion.ToString())
            Console.WriteLine(resultado.Mensaje)
            Return 0
        Catch ex As Exception
            Console.WriteLine(ex.Message)
            Return 1
        End Try
    End Function

End Module
