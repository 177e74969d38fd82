Imports System.Data.OleDb
Imports System.IO

Namespace _2_Modulos
Public Class NormalizacionMens

    Private _VectNames As String()

    Public Property VectNames() As String()
        Get
            Return _VectNames
        End Get
        Set(ByVal value As String())
            _VectNames = value
        End Set
    End Property

    Private _MyControlGlobal As ControlGlobal
    Public Property MyControlGlobal() As ControlGlobal
        Get
            Return _MyControlGlobal
        End Get
        Set(ByVal value As ControlGlobal)
            _MyControlGlobal = value
        End Set
    End Property

    Public Sub InfoDesdeBd()
        MyControlGlobal.BdMash.AbrirBda()
        ' Nivel 4 marks result nodes, the same value BT_Next_Click writes into MW_Esquema. Only
        ' rows whose parent is the selected tree node are rebuilt.
        Dim Data_Table As DataTable = MyControlGlobal.BdMash.DtConsultaBd("SELECT MW_Esquema.* FROM MW_Esquema WHERE (((MW_Esquema.Nivel)=" & 4 & "));", False)
        MyControlGlobal.BdMash.CerrarBda()
        Dim MyTreeNodeSelect As TreeNode = Form1.TreeView1.SelectedNode
        For Each Fila As DataRow In Data_Table.Rows
            Dim MyGuid As Guid = Guid.Parse(Fila.Item("Id_nodo"))
            Dim MyGuidParent As Guid = Guid.Parse(Fila.Item("Id_parent"))
            ' The selected node's Tag must hold a Guid, or this cast throws.
            If MyGuidParent = CType(MyTreeNodeSelect.Tag, Guid) Then
                'Definimos el tipo de asignacón o consulta
                RB_Consulta.Checked = True
                'Definimos el tipo de asignación
                LB_Estac.SelectionMode = SelectionMode.One
                BT_Asignar.Enabled = False
                'Definimos ka selección de items
                LB_Estac.SelectedIndex = 0
                'Definimos un control por defecto donde se van a visualizar los resultados.
                Dim ResultNormMens As New ResultNormalizacion
                ResultNormMens.VectNames = VectNames
                ResultNormMens.Escala = "mensual"
                ResultNormMens.Parent = Form1.SplitContainer1.Panel2
                ResultNormMens.Dock = DockStyle.Fill
                'Asignamos el control al modulo activo (para almacenar en el diccionario de controles la clave es la misma que la del esquema)
                MyControlGlobal.DiccionarioControles.Add(MyGuid, ResultNormMens)
                'Asociamos una ruta a este control en el diccionario de rutas
                MyControlGlobal.DiccionarioRutas.Add(MyGuid, MyControlGlobal.DiccionarioRutas.Item(MyTreeNodeSelect.Tag))
                Dim NuevoControlGlobal As New ControlGlobal(MyControlGlobal.DiccionarioRutas, MyControlGlobal.DiccionarioControles, MyControlGlobal.BdMash)
                ResultNormMens.MyControlGlobal = NuevoControlGlobal
                'Definimos el panel de selección de asignación
                RB_Asignacion.Enabled = False
                RB_Consulta.Checked = True
                LB_Estac.SelectionMode = SelectionMode.One
                BT_Asignar.Enabled = False
                DG_funciones.Enabled = False
                ComboBox1.SelectedIndex = -1
                ComboBox1.Enabled = False
                BT_Next.Enabled = False

                'Añadimos un nodo al arbol que se puede seleccionar para ver los datos
                Dim ResulNorm As TreeNode = MyTreeNodeSelect.Nodes.Add(Fila.Item("Nombre_Nodo"))
                ResulNorm.Tag = MyGuid
                ResulNorm.SelectedImageIndex = 9
                ResulNorm.ImageIndex = 8
                Form1.TreeView1.ExpandAll()
                Form1.TreeView1.SelectedNode = ResulNorm
                ResultNormMens.ResultNormMens_Load()
                ResultNormMens.InfoDesdeBd()
            End If
        Next
    End Sub

    Private Sub NormalizacionMens_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Cargamos la lista de estaciones en el listbox1
        For i = 0 To VectNames.Length - 1
            LB_Estac.Items.Add(VectNames(i))
        Next

        'Creamos las filas del datagridview
        For i = 0 To 11
            DG_funciones.Rows.Add()
        Next

        'Modificamos las cabeceras de cada fila por los meses correspondientes
        DG_funciones.Rows(0).HeaderCell.Value = "Oct"
        DG_funciones.Rows(1).HeaderCell.Value = "Nov"
        DG_funciones.Rows(2).HeaderCell.Value = "Dic"
        DG_funciones.Rows(3).HeaderCell.Value = "Ene"
        DG_funciones.Rows(4).HeaderCell.Value = "Feb"
        DG_funciones.Rows(5).HeaderCell.Value = "Mar"
        DG_funciones.Rows(6).HeaderCell.Value = "Abr"
        DG_funciones.Rows(7).HeaderCell.Value = "May"
        DG_funciones.Rows(8).HeaderCell.Value = "Jun"
        DG_funciones.Rows(9).HeaderCell.Value = "Jul"
        DG_funciones.Rows(10).HeaderCell.Value = "Ago"
        DG_funciones.Rows(11).HeaderCell.Value = "Sept"

        DG_funciones.RowHeadersWidth = 60

        DG_funciones.ColumnHeadersDefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DG_funciones.DefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DG_funciones.RowHeadersDefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))

    End Sub

    ''' <summary>
    ''' Handles CellValueChanged, so it also runs when code writes a function cell (the ComboBox1
    ''' loop, station loading), not only after user edits. Only column 0 triggers it; writing to
    ''' columns 1 and 2 does not re-enter.
    ''' </summary>
    Private Sub DG_funciones_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG_funciones.CellValueChanged
        'Esto sólo afecta a la columa 1  de las funciones
        If e.ColumnIndex = 0 Then
            If e.RowIndex <> -1 Then
                If DG_funciones(e.ColumnIndex, e.RowIndex).Value = "(Q-a)^b" Then
                    DG_funciones.Rows(e.RowIndex).Cells(1).ReadOnly = False
                    DG_funciones.Rows(e.RowIndex).Cells(2).ReadOnly = False
                    DG_funciones.Rows(e.RowIndex).Cells(1).Style.BackColor = Color.White
                    DG_funciones.Rows(e.RowIndex).Cells(2).Style.BackColor = Color.White
                    ' a and b are blanked on every function change, including a change to
                    ' "(Q-a)^b". Any code that fills a row must set the function first and the
                    ' parameters after it, or the parameters are wiped.
                    DG_funciones.Rows(e.RowIndex).Cells(1).Value = ""
                    DG_funciones.Rows(e.RowIndex).Cells(2).Value = ""
                Else
                    DG_funciones.Rows(e.RowIndex).Cells(1).Style.BackColor = Color.LightGray
                    DG_funciones.Rows(e.RowIndex).Cells(2).Style.BackColor = Color.LightGray
                    DG_funciones.Rows(e.RowIndex).Cells(1).ReadOnly = True
                    DG_funciones.Rows(e.RowIndex).Cells(2).ReadOnly = True
                    DG_funciones.Rows(e.RowIndex).Cells(1).Value = ""
                    DG_funciones.Rows(e.RowIndex).Cells(2).Value = ""
                End If
            End If
        End If
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        'Almacenamos el valor sobre todas las filas de la columna
        For i = 0 To 11
            ' Each assignment raises CellValueChanged, which blanks a and b and sets per-row
            ' ReadOnly. TB_a and TB_b must be typed after choosing the function.
            DG_funciones.Rows(i).Cells(0).Value = ComboBox1.SelectedItem
        Next

        If ComboBox1.SelectedItem = "(Q-a)^b" Then
            LB_a.Visible = True
            LB_b.Visible = True
            TB_a.Visible = True
            TB_b.Visible = True

            ' Column ReadOnly is set here, while the CellValueChanged handler sets it cell by
            ' cell. The last one applied wins for each cell.
            DG_funciones.Columns(1).ReadOnly = False
            DG_funciones.Columns(2).ReadOnly = False
            For i = 0 To DG_funciones.Rows.Count - 1
                DG_funciones.Rows(i).Cells(1).Style.BackColor = Color.White
                DG_funciones.Rows(i).Cells(2).Style.BackColor = Color.White
            Next
        Else
            LB_a.Visible = False
            LB_b.Visible = False
            TB_a.Visible = False
            TB_b.Visible = False

            DG_funciones.Columns(1).ReadOnly = True
            DG_funciones.Columns(2).ReadOnly = True
            For i = 0 To DG_funciones.Rows.Count - 1
                DG_funciones.Rows(i).Cells(1).Style.BackColor = Color.LightGray
                DG_funciones.Rows(i).Cells(2).Style.BackColor = Color.LightGray
            Next
        End If
    End Sub

    Private Sub BT_Asignar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BT_Asignar.Click

        'Comprobamos que se ha seleccionado almenos una estación
        If LB_Estac.SelectedItems.Count = 0 Then
            MsgBox("Debe seleccionar almenos una estación.")
            Exit Sub
        End If

        'Comprobamos que se ha completado toda la información que se pide para cotinuar
        For i = 0 To 11
            ' An empty or unset function cell stops the assignment, so all 12 months need a
            ' function before anything is written.
            If DG_funciones.Rows(i).Cells(0).Value = "" Then
                MsgBox("Debe rellenar la función de todos los meses.")
                Exit Sub
            Else
                If DG_funciones.Rows(i).Cells(0).Value = "(Q-a)^b" Then
                    If Not IsNumeric(DG_funciones.Rows(i).Cells(1).Value) Or Not IsNumeric(DG_funciones.Rows(i).Cells(2).Value) Then
                        MsgBox("Falta información de los parámetros 'a' o 'b' en alguno de los meses.")
                        Exit Sub
                    End If
                End If
            End If

        Next

        'Añadimos un mensaje que indique que se esta procesando la información
        BT_Asignar.Text = "Procesando..."
        BT_Next.Text = "Procesando..."
        BT_Asignar.Enabled = False
        BT_Next.Enabled = False

        Dim MyTreeNode As TreeNode = Form1.TreeView1.SelectedNode

        'Definimos que estaciones se ha seleccionado para meter en la tabla de la base de datos.
        Dim MyArrIndexStrTabla As String = String.Empty
        For i = 0 To LB_Estac.SelectedItems.Count - 1
            ' The list position is the station number stored in Estacion. It equals the index in
            ' VectNames. If two names are equal, IndexOf returns the first one, so both map to the
            ' same station.
            MyArrIndexStrTabla &= "(MW_Normalizacion.Estacion)=" & LB_Estac.Items.IndexOf(LB_Estac.SelectedItems(i)) & " Or "
        Next
        ' These trims strip the trailing " Or ". Example: "(...)=0 Or (...)=3 Or " becomes
        ' "(...)=0 Or (...)=3". TrimEnd("r") is safe here because the character before " Or " is
        ' always a digit.
        MyArrIndexStrTabla = MyArrIndexStrTabla.TrimEnd(" ")
        MyArrIndexStrTabla = MyArrIndexStrTabla.TrimEnd("r")
        MyArrIndexStrTabla = MyArrIndexStrTabla.TrimEnd("O")
        MyArrIndexStrTabla = MyArrIndexStrTabla.TrimEnd(" ")

        'Eliminamos los datos, si es que hay, para las estaciones las que vamos a insertar la información de la función
        'Activamos la conexión con la bd
        MyControlGlobal.BdMash.AbrirBda()
        'Creamos el comando de consulta a la base de datos
        Dim StrSqlBd As String = "DELETE MW_Normalizacion.* FROM MW_Normalizacion"
        ' Only the selected stations of this node are deleted before the inserts. Reassigning a
        ' station therefore replaces its 12 rows instead of adding more, which keeps the row count
        ' checked in BT_Next_Click exact.
        StrSqlBd = StrSqlBd & " WHERE (((MW_Normalizacion.Id_nodo)='" & MyTreeNode.Tag.ToString & "') AND (" & MyArrIndexStrTabla & "));"
        'Modificamos la tabla MW_Normalizacion
        MyControlGlobal.BdMash.InsertSql2(StrSqlBd)
        'Desactivamos la conexión con la bd
        MyControlGlobal.BdMash.CerrarBda()

        'Ahora ya podemos empezar a rellenar las tablas de la bd.

        For i = 0 To LB_Estac.SelectedItems.Count - 1

            'Definimos el número de estación
            Dim MyIndex As Integer = LB_Estac.Items.IndexOf(LB_Estac.SelectedItems(i))

            'Activamos la conexión con la bd
            MyControlGlobal.BdMash.AbrirBda()
            'Primero recorremos todos los meses de la estación
            For j = 0 To 11
                'Creamos el comando de consulta a la base de datos
                Dim MyFuncion As Integer
                ' Codes 1..5 must match the list written to Normalim.dat and the reverse mapping
                ' in LB_Estac_SelectedIndexChanged.
                Select Case CStr(DG_funciones.Rows(j).Cells(0).Value)
                    Case "Q^0.5" : MyFuncion = 1
                    Case "Ln (Q+1)" : MyFuncion = 2
                    Case "Ln (Ln (Q+1) +1)" : MyFuncion = 3
                    Case "(Q-a)^b" : MyFuncion = 4
                    Case "Q" : MyFuncion = 5
                End Select
                ' Mes is the grid row index, so 0 = October and 11 = September.
                StrSqlBd = "INSERT INTO MW_Normalizacion(Id_nodo, Estacion, Mes, Cod_Funcion, Param_a, Param_b) VALUES "
                If DG_funciones.Rows(j).Cells(0).Value = "(Q-a)^b" Then
                    ' CDbl parses the cell with the current culture, and InvariantCulture then
                    ' writes a '.' decimal separator. This keeps a Spanish-locale comma out of the
                    ' SQL, where it would split the value into two.
                    StrSqlBd = StrSqlBd & "('" & MyTreeNode.Tag.ToString & "', " & MyIndex & ", " & j & ", " & MyFuncion & ", " & CDbl(DG_funciones.Rows(j).Cells(1).Value).ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & CDbl(DG_funciones.Rows(j).Cells(2).Value).ToString(System.Globalization.CultureInfo.InvariantCulture) & ")"
                Else
                    ' Functions without parameters still store a = 0 and b = 1, so the a and b
                    ' tables in Normalim.dat have a value for every month.
                    StrSqlBd = StrSqlBd & "('" & MyTreeNode.Tag.ToString & "', " & MyIndex & ", " & j & ", " & MyFuncion & ", " & 0 & ", " & 1 & ")"
                End If
                'Ejecutamos el comando de consulta a la bd
                MyControlGlobal.BdMash.InsertSql2(StrSqlBd)
            Next
            'Desactivamos la conexión con la bd
            MyControlGlobal.BdMash.CerrarBda()

        Next

        'Añadimos un mensaje que indique que no esta procesando la información
        BT_Asignar.Text = "Asignar Función"
        BT_Asignar.Enabled = True
        BT_Next.Text = "Calcular Series Normalizadas"
        BT_Next.Enabled = True

    End Sub

    Private Sub BT_Next_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BT_Next.Click

        Dim MyTreeNode As TreeNode = Form1.TreeView1.SelectedNode

        'Antes de pasar a la siguiente pagina necesitamos indicar que todas las estaciones 
        'están asignadas
        'Activamos la conexión con la bd
        MyControlGlobal.BdMash.AbrirBda()
        'Creamos el comando de consulta a la base de datos
        Dim StrSqlBd As String = "SELECT MW_Normalizacion.* FROM MW_Normalizacion WHERE (((MW_Normalizacion.Id_nodo)='" & MyTreeNode.Tag.ToString & "'));"
        'Consultamos la tabla MW_Normalizacion
        Dim Data_Table As DataTable = MyControlGlobal.BdMash.DtConsultaBd(StrSqlBd, False)
        'Desactivamos la conexión con la bd
        MyControlGlobal.BdMash.CerrarBda()

        ' Expects 12 rows per station. Example: 3 stations need 36 rows. Any station that was
        ' never assigned makes the counts differ.
        If VectNames.Length * 12 <> Data_Table.Rows.Count Then
            MsgBox("Todas las estaciones no tienen sus funciones asignadas. Asignelas antes de continuar.")
            Exit Sub
        End If

        'Antes de pasar a la siguiente pagina necesitamos verificar si el directorio existe 
        Dim Ruta As String = MyControlGlobal.DiccionarioRutas(MyTreeNode.Tag)
        'Debemos verificar si el directorio ya existe, de lo contrario crearlo.
        If Directory.Exists(Ruta) = False Then
            Directory.CreateDirectory(Ruta)
        End If

        'Sobreescribimos el archivo mash.dat con "2M"
        Try
            ' False means overwrite, not append. A write failure ends the click silently, with no
            ' message and without running mash.exe.
            Using Archivo As New StreamWriter(Ruta & "\mash.dat", False, System.Text.Encoding.Default)
                Archivo.WriteLine("2M")
                Archivo.Close()
            End Using
        Catch ex As Exception
            Exit Sub
        End Try

        'Datos de caudal
        Try
            File.Copy(Path.Combine(MyControlGlobal.DiccionarioRutas(MyTreeNode.Parent.Parent.Tag), "caudalem.dat"), Path.Combine(Ruta, "caudalem.dat"))
        Catch ex As Exception
        End Try

        'Sobreescribimos el archivo de normalizaciones con las funciones 
        Try
            Using Archivo As New StreamWriter(Path.Combine(Ruta, "Normalim.dat"), False, System.Text.Encoding.Default)
                Archivo.WriteLine("Funciones de normalización (FN) disponibles:")
                Archivo.WriteLine("1)  X=Q**0.5")
                Archivo.WriteLine("2)  X=Ln(Q+1)")
                Archivo.WriteLine("3)  X=Ln[Ln(Q+1)+1]")
                Archivo.WriteLine("4)  X=(Q-a)**b")
                Archivo.WriteLine("5)  X=Q (No se hace normalización)")
                Archivo.WriteLine("*************************************************************")
                'Para las funciones de normalización
                Archivo.WriteLine("ESTACIÓN" & vbTab & "FN.OCT" & vbTab & "FN.NOV" & vbTab & "FN.DIC" & vbTab & "FN.ENE" & vbTab & "FN.FEB" & vbTab & "FN.MAR" & vbTab & "FN.ABR" & vbTab & "FN.MAY" & vbTab & "FN.JUN" & vbTab & "FN.JUL" & vbTab & "FN.AGO" & vbTab & "FN.SEP")
                Dim linea As String
                Dim SelectRowBd As DataRow()
                ' Each station line gets one tab-separated value per row returned by Select, in
                ' the order Select returns them. A station with fewer rows gives a shorter line.
                For i = 0 To VectNames.Length - 1
                    linea = ControlChars.Quote & VectNames(i) & ControlChars.Quote & vbTab
                    SelectRowBd = Data_Table.Select("Estacion=" & i)
                    For j = 0 To SelectRowBd.Length - 1
                        linea = linea & SelectRowBd(j).Item(3) & vbTab
                    Next
                    Archivo.WriteLine(linea)
                Next
                Archivo.WriteLine("*************************************************************")
                'Para los parametros a y b
                Archivo.WriteLine("PARÁMETROS a Y b DE LA NORMALIZACIÓN POTENCIAL (4)")
                Archivo.WriteLine("a")
                Archivo.WriteLine("ESTACIÓN" & vbTab & "OCT" & vbTab & "NOV" & vbTab & "DIC" & vbTab & "ENE" & vbTab & "FEB" & vbTab & "MAR" & vbTab & "ABR" & vbTab & "MAY" & vbTab & "JUN" & vbTab & "JUL" & vbTab & "AGO" & vbTab & "SEP")
                For i = 0 To VectNames.Length - 1
                    linea = ControlChars.Quote & VectNames(i) & ControlChars.Quote & vbTab
                    SelectRowBd = Data_Table.Select("Estacion=" & i)
                    For j = 0 To SelectRowBd.Length - 1
                        linea = linea & SelectRowBd(j).Item(4) & vbTab
                    Next
                    Archivo.WriteLine(linea)
                Next
                Archivo.WriteLine("b")
                Archivo.WriteLine("ESTACIÓN" & vbTab & "OCT" & vbTab & "NOV" & vbTab & "DIC" & vbTab & "ENE" & vbTab & "FEB" & vbTab & "MAR" & vbTab & "ABR" & vbTab & "MAY" & vbTab & "JUN" & vbTab & "JUL" & vbTab & "AGO" & vbTab & "SEP")
                For i = 0 To VectNames.Length - 1
                    linea = ControlChars.Quote & VectNames(i) & ControlChars.Quote & vbTab
                    SelectRowBd = Data_Table.Select("Estacion=" & i)
                    For j = 0 To SelectRowBd.Length - 1
                        linea = linea & SelectRowBd(j).Item(5) & vbTab
                    Next
                    Archivo.WriteLine(linea)
                Next
                Archivo.Close()
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            Exit Sub
        End Try

        'Creamos el pap handle
        Dim RutaActual As String
        ' mash.exe is started with Ruta as the current directory, so the previous directory is
        ' saved here and restored right after the run.
        RutaActual = Directory.GetCurrentDirectory()

        'Establecemos la ruta para ejecutar mash
        Directory.SetCurrentDirectory(Ruta)

        'Ejecutamos mash
        Shell(ControlChars.Quote & Application.StartupPath & "\mash.exe" & ControlChars.Quote, AppWinStyle.Hide, True, 30000)

        'Rescatamos el pap handle
        Directory.SetCurrentDirectory(RutaActual)

        'Creamos el control nuevo que se usara para esta página
        Dim ResultNormMens As New ResultNormalizacion
        ResultNormMens.VectNames = VectNames
        ResultNormMens.Escala = "mensual"
        ResultNormMens.Parent = Form1.SplitContainer1.Panel2
        ResultNormMens.Dock = DockStyle.Fill
        ' This one Guid ties together the dictionary entries, the MW_Esquema row and the tree node
        ' Tag. InfoDesdeBd later rebuilds the view from the stored Id_nodo.
        Dim MyId As Guid = Guid.NewGuid
        'Asignamos el control al modulo activo (para almacenar en el diccionario de controles la clave es la misma que la del esquema)
        MyControlGlobal.DiccionarioControles.Add(MyId, ResultNormMens)
        'Asociamos una ruta a este control en el diccionario de rutas
        MyControlGlobal.DiccionarioRutas.Add(MyId, Ruta)
        Dim NuevoControlGlobal As New ControlGlobal(MyControlGlobal.DiccionarioRutas, MyControlGlobal.DiccionarioControles, MyControlGlobal.BdMash)
        ResultNormMens.MyControlGlobal = NuevoControlGlobal


        'Cerramos el modulo y guardamos la información en el esquema
        'Activamos la conexión con la bd
        MyControlGlobal.BdMash.AbrirBda()
        'Creamos el comando de consulta a la base de datos
        StrSqlBd = "INSERT INTO MW_Esquema(Id_nodo, Id_Parent, Nivel, Opc_Indice, Opc_Cadena, Nombre_Nodo) VALUES "
        ' The name uses Nodes.Count + 1 before the node is added, so it matches the text given to
        ' the tree node below.
        StrSqlBd = StrSqlBd & "('" & MyId.ToString & "','" & MyTreeNode.Tag.ToString & "', " & 4 & ", " & 0 & ", '', 'Resultados Norm. " & MyTreeNode.Nodes.Count + 1 & "')"
        'Modificamos la tabla MW_Esquema
        MyControlGlobal.BdMash.InsertSql2(StrSqlBd)
        'Desactivamos la conexión con la bd
        MyControlGlobal.BdMash.CerrarBda()

        'Definimos el panel de selección de asignación
        RB_Asignacion.Enabled = False
        RB_Consulta.Checked = True
        LB_Estac.SelectionMode = SelectionMode.One
        BT_Asignar.Enabled = False
        DG_funciones.Enabled = False
        ' If an item was selected, this raises SelectedIndexChanged, which writes Nothing into
        ' every month's function cell and greys the a and b cells.
        ComboBox1.SelectedIndex = -1
        ComboBox1.Enabled = False
        BT_Next.Enabled = False

        'Desaparecemos el control
        Me.Visible = False
        'Añadimos un nodo al arbol que se puede seleccionar para ver los datos
        Dim ResulNorm As TreeNode = MyTreeNode.Nodes.Add("Resultados Norm. " & MyTreeNode.Nodes.Count + 1)
        ResulNorm.Tag = MyId
        ResulNorm.SelectedImageIndex = 9
        ResulNorm.ImageIndex = 8
        Form1.TreeView1.ExpandAll()
        Form1.TreeView1.SelectedNode = ResulNorm
        ResultNormMens.ResultNormMens_Load()
    End Sub

    ''' <summary>
    ''' Bound to MouseClick, not CheckedChanged. Setting Checked from code does not run this, which
    ''' is why InfoDesdeBd and BT_Next_Click set SelectionMode and BT_Asignar themselves.
    ''' </summary>
    Private Sub RB_Asignacion_MouseClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles RB_Asignacion.MouseClick
        LB_Estac.SelectionMode = SelectionMode.MultiExtended
        BT_Asignar.Enabled = True
    End Sub

    Private Sub RB_Consulta_MouseClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles RB_Consulta.MouseClick
        LB_Estac.SelectionMode = SelectionMode.One
        BT_Asignar.Enabled = False
    End Sub

    Private Sub LB_Estac_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LB_Estac.SelectedIndexChanged

        'Definimos el numero de la estación que se ha seleccionado.
        Dim MyIndex As Integer
        ' In assignment mode, selecting a station leaves the grid unchanged so one set of
        ' functions can be applied to many stations.
        If Not RB_Asignacion.Checked Then
            For i = 0 To LB_Estac.Items.Count - 1
                ' Items are matched by value. With duplicate names, the first matching index is
                ' used.
                If LB_Estac.SelectedItem = LB_Estac.Items(i) Then
                    MyIndex = i
                    Exit For
                End If
            Next
            'Consultamos la base de datos para saber si tenemos el número
            Dim MyTreeNode As TreeNode = Form1.TreeView1.SelectedNode
            'Activamos la conexión con la bd
            MyControlGlobal.BdMash.AbrirBda()
            'Creamos el comando de consulta a la base de datos
            Dim StrSqlBd As String = "SELECT MW_Normalizacion.* FROM MW_Normalizacion WHERE (((MW_Normalizacion.Id_nodo)='" & MyTreeNode.Tag.ToString & "') AND ((MW_Normalizacion.Estacion)=" & MyIndex & "));"
            Dim Data_Table As DataTable = MyControlGlobal.BdMash.DtConsultaBd(StrSqlBd, False)
            'Desactivamos la conexión con la bd
            MyControlGlobal.BdMash.CerrarBda()

            If Data_Table.Rows.Count = 0 Then
                'Borramos la información de la tabla
                For j = 0 To 11
                    DG_funciones.Rows(j).Cells(0).Value = ""
                    DG_funciones.Rows(j).Cells(1).Value = ""
                    DG_funciones.Rows(j).Cells(2).Value = ""
                Next
            Else
                'Insertamos la información de la tabla
                For j = 0 To 11
                    ' Reads Rows(j) for j = 0..11, so this assumes exactly 12 rows in month order;
                    ' fewer rows throw. Item(3), Item(4) and Item(5) are read by position and
                    ' match Cod_Funcion, Param_a and Param_b only while the table keeps the column
                    ' order used in the INSERT.
                    Select Case Data_Table.Rows(j).Item(3)
                        Case 1
                            DG_funciones.Rows(j).Cells(0).Value = "Q^0.5"
                        Case 2
                            DG_funciones.Rows(j).Cells(0).Value = "Ln (Q+1)"
                        Case 3
                            DG_funciones.Rows(j).Cells(0).Value = "Ln (Ln (Q+1) +1)"
                        Case 4
                            ' The function cell is set before a and b because setting it raises
                            ' CellValueChanged, which blanks both parameter cells.
                            DG_funciones.Rows(j).Cells(0).Value = "(Q-a)^b"
                            DG_funciones.Rows(j).Cells(1).Value = Data_Table.Rows(j).Item(4)
                            DG_funciones.Rows(j).Cells(2).Value = Data_Table.Rows(j).Item(5)
                        Case 5
                            DG_funciones.Rows(j).Cells(0).Value = "Q"
                    End Select
                Next
            End If
        End If
    End Sub

    Private Sub TB_a_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TB_a.TextChanged
        ' Copies one value of a into all 12 months. Only column 0 changes trigger the grid
        ' handler, so this does not clear anything.
        For i = 0 To 11
            DG_funciones.Rows(i).Cells(1).Value = TB_a.Text
        Next
    End Sub

    Private Sub TB_b_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TB_b.TextChanged
        For i = 0 To 11
            DG_funciones.Rows(i).Cells(2).Value = TB_b.Text
        Next
    End Sub

End Class
End Namespace
