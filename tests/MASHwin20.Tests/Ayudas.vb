Imports System.Reflection
Imports System.Text
Imports MASHwin2_0._1_Principal

''' <summary>
''' Ayudas de las pruebas: arrancan Form1 como lo hace el programa (su instancia por defecto),
''' contestan los diálogos modales con un Timer y escriben archivos de aportaciones.
''' </summary>
Friend Module Ayudas

    Friend ReadOnly Property Principal As Form1
        Get
            Return Global.MASHwin2_0.My.MyProject.Forms.Form1
        End Get
    End Property

    ''' <summary>Descarta las instancias anteriores y muestra un Form1 nuevo (Form1_Load).</summary>
    Friend Function Arranca() As Form1
        Global.MASHwin2_0.My.MyProject.Forms.Form1 = Nothing
        Global.MASHwin2_0.My.MyProject.Forms.NuevoProy = Nothing
        Principal.Show()
        Application.DoEvents()
        Return Principal
    End Function

    ''' <summary>
    ''' Ejecuta accion contestando en orden los diálogos modales que abra (sin respuesta, o con
    ''' Nothing: Aceptar). Devuelve el texto de cada diálogo visto.
    ''' </summary>
    Friend Function ConDialogos(accion As Action, ParamArray respuestas() As Action(Of Form)) As List(Of String)
        Dim textos As New List(Of String)
        Dim ultimo As Form = Nothing
        Dim reloj As New Timer With {.Interval = 100}
        AddHandler reloj.Tick,
            Sub()
                Dim arriba = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
                If arriba Is Nothing OrElse arriba Is ultimo Then Exit Sub
                ultimo = arriba
                textos.Add(TextoDe(arriba))
                Dim respuesta = If(textos.Count <= respuestas.Length, respuestas(textos.Count - 1), Nothing)
                If respuesta Is Nothing Then arriba.DialogResult = DialogResult.OK Else respuesta(arriba)
            End Sub
        reloj.Start()
        Try
            accion()
        Finally
            reloj.Stop()
            reloj.Dispose()
        End Try
        Return textos
    End Function

    Friend ReadOnly Si As Action(Of Form) = Sub(f) f.DialogResult = DialogResult.Yes

    ''' <summary>Texto de un MsgBox (campo privado del formulario de Mono) o título del diálogo.</summary>
    Private Function TextoDe(f As Form) As String
        Dim campo = f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        If campo IsNot Nothing Then Return CStr(campo.GetValue(f))
        Return f.Text
    End Function

    ''' <summary>Rellena y acepta el diálogo Nuevo Proyecto.</summary>
    Friend Function Proyecto(nombre As String, ruta As String, aportaciones As String) As Action(Of Form)
        Return Sub(f)
                   Dim dlg = DirectCast(f, NuevoProy)
                   dlg.TB_NomProyecto.Text = nombre
                   dlg.TB_Path.Text = ruta
                   dlg.TB_Aport.Text = aportaciones
                   ' El clic se encola: el MsgBox que abra no corre dentro del Tick.
                   dlg.BeginInvoke(New Action(AddressOf dlg.BT_Crear.PerformClick))
               End Sub
    End Function

    Friend Function CarpetaNueva() As String
        Dim ruta = Path.Combine(Path.GetTempPath, "mashwin_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(ruta)
        Return ruta
    End Function

    ''' <summary>
    ''' Archivo de aportaciones: 3 líneas libres, número de series, nombres, y año, mes y un valor
    ''' por serie (CRLF). Empieza en septiembre y acaba en octubre, para que se recorte.
    ''' </summary>
    Friend Function EscribeAportaciones(carpeta As String, nombres As String(), anios As Integer) As String
        Dim sb As New StringBuilder
        sb.Append("Aportaciones de prueba" & vbCrLf & "hm3/mes" & vbCrLf & "" & vbCrLf)
        sb.Append(nombres.Length & vbCrLf)
        sb.Append("AÑO" & vbTab & "MES" & vbTab & String.Join(vbTab, nombres) & vbCrLf)
        Dim azar As New Random(7)
        Dim filas As New List(Of Integer())
        filas.Add({1970, 9})
        For a = 0 To anios - 1
            For m = 0 To 11
                filas.Add({1970 + a + If(m >= 3, 1, 0), (m + 9) Mod 12 + 1})
            Next
        Next
        filas.Add({1970 + anios, 10})
        For Each f In filas
            sb.Append(f(0) & vbTab & f(1))
            For s = 0 To nombres.Length - 1
                Dim estacional = 10 + 8 * Math.Cos((f(1) - 2) * Math.PI / 6)
                sb.Append(vbTab & (estacional * (s + 1) * (0.6 + 0.8 * azar.NextDouble)).ToString("0.00", Globalization.CultureInfo.InvariantCulture))
            Next
            sb.Append(vbCrLf)
        Next
        Dim ruta = Path.Combine(carpeta, "aportaciones.txt")
        File.WriteAllText(ruta, sb.ToString, Encoding.Default)
        Return ruta
    End Function

    ''' <summary>Crea un proyecto por el menú Nuevo Proyecto; devuelve la carpeta del proyecto.</summary>
    Friend Function CreaProyecto(nombre As String, Optional series As String() = Nothing, Optional anios As Integer = 3) As String
        Dim trabajo = CarpetaNueva()
        Dim aport = EscribeAportaciones(trabajo, If(series, {"S1", "S2", "S3"}), anios)
        Arranca()
        ConDialogos(Sub() Principal.NuevoProyectoToolStripMenuItem.PerformClick(), Proyecto(nombre, trabajo, aport))
        Return Path.Combine(trabajo, nombre)
    End Function

    ''' <summary>Control del nodo seleccionado del árbol.</summary>
    Friend Function Pantalla(Of T)() As T
        Return Principal.SplitContainer1.Panel2.Controls.OfType(Of T).Last(Function(c) CType(CObj(c), Control).Visible)
    End Function

    ''' <summary>Marca las series de índices dados y pulsa Siguiente en SeleccionSeries.</summary>
    Friend Sub SeleccionaSeries(ParamArray indices() As Integer)
        Principal.TreeView1.SelectedNode = Principal.TreeView1.Nodes(0)
        Dim sel = Pantalla(Of MASHwin2_0._2_Modulos.SeleccionSeries)()
        For Each i In indices
            sel.CLB_Series.SetItemChecked(i, True)
        Next
        sel.BT_Next.PerformClick()
    End Sub

    ''' <summary>Abre un proyecto por el camino del argumento de línea de comandos y del menú.</summary>
    Friend Sub AbreProyecto(rutaMsw As String)
        Arranca()
        Dim f = Principal
        GetType(Form1).GetField("_pathBdMash", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(f, rutaMsw)
        ConDialogos(Sub() GetType(Form1).GetMethod("CargarProyecto", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, Nothing))
    End Sub

    ''' <summary>Renombra un nodo como al editar su etiqueta: el evento AfterLabelEdit y el texto nuevo.</summary>
    Friend Sub Renombra(nodo As TreeNode, texto As String)
        Principal.TreeView1.SelectedNode = nodo
        GetType(TreeView).GetMethod("OnAfterLabelEdit", BindingFlags.NonPublic Or BindingFlags.Instance).
            Invoke(Principal.TreeView1, {New NodeLabelEditEventArgs(nodo, texto)})
        nodo.Text = texto
    End Sub

    Friend Function Consulta(rutaMsw As String, sql As String) As DataTable
        Dim bd As New EditorBda(rutaMsw, 0)
        bd.AbrirBda()
        Dim dt = bd.DtConsultaBd(sql)
        bd.CerrarBda()
        Return dt
    End Function

    ''' <summary>Nombres de todos los nodos del árbol, en orden, con su nivel.</summary>
    Friend Function Arbol() As List(Of String)
        Dim lista As New List(Of String)
        Dim recorre As Action(Of TreeNodeCollection) = Nothing
        recorre = Sub(nodos)
                      For Each n As TreeNode In nodos
                          lista.Add(n.Level & " " & n.Text)
                          recorre(n.Nodes)
                      Next
                  End Sub
        recorre(Principal.TreeView1.Nodes)
        Return lista
    End Function

End Module
