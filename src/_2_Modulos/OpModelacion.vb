' Sets up a statistics result under the selected tree node. It either rebuilds results from rows
' stored in MW_Esquema, or builds new ones on the Next click from the user's choices. The click
' checks the time scale and the thresholds, writes Umbrales.dat and mash.dat into the parent
' node's folder and runs mash.exe there. For the annual scale it also rewrites caudalea.dat from
' caudalem.dat. Both paths then create a ResultEstadisticos in Form1's right panel, key it by a
' Guid in the shared route and control dictionaries, and add a tree node tagged with that Guid.
' VectNames must be set before the form loads, since Load and both paths read it.
Imports System.IO

Namespace _2_Modulos
Public Class OpModelacion
    Public Property MyControlGlobal As ControlGlobal
    ''' <summary>
    ''' Station names. Their count fixes how many value columns are read from caudalem.dat and
    ''' written to caudalea.dat.
    ''' </summary>
    Public Property VectNames() As String()
    Public Sub InfoDesdeBd() 'Recupera información desde la bd y la escribe sobre el formulario
        Dim dt As DataTable
        MyControlGlobal.BdMash.AbrirBda()
        ' Only level-2 rows are fetched, and the connection is closed before the loop, so the loop
        ' works on the returned table alone.
        dt = MyControlGlobal.BdMash.dtConsultaBd("SELECT MW_Esquema.* FROM MW_Esquema WHERE (((MW_Esquema.Nivel)=2));", False)
        MyControlGlobal.BdMash.CerrarBda()
        Dim PadreSelecc As TreeNode = Form1.TreeView1.SelectedNode
        For Each dr As DataRow In dt.Rows
            Dim IdNodo As Guid = Guid.Parse(dr.Item("Id_nodo"))
            Dim IdParent As Guid = Guid.Parse(dr.Item("Id_parent"))

            ' Rows of other parents are skipped. The match relies on the selected node's Tag
            ' holding the parent's Guid.
            If IdParent = PadreSelecc.Tag Then
                'Recupera los umbrales
                If CInt(dr.Item("Opc_Indice")) = 1 Then 'anual, si no queda mensual por defecto
                    Me.RB_Anual.Checked = True
                End If
                ' Opc_Cadena is the comma-joined threshold list that BT_Next_Click stores.
                Dim CadUm() As String = Split(dr.Item("Opc_Cadena"), ",")
                ' An empty first element means no thresholds, as Validacion reads the same field.
                If CadUm(0) = "" Then CadUm = New String() {}
                ' Grid rows are added first and filled in a second pass, one threshold per row in
                ' column 0.
                For i As Integer = 0 To CadUm.Length - 1
                    Me.DG_Umbrales.Rows.Add()
                Next
                For i As Integer = 0 To CadUm.Length - 1
                    Me.DG_Umbrales.Rows(i).Cells(0).Value = CadUm(i)
                Next

                'Crear el control de resultados y añadirlo 
                Dim NewRes As New ResultEstadisticos With {
                                                            .Parent = Form1.SplitContainer1.Panel2, .Dock = DockStyle.Fill}

                ' A count of 1 means only the grid's new-entry row exists, so no thresholds were
                ' restored.
                If Me.DG_Umbrales.Rows.Count = 1 Then NewRes.Umbrales = False
                If Me.RB_Mens.Checked = True Then NewRes.Escala = "mensual"
                If Me.RB_Anual.Checked = True Then NewRes.Escala = "anual"
                NewRes.VectNames = Me.VectNames
                Me.MyControlGlobal.DiccionarioControles.Add(IdNodo, NewRes)

                ' The result node reuses its parent's folder, where BT_Next_Click wrote
                ' Umbrales.dat and the engine output.
                Me.MyControlGlobal.DiccionarioRutas.Add(IdNodo, Me.MyControlGlobal.DiccionarioRutas(PadreSelecc.Tag))
                ' The new ControlGlobal shares the same dictionaries and database object, so
                ' entries the result adds are seen by every other holder.
                Dim NewCG As New ControlGlobal(Me.MyControlGlobal.DiccionarioRutas, Me.MyControlGlobal.DiccionarioControles, Me.MyControlGlobal.BdMash)
                NewRes.MyControlGlobal = NewCG

                ' Disabling the form stops further edits once a result node has been built.
                Me.Enabled = False
                Dim NodoInsertado As TreeNode = PadreSelecc.Nodes.Add(dr.Item("Nombre_Nodo")) 'Inserta el nodo en el treeview
                NodoInsertado.Tag = IdNodo
                NodoInsertado.SelectedImageIndex = 5
                NodoInsertado.ImageIndex = 4

                Form1.TreeView1.ExpandAll()
                Form1.TreeView1.SelectedNode = NodoInsertado
                ' The control is loaded first and then filled with its own stored data.
                NewRes.ResultEstadMens_Load()

                NewRes.InfoDesdeBd()

            End If
        Next
    End Sub

    'CARGAR PREDETERMINADOS DEL FORMULARIO
    Private Sub OpModelacion_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        DG_Umbrales.RowHeadersWidth = 20

        ' Fills the station list and its count from VectNames; if it is unset, Load fails here.
        Me.Label3.Text = String.Format("Número de estaciones: {0}", VectNames.Length)
        For i As Integer = 0 To Me.VectNames.Length - 1
            Me.LB_Estac.Items.Add(Me.VectNames(i))
        Next

        DG_Umbrales.ColumnHeadersDefaultCellStyle.Font = New Font("Microsoft Sans Serif", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        DG_Umbrales.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        DG_Umbrales.RowHeadersDefaultCellStyle.Font = New Font("Microsoft Sans Serif", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
    End Sub

    Private Sub BT_Next_Click(sender As Object, e As EventArgs) Handles BT_Next.Click
        If Not RB_Anual.Checked And Not RB_Mens.Checked Then
            MsgBox("Debe seleccionar la escala temporal.")
            Exit Sub
        End If

        'Compprobar los umbrales, no se ha guardado nada pero ya lo puse.
        For i As Integer = 0 To Me.DG_Umbrales.Rows.Count - 2
            ' The bound Rows.Count - 2 skips the trailing new-entry row. Val reads the leading
            ' number of the text, so 0.3 passes and 1.5 fails, and a blank cell reads as 0 and
            ' passes.
            If Val(Me.DG_Umbrales.Rows(i).Cells(0).Value) < 0 Or Val(Me.DG_Umbrales.Rows(i).Cells(0).Value) > 1 Then
                MsgBox("El valor debe estar comprendido entre 0 y 1.")
                Exit Sub
            End If
        Next

        'Identificar el nodo padre
        Dim PadreSelecc As TreeNode = Form1.TreeView1.SelectedNode

        'Escribir Umbrales.dat
        Dim RutaSalida As String = MyControlGlobal.DiccionarioRutas(PadreSelecc.Tag)
        ' The output folder is the parent node's route and is created if it is missing.
        If IO.Directory.Exists(RutaSalida) = False Then
            IO.Directory.CreateDirectory(RutaSalida)
        End If

        Try
            Using Fichero As New IO.StreamWriter(Path.Combine(RutaSalida, "Umbrales.dat"), False, System.Text.Encoding.Default)
                Fichero.WriteLine("NÚMERO DE UMBRALES")
                ' The count excludes the new-entry row, so three filled rows plus the blank one
                ' give 4 - 1 = 3.
                Fichero.WriteLine(Me.DG_Umbrales.Rows.Count - 1)
                Fichero.WriteLine("UMBRALES COMO FRACCIÓN DEL CAUDAL MEDIO")
                For i As Integer = 0 To Me.DG_Umbrales.Rows.Count - 2
                    Fichero.WriteLine(Me.DG_Umbrales.Rows(i).Cells(0).Value)
                Next
                Fichero.Close()
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            Exit Sub
        End Try

        'Escribir Mash.dat
        Try
            Using Fichero As New IO.StreamWriter(Path.Combine(RutaSalida, "mash.dat"), False, System.Text.Encoding.Default)
                Fichero.WriteLine("01")
                Fichero.Close()

            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            Exit Sub
        End Try

        'Lanzar MASH
        Dim PathActual As String = System.IO.Directory.GetCurrentDirectory()

        Try
            ' mash.exe runs hidden with the output folder as current directory, so it finds its
            ' input files there. The previous directory is restored on both the success and the
            ' failure path.
            IO.Directory.SetCurrentDirectory(RutaSalida)
            ' Waits at most 30000 ms. If that time runs out, Shell returns the id of the engine,
            ' which may still be running, and the click ends without a result.
            Dim IdMash As Integer = Shell(ControlChars.Quote & Application.StartupPath & "\mash.exe" & ControlChars.Quote, AppWinStyle.Hide, True, 30000)
            IO.Directory.SetCurrentDirectory(PathActual)
            If IdMash <> 0 Then
                MsgBox("El programa de cálculo MASH.EXE no ha terminado en 30 segundos.")
                Exit Sub
            End If
        Catch err As Exception
            IO.Directory.SetCurrentDirectory(PathActual)
            MsgBox("Fallo en el programa de cálculo MASH.EXE..." & vbCrLf & err.ToString)
            Exit Sub
        End Try

        If Me.RB_Anual.Checked Then 'Hay que reescribir el caudalea.dat
            Dim VectFiletxt() As String
            ' Trailing line breaks are trimmed before splitting on CRLF, so the end of the file
            ' adds no empty row.
            VectFiletxt = Split(My.Computer.FileSystem.ReadAllText(Path.Combine(RutaSalida, "caudalem.dat")).TrimEnd(vbLf).TrimEnd(vbCrLf), vbCrLf) 'Lo tranformo en vectores
            'CAMBIADO PARA EMPEZAR A LEER A PARTIR DE LA FILA 6 NO A PARTIR DE LA CUARTA
            ' ES LO MISMO PERO LA FILA 5 ESTA EN BLANCO Y GENERA DATOS NULOS-VACIOS.
            Dim ValoresMat(VectNames.Length + 1, VectFiletxt.Length - 6) As String
            ' Rows 0 to 4 are header, so data start at index 5. Upper bound Length - 6 gives
            ' Length - 5 columns, one per data row. Each line needs at least VectNames.Length + 2
            ' tab fields: fields 0 and 1 go to rows 0 and 1, and station values go to rows 2
            ' onward.
            For i As Integer = 5 To VectFiletxt.Length - 1
                Dim VectFilDeltxt() As String = Split(VectFiletxt(i), vbTab)

                ValoresMat(0, i - 5) = VectFilDeltxt(0)
                ValoresMat(1, i - 5) = VectFilDeltxt(1)
                For j As Integer = 2 To VectNames.Length + 1
                    ValoresMat(j, i - 5) = VectFilDeltxt(j)
                Next
            Next

            'Calculo la suma anual y me quedo con los años
            Dim VValorMat(VectNames.Length, 0) As Double
            Dim Aniol As Integer
            ' Aniol keeps the column-1 value of the first data row and never changes afterwards.
            Aniol = ValoresMat(1, 0)

            ' A new group starts each time column 1 equals Aniol again, and other rows add into
            ' the latest group. If column 1 repeats its first value at rows 0, 12 and 24, the
            ' groups sum rows 0-11, 12-23 and 24 to the end. Strings convert to numbers
            ' implicitly.
            For i As Integer = 0 To ValoresMat.GetLength(1) - 1
                If Aniol <> ValoresMat(1, i) Then
                    For k As Integer = 0 To VectNames.Length - 1
                        VValorMat(1 + k, VValorMat.GetLength(1) - 1) = VValorMat(1 + k, VValorMat.GetLength(1) - 1) + ValoresMat(k + 2, i)
                    Next
                Else
                    If i <> 0 Then 'Aquí habia bug en el cambio de año por inconsistencia de allocs, preesrva el array pero cambia un poco su constitución
                        ' Only the last dimension can grow under ReDim Preserve, which is why
                        ' groups run along the second index.
                        ReDim Preserve VValorMat(VectNames.Length, VValorMat.GetLength(1))
                    End If
                    For k As Integer = 0 To VectNames.Length - 1
                        VValorMat(1 + k, VValorMat.GetLength(1) - 1) = VValorMat(1 + k, VValorMat.GetLength(1) - 1) + ValoresMat(k + 2, i)
                    Next
                End If
                ' Overwritten on every row, so a group's label is its last row's column-0 value
                ' minus 1.
                VValorMat(0, VValorMat.GetLength(1) - 1) = ValoresMat(0, i) - 1
            Next

            Try
                Using Fichero As New IO.StreamWriter(Path.Combine(RutaSalida, "caudalea.dat"), False, System.Text.Encoding.Default)
                    ' The first four lines of caudalem.dat are copied unchanged as the header of
                    ' caudalea.dat.
                    For k As Integer = 0 To 3
                        Fichero.WriteLine(VectFiletxt(k))
                    Next
                    ' Column header: the year and each station name in quotes, separated by a tab
                    ' and a comma.
                    Dim Linea As String = ControlChars.Quote & "AÑO" & ControlChars.Quote & ","
                    For k As Integer = 0 To VectNames.Length - 1
                        Linea += vbTab & ControlChars.Quote & VectNames(k) & ControlChars.Quote & ","
                    Next
                    Fichero.WriteLine(Linea)
                    For i As Integer = 0 To VValorMat.GetLength(1) - 1
                        ' Each data line is the integer label followed by the station sums rounded
                        ' to 2 decimals, separated by tabs.
                        Linea = Convert.ToInt32(VValorMat(0, i))
                        For j As Integer = 0 To VectNames.Length - 1
                            Linea += vbTab & Math.Round(VValorMat(j + 1, i), 2)
                        Next
                        Fichero.WriteLine(Linea)
                    Next
                    Fichero.Close()
                End Using
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
                Exit Sub
            End Try
        End If

        'Crear el control de resultados y añadirlo 
        Dim NewRes As New ResultEstadisticos With {
                                                    .Parent = Form1.SplitContainer1.Panel2, .Dock = DockStyle.Fill}

        Dim OpcIndice As Integer
        ' As in InfoDesdeBd, a lone new-entry row means no thresholds. OpcIndice keeps 0 for
        ' monthly and 1 for annual, the code InfoDesdeBd tests.
        If Me.DG_Umbrales.Rows.Count = 1 Then NewRes.Umbrales = False
        If Me.RB_Mens.Checked = True Then
            NewRes.Escala = "mensual"
            OpcIndice = 0
        End If
        If Me.RB_Anual.Checked = True Then
            NewRes.Escala = "anual"
            OpcIndice = 1
        End If
        NewRes.VectNames = Me.VectNames
        ' A fresh Guid keys the control, the route, the database row and the tree node Tag alike.
        Dim IdThisNode As Guid = Guid.NewGuid
        Me.MyControlGlobal.DiccionarioControles.Add(IdThisNode, NewRes)
        Me.MyControlGlobal.DiccionarioRutas.Add(IdThisNode, RutaSalida)
        Dim NewCG As New ControlGlobal(Me.MyControlGlobal.DiccionarioRutas, Me.MyControlGlobal.DiccionarioControles, Me.MyControlGlobal.BdMash)
        NewRes.MyControlGlobal = NewCG

        'Incluir los umbrales en la BD
        Dim Umbr As String = String.Empty
        ' The bound includes the blank new-entry row, which adds an empty item. TrimEnd then drops
        ' every trailing comma: values 0.2 and 0.5 give 0.2,0.5, and no values give an empty
        ' string, which InfoDesdeBd treats as none.
        For i As Integer = 0 To Me.DG_Umbrales.Rows.Count - 1
            Umbr = Umbr & Me.DG_Umbrales.Rows(i).Cells(0).Value & ","
        Next
        Umbr = Umbr.TrimEnd(",")

        Me.MyControlGlobal.BdMash.AbrirBda()
        'Ojo, dejo el ultimo caracter de la escala (temporal)
        ' - 1=anual, 0 = mensual
        Dim SqlIns As String = "INSERT INTO MW_Esquema(Id_nodo, Id_Parent, Nivel, Opc_Indice, Opc_Cadena, Nombre_Nodo) VALUES "
        ' Single quotes in the threshold text are doubled for the SQL literal. The name number is
        ' the parent's child count plus one, so with two children the node becomes Resultados Est.
        ' 3.
        SqlIns += String.Format("('{0}',' {1}', 2, {2}, '{3}', '{4}')", IdThisNode.ToString, PadreSelecc.Tag.ToString, OpcIndice, Umbr.Replace("'", "''"), String.Format("Resultados Est. {0}", PadreSelecc.Nodes.Count + 1))

        Me.MyControlGlobal.BdMash.insertSQL2(SqlIns)
        Me.MyControlGlobal.BdMash.cerrarBda()

        'Incluir en el tree node
        'Inserta el nodo en el treeview
        Me.Enabled = False
        ' The name is computed again before Add, so it matches the stored Nombre_Nodo.
        Dim Nodoinsertado As TreeNode = PadreSelecc.Nodes.Add(String.Format("Resultados Est. {0}", PadreSelecc.Nodes.Count + 1))
        Nodoinsertado.Tag = IdThisNode
        Nodoinsertado.SelectedImageIndex = 5
        Nodoinsertado.ImageIndex = 4
        Form1.TreeView1.ExpandAll()
        Form1.TreeView1.SelectedNode = Nodoinsertado
        ' Unlike InfoDesdeBd, only the load runs here, since the new control has no stored data to
        ' read yet.
        NewRes.ResultEstadMens_Load()

    End Sub
End Class
End Namespace
