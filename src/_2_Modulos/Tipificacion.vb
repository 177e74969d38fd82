Imports System.IO

Namespace _2_Modulos
Public Class Tipificacion
    Property VectNames As String()

    Property MyControlGlobal As ControlGlobal

    ''' <summary>
    ''' Only "mensual" and "anual" lead to a calculation; any other value stops at a message.
    ''' </summary>
    Property Escala As String = ""

    Public Sub InfoDesdeBd()
        'Actualiza el control con datos almacenados en la BdMash
        MyControlGlobal.BdMash.AbrirBda()
        ' Level 6 rows are results nodes; the loop keeps only those whose parent is the selected
        ' node.
        Dim DtHijosControl = MyControlGlobal.BdMash.DtConsultaBd("SELECT MW_Esquema.* FROM MW_Esquema WHERE (((MW_Esquema.Nivel)=6));", False)
        MyControlGlobal.BdMash.CerrarBda()

        'Ruta de trabajo del control a actualizar
        Dim NodoPadreDelControl = Form1.TreeView1.SelectedNode

        For Each RowDataControl As DataRow In DtHijosControl.Rows

            ' Guid.Parse throws if a stored id is not a valid Guid.
            Dim IdNodo As Guid = Guid.Parse(RowDataControl("Id_nodo"))
            Dim IdPadre As Guid = Guid.Parse(RowDataControl("Id_parent"))

            'Si el Id_Padre del RowData coincide con el Id_Padre del control
            If IdPadre = CType(NodoPadreDelControl.Tag, Guid) Then
                'Creamos la matriz de campos opciones
                Dim StrVect = Split(RowDataControl("Opc_Cadena"), ",")
                ' Opc_Cadena holds "flag,percentage,lags"; a flag of 1 means sample statistics
                ' were used, 0 means Fourier or annual scale.
                If CDbl(StrVect(0)) = 1 Then
                    Me.RB_SinFourier.Checked = True
                End If
                Me.TB_Periodograma.Text = StrVect(1)
                Me.TB_Correlograma.Text = StrVect(2)

                Dim Tipificar As New ResultTipificacion With {
                        .VectNames = Me.VectNames,
                        .IntCorr = Me.TB_Correlograma.Text,
                        .Parent = MASHwin2_0._1_Principal.Form1.SplitContainer1.Panel2,
                        .Dock = DockStyle.Fill
                    }

                'Creamos escala y opción de Fourier
                If Escala = "mensual" Then
                    Tipificar.Escala = "mensual"
                    If Me.RB_Fourier.Checked = True Then
                        Tipificar.Fourier = True
                    Else
                        Tipificar.Fourier = False
                    End If
                Else
                    Tipificar.Escala = "anual"
                    Tipificar.Fourier = False
                End If

                'Añadimos los datos a la clase
                MyControlGlobal.DiccionarioControles.Add(IdNodo, Tipificar)
                ' The results node shares this node's folder, because mash.exe writes its output
                ' next to the inputs copied here.
                MyControlGlobal.DiccionarioRutas.Add(IdNodo, MyControlGlobal.DiccionarioRutas(NodoPadreDelControl.Tag))

                'Creamos el ControlGlobal y se lo asignamos al ControlPadre
                Dim NuevoControlGlobal As New ControlGlobal(MyControlGlobal.DiccionarioRutas, MyControlGlobal.DiccionarioControles, MyControlGlobal.BdMash)
                Tipificar.MyControlGlobal = NuevoControlGlobal

                ' Once a result exists this panel is locked, so its settings stay equal to the
                ' stored ones.
                Me.Enabled = False

                'Creando un Nodo en el TreeView
                Dim MyNewNode As TreeNode = NodoPadreDelControl.Nodes.Add(RowDataControl("Nombre_Nodo"))
                MyNewNode.Tag = IdNodo
                MyNewNode.SelectedImageIndex = 13
                MyNewNode.ImageIndex = 12
                'Hacemos Visible los nodos del TreeView
                Form1.TreeView1.ExpandAll()
                'Seleccionamos el NuevoNodo
                Form1.TreeView1.SelectedNode = MyNewNode

                'LLamamos a la función ResultTipificacion_Load de ResultTipificacion para que se acabe de preparar
                Tipificar.ResultTipificacion_Load()

                'Elegimos Datos desde BdMash y actualizamos las opciones del control partiendo de un NUEVO ID_Nodo
                Tipificar.InfoDesdeBd()
            End If

        Next
    End Sub

    Private Sub Tipificacion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Annual series have no Fourier option, and the lag unit label follows the scale.
        If Escala <> "mensual" Then
            Me.GroupBox1.Enabled = False
            Me.Label3.Text = "años"
        Else
            Me.Label3.Text = "meses"
        End If

    End Sub

    Private Sub BT_Next_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BT_Next.Click
        'Primero comprobamos que están los datos necesarios y son correctos
        If TB_Correlograma.Text = "" Then
            MsgBox("Falta añadir el número de intervalos de correlación.")
            Exit Sub
        End If
        ' IsNumeric is the only check; the text goes to vex.dat or lagsup.dat unchanged.
        If Not IsNumeric(TB_Correlograma.Text) Then
            MsgBox("El número de intervalos de correlación no es correcto.")
            Exit Sub
        End If

        'Obtenemos las rutas 
        Dim RutaDescargada As String
        'Ruta en la que Descargamos -->
        Dim Nodo_Seleccionado As TreeNode = Form1.TreeView1.SelectedNode
        RutaDescargada = MyControlGlobal.DiccionarioRutas(Nodo_Seleccionado.Tag)

        'Comprobamos que la ruta existe, sino la creamos
        If Not System.IO.Directory.Exists(RutaDescargada) Then
            System.IO.Directory.CreateDirectory(RutaDescargada)
        End If

        'Ahora creamos mash.dat y efectuamos el Calculo
        'Preparamos la Creación del archivo mash.dat
        Try
            ' The first line picks the mash.exe step: "3M" for monthly, "3A" for any other scale.
            ' It is written before the scale is checked, so an unknown scale still overwrites it.
            Using writer As New System.IO.StreamWriter(Path.Combine(RutaDescargada, "mash.dat"), False, System.Text.Encoding.Default)
                If Escala = "mensual" Then
                    writer.WriteLine("3M")
                Else
                    writer.WriteLine("3A")
                End If
                writer.Close()
            End Using
        Catch ex As Exception
            ' A write failure ends the click with its message.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            Exit Sub
        End Try

        If Escala = "mensual" Then

            If TB_Periodograma.Text = "" Then
                MsgBox("Falta añadir el porcentaje de varianza explicativa.")
                Exit Sub
            End If

            Dim pctExp As Double
            Try
                ' Parsed with the current culture; 0 and 100 are both accepted, so the default
                ' "95" passes.
                pctExp = Convert.ToDouble(TB_Periodograma.Text)
                If pctExp < 0 Or pctExp > 100 Then
                    MsgBox("El porcentaje de varianza explicativa no es valida.")
                    Exit Sub
                End If
            Catch ex As Exception
                MsgBox("El porcentaje de varianza explicativa no es valida.")
                Exit Sub
            End Try

            Try
                ' Three lines in this order: the percentage exactly as typed, "s" or "n" for
                ' Fourier, and the lag count.
                Using writer2 As New System.IO.StreamWriter(Path.Combine(RutaDescargada, "vex.dat"), False, System.Text.Encoding.Default)
                    writer2.WriteLine(TB_Periodograma.Text)
                    If RB_Fourier.Checked = True Then
                        writer2.WriteLine("s")
                    Else
                        writer2.WriteLine("n")
                    End If
                    writer2.WriteLine(TB_Correlograma.Text)
                    writer2.Close()
                End Using
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
                Exit Sub
            End Try

            ' The normalized series come from the parent node's folder; overwrite is on so a rerun
            ' replaces them. A missing source file throws here, outside any Try.
            System.IO.File.Copy(Path.Combine(MyControlGlobal.DiccionarioRutas(Nodo_Seleccionado.Parent.Tag), "MDTNORMN.$$$"), Path.Combine(RutaDescargada, "MDTNORMN.$$$"), True)
            System.IO.File.Copy(Path.Combine(MyControlGlobal.DiccionarioRutas(Nodo_Seleccionado.Parent.Tag), "QNOR-MN.$$$"), Path.Combine(RutaDescargada, "QNOR-MN.$$$"), True)

            'Efectuamos el Calculo
            Dim ActualPath As String = System.IO.Directory.GetCurrentDirectory()
            ' mash.exe is started with the result folder as current directory, and the previous
            ' directory is restored afterwards.
            System.IO.Directory.SetCurrentDirectory(RutaDescargada)
            ' Shell waits at most 30000 ms; if mash.exe has not finished then, the click ends
            ' without a result.
            Dim IdMash As Integer = Shell("""" & Application.StartupPath & "\mash.exe""", AppWinStyle.Hide, True, 30000)
            System.IO.Directory.SetCurrentDirectory(ActualPath)
            If IdMash <> 0 Then
                MsgBox("El programa de cálculo MASH.EXE no ha terminado en 30 segundos.")
                Exit Sub
            End If

        ElseIf Escala = "anual" Then

            Try
                Using writer2 As New System.IO.StreamWriter(Path.Combine(RutaDescargada, "lagsup.dat"), False, System.Text.Encoding.Default)
                    writer2.WriteLine(TB_Correlograma.Text)
                    writer2.Close()
                End Using
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
                Exit Sub
            End Try

            System.IO.File.Copy(Path.Combine(MyControlGlobal.DiccionarioRutas(Nodo_Seleccionado.Parent.Tag), "MDTNORAN.$$$"), Path.Combine(RutaDescargada, "MDTNORAN.$$$"), True)
            System.IO.File.Copy(Path.Combine(MyControlGlobal.DiccionarioRutas(Nodo_Seleccionado.Parent.Tag), "QNOR-AN.$$$"), Path.Combine(RutaDescargada, "QNOR-AN.$$$"), True)

            'Efectuamos el Calculo
            Dim ActualPath As String = System.IO.Directory.GetCurrentDirectory()
            System.IO.Directory.SetCurrentDirectory(RutaDescargada)
            Dim IdMash As Integer = Shell("""" & Application.StartupPath & "\mash.exe""", AppWinStyle.Hide, True, 30000)
            System.IO.Directory.SetCurrentDirectory(ActualPath)
            If IdMash <> 0 Then
                MsgBox("El programa de cálculo MASH.EXE no ha terminado en 30 segundos.")
                Exit Sub
            End If

        Else
            MsgBox("No está programado la Desagregación Temporal...")
            Exit Sub
        End If

        'Ahora creamos el Control...
        Dim Tipificar As New ResultTipificacion With {
                       .VectNames = Me.VectNames,
                        .IntCorr = Me.TB_Correlograma.Text,
                        .Parent = MASHwin2_0._1_Principal.Form1.SplitContainer1.Panel2,
                        .Dock = DockStyle.Fill
                        }

        ' Opc_Indice records the scale: 0 monthly, 1 annual.
        Dim ind As Int32
        Dim Cadena As String
        'Creamos escala y opción de Fourier
        If Escala = "mensual" Then
            Tipificar.Escala = "mensual"
            ind = 0
            If RB_Fourier.Checked = True Then
                Tipificar.Fourier = True
                ' This flag is the one InfoDesdeBd reads back: 0 leaves Fourier checked, 1 selects
                ' sample statistics.
                Cadena = "0"
            Else
                Tipificar.Fourier = False
                Cadena = "1"
            End If
        Else
            Tipificar.Escala = "anual"
            ind = 1
            Tipificar.Fourier = False
            Cadena = "0"
        End If

        'Primero obtenemos un Guid que nos servirá para la BdInterna
        Dim IdThisNode As Guid = System.Guid.NewGuid()

        'Añadimos los datos a la clase
        MyControlGlobal.DiccionarioControles.Add(IdThisNode, Tipificar)
        ' Same folder as this node, matching what InfoDesdeBd registers for a reloaded result.
        MyControlGlobal.DiccionarioRutas.Add(IdThisNode, RutaDescargada)

        'Creamos el ControlGlobal y se lo asignamos al ControlPadre
        Dim NuevoControlGlobal As New ControlGlobal(MyControlGlobal.DiccionarioRutas, MyControlGlobal.DiccionarioControles, MyControlGlobal.BdMash)
        Tipificar.MyControlGlobal = NuevoControlGlobal

        'Guardamos en la BD Interna
        'Creamos la matriz de opciones
        Cadena = Cadena & "," & TB_Periodograma.Text & "," & TB_Correlograma.Text

        MyControlGlobal.BdMash.AbrirBda()

        Dim CadenaInsert = "INSERT INTO MW_Esquema(Id_nodo, Id_Parent, Nivel, Opc_Indice, Opc_Cadena, Nombre_Nodo) VALUES "
        ' The number is taken before the tree node is added, so the database and tree names match;
        ' with two children the name is "Resultados Tipif. 3".
        CadenaInsert += "('" & IdThisNode.ToString & "','" & Nodo_Seleccionado.Tag.ToString & "', 6, " & ind & ", '" & Cadena.Replace("'", "''") & "', 'Resultados Tipif. " & Nodo_Seleccionado.Nodes.Count + 1 & "')"
        MyControlGlobal.BdMash.InsertSql2(CadenaInsert)

        MyControlGlobal.BdMash.CerrarBda()

        Me.Enabled = False

        'Creando un Nodo en el TreeView
        Dim MyNewNode As TreeNode = Nodo_Seleccionado.Nodes.Add("Resultados Tipif. " & Nodo_Seleccionado.Nodes.Count + 1)
        MyNewNode.Tag = IdThisNode
        MyNewNode.SelectedImageIndex = 13
        MyNewNode.ImageIndex = 12
        'Hacemos Visible los nodos del TreeView
        Form1.TreeView1.ExpandAll()
        'Seleccionamos el NuevoNodo
        Form1.TreeView1.SelectedNode = MyNewNode

        'LLamamos a la función ResultTipificacion_Load de ResultTipificacion para que se acabe de preparar
        Tipificar.ResultTipificacion_Load()

    End Sub

    ''' <summary>
    ''' The percentage box only applies to the Fourier fit.
    ''' </summary>
    Private Sub RB_Fourier_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_Fourier.CheckedChanged
        If RB_Fourier.Checked = True Then
            GroupBox2.Enabled = True
        Else
            GroupBox2.Enabled = False
        End If
    End Sub

End Class
End Namespace
