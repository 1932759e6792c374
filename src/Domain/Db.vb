Imports System.Configuration
Imports Cylaza.Mediware.CAS.Core
Imports MySqlConnector

Namespace Cylaza.Mediware.CAS.Domain

    ''' <summary>The database of the Domain classes: connection string "CAS"; values are parameters @p0, @p1, … in order.</summary>
    Friend Module Db
        ''' <summary>
        ''' Read once, on the module's first use.
        ''' </summary>
        Private ReadOnly ConnectionString As String = ConfigurationManager.ConnectionStrings("CAS").ConnectionString

        ''' <summary>
        ''' Returns a connection that is already open; the caller owns it and must dispose it.
        ''' </summary>
        Friend Function Connect() As MySqlConnection
            Dim cn As New MySqlConnection(ConnectionString)
            cn.Open()
            Return cn
        End Function

        Friend Function Command(ByVal cn As MySqlConnection, ByVal sql As String, ByVal args() As Object) As MySqlCommand
            Dim cmd As New MySqlCommand(sql, cn)
            For i As Integer = 0 To args.Length - 1
                ' Parameters are named by position, so args(0) becomes @p0. A Nothing value is
                ' sent as DBNull, which is SQL NULL.
                cmd.Parameters.AddWithValue("@p" & i, If(args(i), DBNull.Value))
            Next
            Return cmd
        End Function

        Friend Function Fill(ByVal cmd As MySqlCommand) As DataTable
            Dim dt As New DataTable
            ' The adapter fills a disconnected DataTable, which stays usable after the connection
            ' is closed.
            Using adapter As New MySqlDataAdapter(cmd)
                adapter.Fill(dt)
            End Using
            Return dt
        End Function

        Friend Function Query(ByVal sql As String, ByVal ParamArray args() As Object) As DataTable
            ' Opens, runs and closes a connection for each call, so nothing is shared between
            ' calls.
            Using cn As MySqlConnection = Connect(), cmd As MySqlCommand = Command(cn, sql, args)
                Return Fill(cmd)
            End Using
        End Function

        ''' <summary>sql, then the criteria's WHERE clause, then tail.</summary>
        Friend Function Query(ByVal sql As String, ByVal criteria As Criteria, ByVal tail As String) As DataTable
            ' Starts with no parameters so that ToWhere can add its own, named @c0, @c1 and so on,
            ' which cannot clash with @p names.
            Using cn As MySqlConnection = Connect(), cmd As MySqlCommand = Command(cn, "", New Object() {})
                ' With no criteria ToWhere returns "", and the statement is sql followed directly
                ' by tail, e.g. " ORDER BY PtNo".
                cmd.CommandText = sql & criteria.ToWhere(cmd) & tail
                Return Fill(cmd)
            End Using
        End Function

        ''' <summary>Runs the statement in the transaction; returns the id that an INSERT gave.</summary>
        Friend Function Execute(ByVal tr As MySqlTransaction, ByVal sql As String, ByVal ParamArray args() As Object) As Long
            Using cmd As MySqlCommand = Command(tr.Connection, sql, args)
                ' The command has to be enlisted in the transaction explicitly, or MySqlConnector
                ' refuses to run it on a connection that has an open transaction.
                cmd.Transaction = tr
                cmd.ExecuteNonQuery()
                ' Callers use this result only after an INSERT into a table with an auto-increment
                ' key.
                Return cmd.LastInsertedId
            End Using
        End Function

        ''' <summary>The table, or Nothing when it has no row.</summary>
        Friend Function NothingIfEmpty(ByVal dt As DataTable) As DataTable
            ' Lets callers test for Nothing instead of checking Rows.Count.
            Return If(dt.Rows.Count = 0, Nothing, dt)
        End Function
    End Module

End Namespace
