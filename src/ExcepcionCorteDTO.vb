''' <summary>
''' Id and subject key pair with no MapFrom column attributes.
''' </summary>
Friend Class ExcepcionCorteDTO

    Public Property Id As Integer

    Public Property ClaveMateria As Integer

End Class
