''' <summary>
''' Declares three integer enumerations with explicitly pinned values. CASOS_2013 starts at zero for
''' [ERROR]. TINGRESO runs from one to seven. TIPOSCONDICION uses -1 for NO_APLICA and leaves gaps,
''' such as 3 and 9.
''' </summary>
Public Module Enumeradores

    Public Enum CASOS_2013
        [ERROR] = 0
        TODO_BIEN = 1
        EXCEDE_LIM_MATERIAS = 2
        QUIERE_ADELANTAR = 3
    End Enum

    Friend Enum TINGRESO
        EXAMEN_ADM = 1
        CAMBIO_CARRERA_I = 2
        CAMBIO_CARRERA_U = 3
        CAMBIO_UNIV = 4
        INTERCAMBIO = 5
        MOVILIDAD_JALVIVIO = 6
        CAMBIO_PLAN = 7
    End Enum

    Public Enum TIPOSCONDICION
        NO_APLICA = -1
        NO_ADELANTAR = 2
        CORTE = 4
        REQUISITOS_MATERIAS = 5
        FALTA_SS = 6
        FALTA_PP = 7
        NO_LLEVAR_MAS_9 = 8
        PROMEDIO_REQUISITO = 10
    End Enum
End Module
