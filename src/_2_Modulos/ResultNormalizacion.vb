Namespace _2_Modulos
''' <summary>
''' Informes de la normalización (pasos 2M y 2A). El botón siguiente crea una tipificación en una
''' subcarpeta nueva, porque Tipificacion copia en su carpeta las series normalizadas de esta.
''' </summary>
Public Class ResultNormalizacion

    Property VectNames As String()
    Property MyControlGlobal As ControlGlobal
    ''' <summary>"mensual" o "anual" (cualquier otro valor se trata como anual).</summary>
    Property Escala As String = ""

    Private _ruta As String = ""
    Private ReadOnly _archivos As New List(Of String) ' un archivo por cada entrada del ComboBox1

    ''' <summary>
    ''' Se llama con el nodo de este control ya seleccionado y con Escala asignada.
    ''' </summary>
    Public Sub ResultNormMens_Load()
        _ruta = MyControlGlobal.DiccionarioRutas(Form1.TreeView1.SelectedNode.Tag)
        ComboBox1.Items.Clear()
        _archivos.Clear()

        Select Case Escala
            Case "mensual"
                LB_Titulo.Text = "Resultados de la normalización mensual"
                Informe("Funciones de normalización y test de normalidad", "Estqnorm.res")
                Informe("Medias y desviaciones típicas mensuales de las series normalizadas", "MDTNORMN.$$$")
                Informe("Series mensuales normalizadas", "QNOR-MN.$$$")
            Case Else
                LB_Titulo.Text = "Resultados de la normalización anual"
                Informe("Funciones de normalización y estadísticos de las series normalizadas", "Estadqan.res")
                Informe("Medias y desviaciones típicas de las series normalizadas", "MDTNORAN.$$$")
                Informe("Series anuales normalizadas", "QNOR-AN.$$$")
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
        MyControlGlobal.Excel_New(_ruta, _archivos.ToArray, "Result_Normalización")
        BT_Excel.Enabled = True
    End Sub

    ''' <summary>
    ''' Crea la tipificación (nivel 5) en la subcarpeta "Tipif" más el primer número libre; el
    ''' nombre de la subcarpeta queda en Opc_Cadena para rehacer la ruta al abrir el proyecto.
    ''' </summary>
    Private Sub BT_Next_Click(sender As Object, e As EventArgs) Handles BT_Next.Click
        Dim padre As TreeNode = Form1.TreeView1.SelectedNode
        Dim nombre As String = String.Format("Tipificación {0}", padre.Nodes.Count + 1)
        AñadePasoEnCarpeta(MyControlGlobal, padre, CreaTipificacion(), 5, If(Escala = "mensual", 0, 1), "Tipif", nombre)
    End Sub

    ''' <summary>
    ''' Rehace las tipificaciones guardadas bajo el nodo seleccionado (el de este control).
    ''' </summary>
    Public Sub InfoDesdeBd()
        Dim padre As TreeNode = Form1.TreeView1.SelectedNode
        For Each fila As DataRow In NodosGuardados(MyControlGlobal, padre, 5)
            Dim tipif As Tipificacion = CreaTipificacion()
            AñadePantalla(MyControlGlobal, padre, tipif, Guid.Parse(CStr(fila("Id_nodo"))), RutaGuardada(MyControlGlobal, padre, fila), CStr(fila("Nombre_Nodo")), 5)
            tipif.InfoDesdeBd()
        Next
    End Sub

    ''' <summary>
    ''' Sus propiedades van antes de colocarla en el panel, porque su Load lee Escala.
    ''' </summary>
    Private Function CreaTipificacion() As Tipificacion
        Return New Tipificacion With {
            .VectNames = VectNames,
            .Escala = Escala,
            .MyControlGlobal = New ControlGlobal(MyControlGlobal.DiccionarioRutas, MyControlGlobal.DiccionarioControles, MyControlGlobal.BdMash)}
    End Function
End Class
End Namespace
