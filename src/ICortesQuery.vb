' Declares typed counterparts of the CortesRepository reads, taking the same inputs. Results come
' back as an Alumno, a list of Corte, or a list of integer codes instead of raw tables.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient

Friend Interface ICortesQuery
    Function GetAlumno(claveUnica As Long,
                       carrera As String,
                       plan As Short,
                       generacion As Short,
                       areaEspecializacion As Short,
                       nivelLlevar As Short,
                       nivelGeneracion As Short,
                       cicloEscolar As Calcular_Ciclo_Periodo.CicloEscolar) As Alumno

    Function GetCortes(alumno As Alumno,
                       materia As Materia,
                       cicloEscolar As Calcular_Ciclo_Periodo.CicloEscolar) As List(Of Corte)

    Function GetClavesIngles() As List(Of Integer)

End Interface
