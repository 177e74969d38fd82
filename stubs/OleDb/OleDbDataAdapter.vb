' Sustituto del proveedor Jet OLE DB (Access) para Mono: el adaptador pasa a SQLite con
' Mono.Data.Sqlite. Sólo lo que usa EditorBda: New(sql, conexión) y Fill(DataTable). Como el de
' OleDb, abre él mismo una conexión cerrada para el Fill y la vuelve a cerrar.
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbDataAdapter

        Private ReadOnly _sql As String
        Private ReadOnly _conexion As OleDbConnection

        Public Sub New(ByVal sql As String, ByVal conexion As OleDbConnection)
            _sql = sql
            _conexion = conexion
        End Sub

        Public Function Fill(ByVal tabla As DataTable) As Integer
            ' DbDataAdapter.Fill abre y cierra la conexión si estaba cerrada.
            Using dat As New SqliteDataAdapter(OleDbCommand.ReescribeSql(_sql), _conexion.Interna)
                Return dat.Fill(tabla)
            End Using
        End Function

    End Class

End Namespace
