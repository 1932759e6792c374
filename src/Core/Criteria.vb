Imports System.Data.Common

Namespace Cylaza.Mediware.CAS.Core

    ''' <summary>Search conditions: field, operator, value and the conjunction that follows each item.</summary>
    Public Class Criteria
        Private ReadOnly _items As New List(Of Object())

        Public Sub Clear()
            _items.Clear()
        End Sub

        Public Sub Add(ByVal field As String, ByVal op As String, ByVal value As Object, ByVal conjunction As String)
            _items.Add(New Object() {field, op, value, conjunction})
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _items.Count
            End Get
        End Property

        ''' <summary>The WHERE clause (empty when there is no item), its values added to the command as parameters.</summary>
        Friend Function ToWhere(ByVal cmd As DbCommand) As String
            Dim sql As String = ""
            For i As Integer = 0 To _items.Count - 1
                Dim field As String = _items(i)(0), op As String = _items(i)(1).ToString.Trim.ToUpper
                Dim p As DbParameter = cmd.CreateParameter()
                p.ParameterName = "@c" & i
                p.Value = If(op = "LIKE", "%" & _items(i)(2).ToString & "%", _items(i)(2))
                cmd.Parameters.Add(p)
                If i > 0 Then sql &= " " & _items(i - 1)(3).ToString & " "
                sql &= field & " " & op & " " & p.ParameterName
            Next
            Return If(sql = "", "", " WHERE " & sql)
        End Function
    End Class

End Namespace
