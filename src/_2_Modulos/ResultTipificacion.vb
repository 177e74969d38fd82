Namespace _2_Modulos
''' <summary>
''' Informes de la tipificación (pasos 3M y 3A). El botón siguiente crea la calibración en una
''' subcarpeta nueva, con una copia de las series tipificadas que lee el paso 04.
''' </summary>
Public Class ResultTipificacion

    Property VectNames As String()
    Property MyControlGlobal As ControlGlobal
    ''' <summary>"mensual" o "anual" (cualquier otro valor se trata como anual).</summary>
    Property Escala As String = ""
    ''' <summary>Número de intervalos del correlograma; pasa a la calibración.</summary>
    Property IntCorr As Integer
    ''' <summary>Ajuste de Fourier de medias y desviaciones (solo mensual).</summary>
    Property Fourier As Boolean = False

    Private _ruta As String = ""
    Private ReadOnly _archivos As New List(Of String) ' un archivo por cada entrada del ComboBox1

    ''' <summary>
    ''' Se llama con el nodo de este control ya seleccionado y con Escala y Fourier asignados.
    ''' </summary>
    Public Sub ResultTipificacion_Load()
        _ruta = MyControlGlobal.DiccionarioRutas(Form1.TreeView1.SelectedNode.Tag)
        ComboBox1.Items.Clear()
        _archivos.Clear()

        Select Case Escala
            Case "mensual"
                LB_Titulo.Text = "Resultados de la tipificación mensual"
                Informe("Correlogramas y matrices de correlación cruzada de las series tipificadas", "Atctipmn.res")
                Informe("Series mensuales tipificadas", "QTIP-MN.$$$")
                If Fourier Then
                    Informe("Análisis de Fourier de las medias y desviaciones típicas", "Fourierm.res")
                    Informe("Medias y desviaciones típicas ajustadas por Fourier", "MDYDTFOU.$$$")
                End If
            Case Else
                LB_Titulo.Text = "Resultados de la tipificación anual"
                Informe("Correlogramas y matrices de correlación cruzada de las series tipificadas", "Atctipan.res")
                Informe("Series anuales tipificadas", "QTIP-AN.$$$")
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
        MyControlGlobal.Excel_New(_ruta, _archivos.ToArray, "Result_Tipificación")
        BT_Excel.Enabled = True
    End Sub

    ''' <summary>
    ''' Crea la calibración (nivel 7) en la subcarpeta "Calib" más el primer número libre y copia allí
    ''' la serie tipificada. Opc_Indice: 0 mensual, 1 anual.
    ''' </summary>
    Private Sub BT_Next_Click(sender As Object, e As EventArgs) Handles BT_Next.Click
        Dim padre As TreeNode = Form1.TreeView1.SelectedNode
        Dim nombre As String = String.Format("Calibración {0}", padre.Nodes.Count + 1)
        Dim carpeta As String = AñadePasoEnCarpeta(MyControlGlobal, padre, CreaCalibracion(), 7, If(Escala = "mensual", 0, 1), "Calib", nombre)
        If carpeta Is Nothing Then Exit Sub
        Dim serie As String = If(Escala = "mensual", "QTIP-MN.$$$", "QTIP-AN.$$$")
        IO.File.Copy(IO.Path.Combine(_ruta, serie), IO.Path.Combine(carpeta, serie), True)
    End Sub

    ''' <summary>
    ''' Rehace las calibraciones guardadas bajo el nodo seleccionado (el de este control).
    ''' </summary>
    Public Sub InfoDesdeBd()
        Dim padre As TreeNode = Form1.TreeView1.SelectedNode
        For Each fila As DataRow In NodosGuardados(MyControlGlobal, padre, 7)
            Dim calib As Calibracion = CreaCalibracion()
            AñadePantalla(MyControlGlobal, padre, calib, Guid.Parse(CStr(fila("Id_nodo"))), RutaGuardada(MyControlGlobal, padre, fila), CStr(fila("Nombre_Nodo")), 7)
            calib.InfoDesdeBd()
        Next
    End Sub

    ''' <summary>
    ''' Sus propiedades van antes de colocarla en el panel, porque su Load lee VectNames y Escala.
    ''' </summary>
    Private Function CreaCalibracion() As Calibracion
        Return New Calibracion With {
            .VectNames = VectNames,
            .Escala = Escala,
            .IntCorr = IntCorr,
            .Fourier = Fourier,
            .MyControlGlobal = New ControlGlobal(MyControlGlobal.DiccionarioRutas, MyControlGlobal.DiccionarioControles, MyControlGlobal.BdMash)}
    End Function
End Class
End Namespace
