' Stand-in for the organisation's SqlHelper library, which can't be had here: it runs the calls
' of ConsultorSQL through MySqlConnector against the MariaDB database of db/setup.sh.
Imports MySqlConnector

Namespace SqlHelper

    Namespace Enumeradores
        Public Enum TipoResultado
            Tabla
            Dataset
        End Enum
    End Namespace

    Public Class ConsultorSQL

        Private ReadOnly _connectionString As String

        Public Sub New(connectionString As String)
            _connectionString = connectionString
        End Sub

        ''' <summary>
        ''' Runs a stored procedure or SQL text with the given parameters (Nothing means none). Returns
        ''' a DataTable, or for Dataset every result set in order.
        ''' </summary>
        Public Function Ejecutar(consulta As String, esProcedimiento As Boolean, tipoResultado As Enumeradores.TipoResultado, parametros As Dictionary(Of String, Object)) As Object

            Using conexion As New MySqlConnection(_connectionString),
                  comando As New MySqlCommand(consulta, conexion)

                If esProcedimiento Then comando.CommandType = CommandType.StoredProcedure
                If parametros IsNot Nothing Then
                    For Each parametro In parametros
                        comando.Parameters.AddWithValue(parametro.Key, parametro.Value)
                    Next
                End If

                Dim adaptador As New MySqlDataAdapter(comando)
                If tipoResultado = Enumeradores.TipoResultado.Dataset Then
                    Dim ds As New DataSet
                    adaptador.Fill(ds)
                    Return ds
                End If

                Dim dt As New DataTable
                adaptador.Fill(dt)
                Return dt
            End Using

        End Function

    End Class

End Namespace
