' Sustituto del proveedor Jet OLE DB (Access) para Mono: el comando pasa a SQLite con
' Mono.Data.Sqlite. Sólo lo que usa EditorBda: New, CommandText, Connection, ExecuteNonQuery y
' Parameters (Clear, AddWithValue: los valores se enlazan por posición a las marcas "?").
' ReescribeSql traduce las formas de Jet que envía el programa a SQLite.
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbCommand

        Public Property CommandText As String
        Public Property Connection As OleDbConnection
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(ByVal sql As String)
            CommandText = sql
        End Sub

        Public Function ExecuteNonQuery() As Integer
            Dim sql = ReescribeSql(CommandText)
            If sql Is Nothing Then Return 0

            ' Se usa la conexión que tenga el comando en este momento.
            Using cmd As New SqliteCommand(sql, Connection.Interna)
                For Each valor In Parameters.Valores
                    ' Sin nombre, SQLite lo enlaza a la siguiente marca "?".
                    cmd.Parameters.Add(New SqliteParameter With {.Value = valor})
                Next
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        ''' <summary>
        ''' Devuelve la sentencia en forma SQLite, o Nothing si no hay nada que ejecutar
        ''' (ALTER COLUMN: SQLite no lo tiene y en un almacén sin tipos no cambia nada).
        ''' </summary>
        Friend Shared Function ReescribeSql(ByVal sql As String) As String
            Const opc = RegexOptions.IgnoreCase
            If Regex.IsMatch(sql, "^\s*ALTER\s+TABLE\s+\S+\s+ALTER\s+COLUMN\b", opc) Then Return Nothing
            ' DELETE T.*, T.Col FROM T ...  ->  DELETE FROM T ...
            sql = Regex.Replace(sql, "^\s*DELETE\s+(?!FROM\b).*?\bFROM\b", "DELETE FROM", opc)
            ' UPDATE (T) SET ...  ->  UPDATE T SET ...
            sql = Regex.Replace(sql, "^\s*UPDATE\s*\(\s*(\w+)\s*\)", "UPDATE $1", opc)
            ' UPDATE T SET T.Col = ...  ->  UPDATE T SET Col = ...
            Return Regex.Replace(sql, "^(\s*UPDATE\s+\w+\s+SET\s+)\w+\.", "$1", opc)
        End Function

    End Class

    Public Class OleDbParameterCollection

        Friend ReadOnly Valores As New List(Of Object)

        Public Sub Clear()
            Valores.Clear()
        End Sub

        ' El nombre no cuenta: como en OleDb, el orden es el de las marcas "?".
        Public Sub AddWithValue(ByVal nombre As String, ByVal valor As Object)
            Valores.Add(valor)
        End Sub

    End Class

End Namespace
