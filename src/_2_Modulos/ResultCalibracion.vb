Namespace _2_Modulos
''' <summary>
''' Informes de la calibración (paso 04; archivos "mn" en mensual, "an" en anual). El botón
''' siguiente crea la validación en una subcarpeta nueva.
''' </summary>
Public Class ResultCalibracion

    Property VectNames As String()
    Property MyControlGlobal As ControlGlobal
    ''' <summary>"mensual" o "anual" (cualquier otro valor se trata como anual).</summary>
    Property Escala As String = ""
    Property IntCorr As Integer
    Property Fourier As Boolean = False
    ''' <summary>1 con desagregación espacial de Lane (estaciones principales y secundarias).</summary>
    Property DesEspacial As Integer
    Property DesTemporal As Integer
    ''' <summary>1 AR(1), 2 AR(2), 3 ARMA(1,1).</summary>
    Property ModeloArma As Integer

    Private _ruta As String = ""
    Private ReadOnly _archivos As New List(Of String) ' un archivo por cada entrada del ComboBox1

    ''' <summary>
    ''' Se llama con el nodo de este control ya seleccionado y con Escala, DesEspacial y
    ''' ModeloArma asignados.
    ''' </summary>
    Public Sub ResultCalibracion_Load()
        _ruta = MyControlGlobal.DiccionarioRutas(Form1.TreeView1.SelectedNode.Tag)
        ComboBox1.Items.Clear()
        _archivos.Clear()

        Dim modelo As String
        Select Case ModeloArma
            Case 1 : modelo = "AR(1)"
            Case 2 : modelo = "AR(2)"
            Case Else : modelo = "ARMA(1,1)"
        End Select

        Select Case Escala
            Case "mensual"
                LB_Titulo.Text = String.Format("Resultados de la calibración mensual - Modelo {0}", modelo)
                Informe("Parámetros del modelo ARMA", "Arma-mn.$$$")
                If DesEspacial = 1 Then Informe("Parámetros de la desagregación espacial (Lane)", "Dsgespmn.res")
                Informe("Análisis de los residuos del modelo", "Resqmcal.res")
                Informe("Series mensuales de residuos", "Residuos-mn.$$$")
            Case Else
                LB_Titulo.Text = String.Format("Resultados de la calibración anual - Modelo {0}", modelo)
                Informe("Parámetros del modelo ARMA", "Arma-an.$$$")
                If DesEspacial = 1 Then Informe("Parámetros de la desagregación espacial (Lane)", "Dsgespan.res")
                Informe("Análisis de los residuos del modelo", "Resqacal.res")
                Informe("Series anuales de residuos", "Residuos-an.$$$")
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
        MyControlGlobal.Excel_New(_ruta, _archivos.ToArray, "Result_Calibración")
        BT_Excel.Enabled = True
    End Sub

    ''' <summary>
    ''' Crea la validación (nivel 9) en la subcarpeta "Valid" más el primer número libre; Validacion
    ''' lee sus datos de las carpetas de sus antecesores. Opc_Indice: 0 mensual, 1 anual.
    ''' </summary>
    Private Sub BT_Next_Click(sender As Object, e As EventArgs) Handles BT_Next.Click
        Dim padre As TreeNode = Form1.TreeView1.SelectedNode
        Dim nombre As String = String.Format("Validación {0}", padre.Nodes.Count + 1)
        AñadePasoEnCarpeta(MyControlGlobal, padre, CreaValidacion(), 9, If(Escala = "mensual", 0, 1), "Valid", nombre)
    End Sub

    ''' <summary>
    ''' Rehace las validaciones guardadas bajo el nodo seleccionado (el de este control).
    ''' </summary>
    Public Sub InfoDesdeBd()
        Dim padre As TreeNode = Form1.TreeView1.SelectedNode
        For Each fila As DataRow In NodosGuardados(MyControlGlobal, padre, 9)
            Dim valid As Validacion = CreaValidacion()
            AñadePantalla(MyControlGlobal, padre, valid, Guid.Parse(CStr(fila("Id_nodo"))), RutaGuardada(MyControlGlobal, padre, fila), CStr(fila("Nombre_Nodo")), 9)
            valid.InfoDesdeBd()
        Next
    End Sub

    ''' <summary>
    ''' Todas sus propiedades van antes de colocarla en el panel: su Load las lee y, con
    ''' DesEspacial = 1, lee las estaciones principales de la fila del nodo seleccionado (este).
    ''' </summary>
    Private Function CreaValidacion() As Validacion
        Return New Validacion With {
            .VectNames = VectNames,
            .Escala = Escala,
            .IntCorr = IntCorr,
            .Fourier = Fourier,
            .DesEspacial = DesEspacial,
            .ModeloArma = ModeloArma,
            .MyControlGlobal = New ControlGlobal(MyControlGlobal.DiccionarioRutas, MyControlGlobal.DiccionarioControles, MyControlGlobal.BdMash)}
    End Function
End Class
End Namespace
