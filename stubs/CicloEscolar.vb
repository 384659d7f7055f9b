' Stand-in for the organisation's Calcular_Ciclo_Periodo library, which can't be had here: the
' school cycle of an enrolment, with the two members that the library reads.
Namespace Calcular_Ciclo_Periodo

    Public Class CicloEscolar

        Public ReadOnly Property Ciclo As Integer
        Public ReadOnly Property Periodo As Integer

        Public Sub New(ciclo As Integer, periodo As Integer)
            Me.Ciclo = ciclo
            Me.Periodo = periodo
        End Sub

    End Class

End Namespace
