' Sustituto del proveedor Jet OLE DB (Access) para Mono: la conexión pasa a SQLite con
' Mono.Data.Sqlite. Sólo lo que usa EditorBda: New, ConnectionString, Open, Close, Dispose.
' La cadena Jet "Provider=Microsoft.jet.OLEDB.4.0;Data Source=<ruta>" abre <ruta> como archivo
' SQLite 3; ConnectionString devuelve la cadena tal como se dio.
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Implements IDisposable

        Private _cadena As String = ""
        Friend ReadOnly Interna As New SqliteConnection

        Public Sub New()
        End Sub

        Public Sub New(ByVal cadena As String)
            ConnectionString = cadena
        End Sub

        Public Property ConnectionString As String
            Get
                Return _cadena
            End Get
            Set(ByVal value As String)
                _cadena = value
                Dim ruta = Regex.Match(value, "Data Source\s*=\s*([^;]*)", RegexOptions.IgnoreCase).Groups(1).Value.Trim
                ' Como Jet, abrir un archivo que no existe es un error (SQLite lo crearía vacío), y un
                ' Guid pasado como parámetro se guarda como texto, no como 16 bytes.
                Interna.ConnectionString = "Data Source=" & ruta & ";Version=3;FailIfMissing=True;BinaryGUID=False"
            End Set
        End Property

        Public Sub Open()
            Interna.Open()
        End Sub

        Public Sub Close()
            Interna.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Interna.Dispose()
        End Sub

    End Class

End Namespace
