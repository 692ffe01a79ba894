Imports System.Reflection

Namespace Global.DynamicComparer

    ''' <summary>
    ''' Compares items by a sort expression: a property name with an optional "asc" or "desc",
    ''' such as "SeqOrder desc".
    ''' </summary>
    Public Class DynamicComparer(Of T)
        Implements IComparer(Of T)

        Private ReadOnly _property As PropertyInfo
        Private ReadOnly _descending As Boolean

        Public Sub New(sortExpression As String)
            Dim parts() As String = sortExpression.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            _property = GetType(T).GetProperty(parts(0))
            _descending = parts.Length > 1 AndAlso parts(1).Equals("desc", StringComparison.OrdinalIgnoreCase)
        End Sub

        Public Function Compare(x As T, y As T) As Integer Implements IComparer(Of T).Compare
            Dim result As Integer = Comparer.Default.Compare(_property.GetValue(x), _property.GetValue(y))
            Return If(_descending, -result, result)
        End Function
    End Class

End Namespace
