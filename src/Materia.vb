''' <summary>
''' The subject the student asks to enrol in.
''' </summary>
Friend Class Materia

    ReadOnly Property Clave As Integer
    ReadOnly Property Nivel As Short

    Sub New(clave As Integer, nivel As Short)
        Me.Clave = clave
        Me.Nivel = nivel
    End Sub

End Class
