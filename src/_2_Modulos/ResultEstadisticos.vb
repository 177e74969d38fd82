Imports System.IO

Namespace _2_Modulos
''' <summary>
''' Informes del paso 01 (análisis estadístico de las series históricas) de su escala. El botón
''' siguiente crea la normalización de la misma escala, en una subcarpeta nueva.
''' </summary>
Public Class ResultEstadisticos

    Property VectNames As String()
    Property MyControlGlobal As ControlGlobal
    ''' <summary>"mensual" o "anual" (cualquier otro valor se trata como anual).</summary>
    Property Escala As String = ""
    ''' <summary>False cuando no se dieron umbrales: no hay informes de sequías ni de almacenamiento.</summary>
    Property Umbrales As Boolean = True

    Private _ruta As String = ""
    Private ReadOnly _archivos As New List(Of String) ' un archivo por cada entrada del ComboBox1

    ''' <summary>
    ''' Se llama con el nodo de este control ya seleccionado y con Escala y Umbrales asignados.
    ''' </summary>
    Public Sub ResultEstadMens_Load()
        _ruta = MyControlGlobal.DiccionarioRutas(Form1.TreeView1.SelectedNode.Tag)
        ComboBox1.Items.Clear()
        _archivos.Clear()

        Select Case Escala
            Case "mensual"
                LB_Titulo.Text = "Resultados del análisis estadístico mensual"
                Informe("Estadísticos de las series mensuales", "Estqmhis.res")
                Informe("Correlogramas de las series mensuales", "Atcqmhis.res")
                Informe("Matrices de correlación cruzada de las series mensuales", "Ccrqmhis.res")
                If Umbrales Then
                    Informe("Análisis de sequías de las series mensuales", "Seqqmhis.res")
                    Informe("Análisis de almacenamiento de las series mensuales", "Almqmhis.res")
                End If
            Case Else
                LB_Titulo.Text = "Resultados del análisis estadístico anual"
                Informe("Estadísticos de las series anuales", "Estqahis.res")
                Informe("Correlogramas de las series anuales", "Atcqahis.res")
                Informe("Matrices de correlación cruzada de las series anuales", "Ccrqahis.res")
                If Umbrales Then
                    Informe("Análisis de sequías de las series anuales", "Seqqahis.res")
                    Informe("Análisis de almacenamiento de las series anuales", "Almqahis.res")
                End If
        End Select

        AnchoDesplegable(ComboBox1)
        ' Provoca SelectedIndexChanged, que muestra el primer informe
        ComboBox1.SelectedIndex = 0
    End Sub

    Private Sub Informe(texto As String, archivo As String)
        ComboBox1.Items.Add(texto)
        _archivos.Add(archivo)
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        If ComboBox1.SelectedIndex < 0 Then Exit Sub
        RichTextBox1.Text = LeeInforme(_ruta, _archivos(ComboBox1.SelectedIndex))
    End Sub

    Private Sub BT_Excel_Click(sender As Object, e As EventArgs) Handles BT_Excel.Click
        BT_Excel.Enabled = False
        MyControlGlobal.Excel_New(_ruta, _archivos.ToArray, "Result_Estadísticos")
        BT_Excel.Enabled = True
    End Sub

    ''' <summary>
    ''' Crea la normalización (nivel 3) en la subcarpeta "Norm" más el primer número libre; la
    ''' pantalla copia allí la serie de la opción de modelación. Opc_Indice: 0 mensual, 1 anual.
    ''' </summary>
    Private Sub BT_Next_Click(sender As Object, e As EventArgs) Handles BT_Next.Click
        Dim padre As TreeNode = Form1.TreeView1.SelectedNode
        Dim indice As Integer = If(Escala = "mensual", 0, 1)
        Dim nombre As String = String.Format("Normalización {0}", padre.Nodes.Count + 1)
        AñadePasoEnCarpeta(MyControlGlobal, padre, CreaNormalizacion(indice), 3, indice, "Norm", nombre)
    End Sub

    ''' <summary>
    ''' Rehace las normalizaciones guardadas bajo el nodo seleccionado (el de este control).
    ''' </summary>
    Public Sub InfoDesdeBd()
        Dim padre As TreeNode = Form1.TreeView1.SelectedNode
        For Each fila As DataRow In NodosGuardados(MyControlGlobal, padre, 3)
            Dim pantalla As UserControl = CreaNormalizacion(Convert.ToInt32(fila("Opc_Indice")))
            AñadePantalla(MyControlGlobal, padre, pantalla, Guid.Parse(CStr(fila("Id_nodo"))), RutaGuardada(MyControlGlobal, padre, fila), CStr(fila("Nombre_Nodo")), 3)
            If TypeOf pantalla Is NormalizacionAnual Then
                DirectCast(pantalla, NormalizacionAnual).InfoDesdeBd()
            Else
                DirectCast(pantalla, NormalizacionMens).InfoDesdeBd()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Normalización mensual (indice 0) o anual (1), con sus propiedades puestas antes de colocarla
    ''' en el panel, porque su Load lee VectNames.
    ''' </summary>
    Private Function CreaNormalizacion(indice As Integer) As UserControl
        Dim cg As New ControlGlobal(MyControlGlobal.DiccionarioRutas, MyControlGlobal.DiccionarioControles, MyControlGlobal.BdMash)
        If indice = 1 Then
            Return New NormalizacionAnual With {.VectNames = VectNames, .MyControlGlobal = cg}
        End If
        Return New NormalizacionMens With {.VectNames = VectNames, .MyControlGlobal = cg}
    End Function
