' Opens a Jet 4.0 OLE DB connection to a database file and runs queries and updates on it,
' optionally restricted to the current scenario code. AbrirBda opens the shared connection and
' binds the shared command to it. StConsultaBd, DtConsultaBd and both InsertSql2 overloads work on
' that connection, so they must run between AbrirBda and CerrarBda. InsertSql and the table
' helpers open their own short-lived connection from the stored connection string, so they only
' need AbrirBda to have run once. CompruebaVersionMashwin reads the version stored for model 12 in
' Modelos and applies the schema upgrades still missing, one step at a time, recording each new
' version.
Imports System.Data.OleDb
Imports System.Drawing
Imports System.Math
Imports System.Windows.Forms




Namespace _1_Principal
Public Class EditorBda

#Region " Definiciones "

    ''' <summary>
    ''' Path of the database file, fixed at construction and used as the Data Source of every
    ''' connection.
    ''' </summary>
    Private ReadOnly _nomFile As String
    ''' <summary>
    ''' Scenario code appended to queries when their filter flag is set.
    ''' </summary>
    Private _escenario As Integer
    Private _miConexion As OleDbConnection

    ''' <summary>
    ''' Single command reused by the InsertSql2 overloads; AbrirBda binds it to the connection, and
    ''' its Parameters collection is shared between calls.
    ''' </summary>
    Private ReadOnly _miCommand As New OleDbCommand

#End Region

#Region " Propiedades "

    ''' <summary>
    ''' Untyped property; the setter converts with CInt, so "3" is stored as 3 and a non-numeric
    ''' value throws.
    ''' </summary>
    Friend Property EscenarioProy
        Get
            Return _escenario
        End Get
        Set(value)
            _escenario = CInt(value)
        End Set
    End Property

#End Region

    Friend Sub New(ByVal nom As String, ByVal esce As Integer)
        _nomFile = nom
        _escenario = esce
    End Sub

    Friend Function AbrirBda() As Boolean

        ' definimos la conexión y la abrimos
        _miConexion = New OleDbConnection With {.ConnectionString = "Provider=Microsoft.jet.OLEDB.4.0;Data Source=" & _nomFile}

        Try
            _miConexion.Open()
            ' The command is bound only after a successful open, so after a failure it keeps
            ' whatever connection it had before.
            _miCommand.Connection = _miConexion
        Catch ex As Exception
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Requires AbrirBda to have run first, otherwise the connection field is still Nothing.
    ''' </summary>
    Friend Sub CerrarBda()
        _miConexion.Close()
    End Sub

    ''' <summary>
    ''' Returns the first column of the first row as text, or "" when there are no rows; on failure
    ''' it returns the exception message in place of a value.
    ''' </summary>
    Friend Function StConsultaBd(ByVal asSql As String, _
                               Optional ByVal aFiltraEsce As Boolean = False) As String

        Dim dtResul As New DataTable
        Dim dat As OleDbDataAdapter

        Dim stCad As String

        ' The filter is appended with " and ", so asSql must already end in a WHERE condition:
        ' "Select X from T where A=1" with scenario 4 becomes "Select X from T where A=1 and
        ' CodEscenario=4".
        If aFiltraEsce Then
            stCad = asSql + " and CodEscenario=" + CStr(_escenario)
        Else
            stCad = asSql
        End If

        dat = New OleDbDataAdapter(stCad, _miConexion)
        Try
            dat.Fill(dtResul)
        Catch ex As Exception
            Return ex.Message
        End Try

        If dtResul.Rows.Count = 0 Then
            Return ""
        Else
            Return dtResul.Rows(0).Item(0).ToString
        End If

    End Function

    ''' <summary>
    ''' Builds the query the same way and returns the whole table, or Nothing after showing the
    ''' error in a message box.
    ''' </summary>
    Friend Function DtConsultaBd(ByVal asSql As String, _
                             Optional ByVal aFiltraEsce As Boolean = False) As DataTable

        Dim dtResul As New DataTable
        Dim dat As OleDbDataAdapter

        Dim stCad As String

        If aFiltraEsce Then
            stCad = asSql + " and CodEscenario=" + CStr(_escenario)
        Else
            stCad = asSql
        End If

        dat = New OleDbDataAdapter(stCad, _miConexion)
        Try
            dat.Fill(dtResul)
            Return dtResul
        Catch ex As Exception
            MsgBox(ex.Message.ToString)
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Runs on a separate connection built from the stored connection string and disposed by the
    ''' Using block, so it works whether or not the shared connection is open.
    ''' </summary>
    Friend Function InsertSql(ByVal asSql As String) As Boolean

        Using miConexion = New OleDbConnection(_miConexion.ConnectionString)
            Dim elComando As New OleDbCommand(asSql) With {.Connection = miConexion}
            Try
                miConexion.Open()
                elComando.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
                Return False
            End Try
        End Using
        Return True

    End Function

    ''' <summary>
    ''' Runs on the shared command, so the connection from AbrirBda must be open; errors are shown
    ''' and give False.
    ''' </summary>
    Friend Function InsertSql2(ByVal asSql As String) As Boolean

        Try
            _miCommand.CommandText = asSql
            _miCommand.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Igual que InsertSql2, con los valores de las marcas ? de la instrucción, en su orden.
    ''' </summary>
    Friend Function InsertSql2(ByVal asSql As String, ByVal ParamArray valores() As Object) As Boolean

        ' OLE DB matches ? markers by position and ignores parameter names. Clearing before
        ' adding, and again in Finally, keeps these values out of later plain InsertSql2 calls on
        ' the shared command.
        _miCommand.Parameters.Clear()
        For Each valor As Object In valores
            _miCommand.Parameters.AddWithValue("?", valor)
        Next

        Try
            Return InsertSql2(asSql)
        Finally
            _miCommand.Parameters.Clear()
        End Try

    End Function


    ''' <summary>
    ''' Returns 3 when everything succeeds, 1 when a version UPDATE fails, and 2 when reading
    ''' Modelos or creating or altering tables fails. With no row for model 12, version 1 is
    ''' inserted, the local version stays 0 and both upgrade steps run. A stored version of 2 runs
    ''' only the 2.1 step.
    ''' </summary>
    Friend Function CompruebaVersionMashwin() As Integer
        Dim version As Single = 0
        Dim res As Integer = 3

        ' The result of AbrirBda is not checked; a failed open shows up as DtConsultaBd returning
        ' Nothing, which gives 2.
        AbrirBda()
        Dim resul = DtConsultaBd("Select * from Modelos where CodModelo=12")

        If resul Is Nothing Then
            res = 2
        Else
            If resul.Rows.Count < 1 Then
                If Not InsertSql2("INSERT INTO Modelos (CodModelo,NombreCorto,NombreLargo,Version) values (12,'MASHWIN','Modelo de análisis de series hidrológicas',1)") Then
                    res = 2
                End If
            Else
                ' The thresholds 1.99 and 2.09 sit just below 2 and 2.1, so a stored value read
                ' back with slight Single rounding still counts as reached.
                version = CSng(CDec(resul.Rows(0).Item("Version")))
            End If

            ' The shared connection is closed before the upgrades, which open their own
            ' connections; ActualizaIDs reopens it itself.
            CerrarBda()

            If (version < 1.99) Then
                If CreaTablasMw() Then
                    If InsertSql("UPDATE (Modelos) SET Version =2 where CodModelo=12") Then
                    Else
                        res = 1
                    End If
                Else
                    CerrarBda()
                    ' Returning here skips the 2.1 step, which depends on the tables this step
                    ' creates.
                    Return 2
                End If
            End If

            ' The local version is not updated after the 2.0 step, so starting below 1.99 runs
            ' this step too.
            If (version < 2.09) Then
                If CreaTablasMW2_1() Then
                    ActualizaIDs()
                    If InsertSql("UPDATE (Modelos) SET Version =2.1 where CodModelo=12") Then
                    Else
                        res = 1
                    End If
                Else
                    res = 2
                End If
            End If
        End If

        ' Closing an already closed OleDbConnection does not raise an error, so this second close
        ' is harmless.
        CerrarBda()

        Return res

    End Function


    ''' <summary>
    ''' Drops both tables and then recreates them. If dropping MW_DatosGenerales fails, for example
    ''' because it does not exist, the Catch still tries to drop MW_Esquema and ignores any error
    ''' there.
    ''' </summary>
    Private Function CreaTablasMw() As Boolean


        Using miConexion = New OleDbConnection(_miConexion.ConnectionString)
            Dim elComando As New OleDbCommand With {.Connection = miConexion}
            Try
                miConexion.Open()
                elComando.CommandText = "drop table MW_DatosGenerales"
                elComando.ExecuteNonQuery()
                elComando.CommandText = "drop table MW_Esquema"
                elComando.ExecuteNonQuery()
            Catch ex As Exception
                Try
                    elComando.CommandText = "drop table MW_Esquema"
                    elComando.ExecuteNonQuery()
                Catch ex1 As Exception
                End Try
            End Try

            Try

                elComando.CommandText = "create table MW_DatosGenerales " & _
                                        "(ID long, " & _
                                        "Nombre varchar(255), " & _
                                        "Directorio varchar(255), " & _
                                        "Arch_estaciones varchar(255), " & _
                                        "Formato long, " & _
                                        "constraint pk primary key (ID))"
                elComando.ExecuteNonQuery()

                elComando.CommandText = "create table MW_Esquema " & _
                                        "(Id_nodo varchar(255), " & _
                                        "Nivel long, " & _
                                        "Opc_Indice long, " & _
                                        "Opc_Cadena varchar(255), " & _
                                        "Nombre_Nodo varchar(255), " & _
                                        "constraint pk primary key (Id_nodo))"
                elComando.ExecuteNonQuery()

                miConexion.Close()

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
                Return False
            End Try

        End Using

        Return True

    End Function

    ''' <summary>
    ''' Turns ID into text so it can hold GUID strings, and adds the Id_parent column that
    ''' ActualizaIDs fills.
    ''' </summary>
    Private Function CreaTablasMW2_1() As Boolean

        Using miConexion = New OleDbConnection(_miConexion.ConnectionString)
            Dim elComando As New OleDbCommand With {.Connection = miConexion}
            Try
                miConexion.Open()
                elComando.CommandText = "ALTER TABLE MW_DatosGenerales ALTER COLUMN ID varchar(255);"
                elComando.ExecuteNonQuery()
                elComando.CommandText = "ALTER TABLE MW_Esquema ADD Id_parent varchar(255);"
                elComando.ExecuteNonQuery()
                miConexion.Close()
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
                Return False
            End Try

        End Using

        Return True

    End Function

    ''' <summary>
    ''' Replaces the numeric node codes with new GUIDs. A node's parent code is its own code minus
    ''' the last character. Ordering by Nivel puts parents before children, so the parent's GUID is
    ''' already in the dictionary. The root code "0" maps to Guid.Empty.
    ''' </summary>
    Private Sub ActualizaIDs()
        Dim dt As DataTable
        Dim dic As Dictionary(Of String, Guid)

        AbrirBda()

        ' The general-data row with Id '0' gets the same Guid.Empty text that the dictionary gives
        ' code "0".
        InsertSql2("Update MW_DatosGenerales set Id ='" & Guid.Empty.ToString & "' Where Id='0'")
        dt = DtConsultaBd("SELECT MW_Esquema.* FROM MW_Esquema ORDER BY MW_Esquema.Nivel;")
        dic = New Dictionary(Of String, Guid)
        dic.Add("0", Guid.Empty)
        For Each r As DataRow In dt.Rows
            Dim id = r("Id_nodo").ToString
            dic.Add(id, Guid.NewGuid)
            If Convert.ToInt32(r("Nivel")) = 1 Then
                ' For a level-1 node "01", Substring(0,1) is "0", which gives 0 + 1 = 1, so the
                ' general-data row with Id '1' receives that node's GUID.
                InsertSql2("Update MW_DatosGenerales set Id ='" & dic(id).ToString & "' Where Id='" & CStr(Convert.ToInt32(id.Substring(id.Length - 2, 1)) + 1) & "'")
            End If
            ' The parent link is written before the node is renamed because both WHERE clauses
            ' match the old code.
            InsertSql2("Update MW_Esquema set Id_parent ='" & dic(id.Substring(0, id.Length - 1)).ToString & "' Where Id_nodo='" & id & "'")
            InsertSql2("Update MW_Esquema set Id_nodo ='" & dic(id).ToString & "' Where Id_nodo='" & id & "'")
        Next

        CerrarBda()

    End Sub

End Class
End Namespace
