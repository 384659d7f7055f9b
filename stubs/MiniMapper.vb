' Stand-in for the organisation's Tipos.MiniMapper library, which can't be had here: it fills
' objects from the rows of a DataTable by the column names of their MapFrom attributes.
Imports System.Reflection

Namespace Tipos

    Public Module MiniMapper

        <AttributeUsage(AttributeTargets.Property)>
        Public Class MapFromAttribute
            Inherits Attribute

            Public ReadOnly Property ColumnName As String

            Public Sub New(columnName As String)
                Me.ColumnName = columnName
            End Sub
        End Class

        ''' <summary>
        ''' One T per row; each property with MapFrom takes its column's value converted to the
        ''' property's type, and a DBNull leaves the default.
        ''' </summary>
        Public Function MapList(Of T As New)(table As DataTable) As List(Of T)

            Dim lista As New List(Of T)
            For Each fila As DataRow In table.Rows
                Dim item As New T
                For Each propiedad In GetType(T).GetProperties()
                    Dim mapFrom = propiedad.GetCustomAttribute(Of MapFromAttribute)()
                    If mapFrom Is Nothing OrElse fila.IsNull(mapFrom.ColumnName) Then Continue For
                    propiedad.SetValue(item, Convert.ChangeType(fila(mapFrom.ColumnName), propiedad.PropertyType))
                Next
                lista.Add(item)
            Next
            Return lista

        End Function

    End Module

End Namespace