End Class

''' <summary>
''' Lo común a las cuatro pantallas de resultados (ResultEstadisticos, ResultNormalizacion,
''' ResultTipificacion y ResultCalibracion): lectura de informes y alta de los nodos hijos.
''' </summary>
Friend Module ResultComun

    ''' <summary>
    ''' Texto del informe, o el aviso de que no existe. Un error de lectura se muestra como texto.
    ''' </summary>
    Friend Function LeeInforme(ruta As String, archivo As String) As String
        Dim arch As String = Path.Combine(ruta, archivo)
        If Not File.Exists(arch) Then Return My.Resources.Result_NoArchivo
        Try
            Return My.Computer.FileSystem.ReadAllText(arch, System.Text.Encoding.Default)
        Catch ex As Exception
            Return ex.ToString
        End Try
    End Function

    ''' <summary>
    ''' Ensancha solo la lista desplegable hasta el texto más largo, nunca por debajo del ancho del cuadro.
    ''' </summary>
    Friend Sub AnchoDesplegable(combo As ComboBox)
        Dim ancho As Integer = combo.Width
        Using g As Graphics = combo.CreateGraphics()
            For Each item As Object In combo.Items
                ancho = Math.Max(ancho, CInt(g.MeasureString(CStr(item), combo.Font).Width))
            Next
        End Using
        combo.DropDownWidth = ancho
    End Sub

    ''' <summary>
    ''' Guarda el nodo nuevo en MW_Esquema, con los valores como parámetros. False si falla (el
    ''' error ya se ha mostrado).
    ''' </summary>
    Friend Function GuardaNodo(cg As ControlGlobal, padre As TreeNode, id As Guid, nivel As Integer,
                               indice As Integer, cadena As String, nombre As String) As Boolean
        cg.BdMash.AbrirBda()
        Dim correcto As Boolean = cg.BdMash.InsertSql2(
            "INSERT INTO MW_Esquema(Id_nodo, Id_Parent, Nivel, Opc_Indice, Opc_Cadena, Nombre_Nodo) VALUES (?, ?, ?, ?, ?, ?)",
            id.ToString, padre.Tag.ToString, nivel, indice, cadena, nombre)
        cg.BdMash.CerrarBda()
        Return correcto
    End Function

    ''' <summary>
    ''' Filas de MW_Esquema del nivel dado cuyo padre es el nodo indicado, en el orden en que se
    ''' guardaron. La consulta no lleva valores: el filtro se hace aquí.
    ''' </summary>
    Friend Function NodosGuardados(cg As ControlGlobal, padre As TreeNode, nivel As Integer) As List(Of DataRow)
        cg.BdMash.AbrirBda()
        Dim dt As DataTable = cg.BdMash.DtConsultaBd("SELECT MW_Esquema.* FROM MW_Esquema;", False)
        cg.BdMash.CerrarBda()

        Dim filas As New List(Of DataRow)
        If dt Is Nothing Then Return filas
        For Each fila As DataRow In dt.Rows
            Dim idPadre As Guid
            If Convert.ToInt32(fila("Nivel")) = nivel AndAlso Guid.TryParse(fila("Id_parent").ToString, idPadre) _
                AndAlso idPadre = CType(padre.Tag, Guid) Then
                filas.Add(fila)
            End If
        Next
        Return filas
    End Function

    ''' <summary>
    ''' Primera subcarpeta libre de la carpeta dada: el prefijo más el primer número sin carpeta.
    ''' </summary>
    Friend Function CarpetaLibre(ruta As String, prefijo As String) As String
        Dim n As Integer = 1
        Do While Directory.Exists(Path.Combine(ruta, prefijo & n))
            n += 1
        Loop
        Return prefijo & n
    End Function

    ''' <summary>
    ''' Guarda y coloca el paso hijo en una subcarpeta nueva de la carpeta del padre (CarpetaLibre),
    ''' para que los pasos hermanos no se pisen los archivos. El nombre de la subcarpeta queda en
    ''' Opc_Cadena para rehacer la ruta al abrir el proyecto. Devuelve la ruta de la subcarpeta, o
    ''' Nothing si no se pudo guardar el nodo.
    ''' </summary>
    Friend Function AñadePasoEnCarpeta(cg As ControlGlobal, padre As TreeNode, pantalla As UserControl, nivel As Integer,
                                       indice As Integer, prefijo As String, nombre As String) As String
        Dim ruta As String = cg.DiccionarioRutas(padre.Tag)
        Dim carpeta As String = CarpetaLibre(ruta, prefijo)
        Dim id As Guid = Guid.NewGuid
        If Not GuardaNodo(cg, padre, id, nivel, indice, carpeta, nombre) Then Return Nothing
        ruta = Path.Combine(ruta, carpeta)
        Directory.CreateDirectory(ruta)
        AñadePantalla(cg, padre, pantalla, id, ruta, nombre, nivel)
        Return ruta
    End Function

    ''' <summary>
    ''' Carpeta de un paso guardado: la subcarpeta de su Opc_Cadena dentro de la del padre. Vacía
    ''' (proyectos anteriores) deja la carpeta del padre.
    ''' </summary>
    Friend Function RutaGuardada(cg As ControlGlobal, padre As TreeNode, fila As DataRow) As String
        Return Path.Combine(cg.DiccionarioRutas(padre.Tag), fila("Opc_Cadena").ToString)
    End Function

    ''' <summary>
    ''' Coloca en el panel la pantalla hija, con todas sus propiedades ya puestas (su Load salta al
    ''' asignar Parent, con el nodo padre seleccionado: Validacion lee la fila de ese nodo). Después
    ''' la registra en los dos diccionarios y añade y selecciona su nodo (nivel n: imágenes 2n y 2n+1).
    ''' </summary>
    Friend Sub AñadePantalla(cg As ControlGlobal, padre As TreeNode, pantalla As UserControl, id As Guid,
                             ruta As String, nombre As String, nivel As Integer)
        ' Al rehacer varias ramas la selección quedó en la rama anterior
        Form1.TreeView1.SelectedNode = padre
        pantalla.Parent = Form1.SplitContainer1.Panel2
        pantalla.Dock = DockStyle.Fill

        cg.DiccionarioControles.Add(id, pantalla)
        cg.DiccionarioRutas.Add(id, ruta)

        Dim nodo As TreeNode = padre.Nodes.Add(nombre)
        nodo.Tag = id
        nodo.ImageIndex = 2 * nivel
        nodo.SelectedImageIndex = 2 * nivel + 1
        Form1.TreeView1.ExpandAll()
        Form1.TreeView1.SelectedNode = nodo
    End Sub
End Module
End Namespace
