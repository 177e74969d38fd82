Imports System.Globalization
Imports System.Reflection
Imports System.Text
Imports MASHwin2_0._2_Modulos

''' <summary>
''' Ayudas de las pruebas de cálculo: cada una rellena una pantalla como lo haría el usuario y pulsa
''' su botón de cálculo (que lanza mash.exe), y leen los archivos que se comparan.
''' </summary>
Friend Module AyudasCalculo

    Friend ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture

    ''' <summary>Clic del ratón: los botones de opción de las pantallas atienden a MouseClick.</summary>
    Friend Sub ClicRaton(c As Control)
        If TypeOf c Is RadioButton Then DirectCast(c, RadioButton).PerformClick()
        GetType(Control).GetMethod("OnMouseClick", BindingFlags.NonPublic Or BindingFlags.Instance).
            Invoke(c, {New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0)})
    End Sub

    Friend Sub Selecciona(nodo As TreeNode)
        Principal.TreeView1.SelectedNode = nodo
    End Sub

    ''' <summary>Proyecto con una opción de modelación de las series dadas, seleccionada.</summary>
    Friend Function ProyectoConSeries(nombre As String, anios As Integer, ParamArray indices() As Integer) As String
        Dim carpeta = CreaProyecto(nombre, anios:=anios)
        ConDialogos(Sub() SeleccionaSeries(indices))
        Return carpeta
    End Function

    Friend Function Estadisticos(anual As Boolean, ParamArray umbrales() As String) As List(Of String)
        Dim op = Pantalla(Of OpModelacion)()
        ClicRaton(If(anual, op.RB_Anual, op.RB_Mens))
        For Each u In umbrales
            op.DG_Umbrales.Rows(op.DG_Umbrales.Rows.Add()).Cells(0).Value = u
        Next
        Return ConDialogos(Sub() op.BT_Next.PerformClick())
    End Function

    ''' <summary>Asigna la función (índice de la lista) a todas las estaciones y normaliza.</summary>
    Friend Function NormalizaMensual(funcion As Integer) As List(Of String)
        Pantalla(Of ResultEstadisticos)().BT_Next.PerformClick()
        Dim nm = Pantalla(Of NormalizacionMens)()
        For i = 0 To nm.LB_Estac.Items.Count - 1
            nm.LB_Estac.SetSelected(i, True)
        Next
        nm.ComboBox1.SelectedIndex = funcion
        Dim textos = ConDialogos(Sub() nm.BT_Asignar.PerformClick())
        textos.AddRange(ConDialogos(Sub() nm.BT_Next.PerformClick()))
        Return textos
    End Function

    Friend Function NormalizaAnual(funcion As Integer, Optional crear As Boolean = True) As List(Of String)
        If crear Then Pantalla(Of ResultEstadisticos)().BT_Next.PerformClick()
        Dim na = Pantalla(Of NormalizacionAnual)()
        For i = 0 To na.LB_Estac.Items.Count - 1
            na.LB_Estac.SetSelected(i, True)
        Next
        na.ComboBox1.SelectedIndex = funcion
        Dim textos = ConDialogos(Sub() na.BT_Asignar.PerformClick())
        textos.AddRange(ConDialogos(Sub() na.BT_Next.PerformClick()))
        Return textos
    End Function

    Friend Function Tipifica(retardos As String, fourier As Boolean, Optional porcentaje As String = "100", Optional crear As Boolean = True) As List(Of String)
        If crear Then Pantalla(Of ResultNormalizacion)().BT_Next.PerformClick()
        Dim tp = Pantalla(Of Tipificacion)()
        tp.TB_Correlograma.Text = retardos
        If tp.GroupBox1.Enabled Then ClicRaton(If(fourier, tp.RB_Fourier, tp.RB_SinFourier))
        tp.TB_Periodograma.Text = porcentaje
        Return ConDialogos(Sub() tp.BT_Next.PerformClick())
    End Function

    ''' <summary>
    ''' Calibra el modelo (RB_AR, RB_AR2 o RB_ARMA) desde la tipificación seleccionada; con
    ''' principal, las demás estaciones de secundarias se asignan a ella (Lane).
    ''' </summary>
    Friend Function Calibra(modelo As String, Optional principal As Integer = -1, Optional asignar As Boolean = True, Optional crear As Boolean = True) As List(Of String)
        If crear Then Pantalla(Of ResultTipificacion)().BT_Next.PerformClick()
        Dim ca = Pantalla(Of Calibracion)()
        ClicRaton(CType(ca.GroupBox1.Controls(modelo), RadioButton))
        If principal >= 0 Then
            ca.CB_Espacial.Checked = True
            ca.CLB_Principales.SetItemChecked(principal, True)
            ca.CLB_Principales.SelectedIndex = principal
            ca.CB_principales.SelectedIndex = 0
            If asignar Then AsignaSecundarias(ca)
        End If
        Return ConDialogos(Sub() ca.BT_Next.PerformClick())
    End Function

    ''' <summary>Pasa una a una las estaciones sin asignar a la principal elegida.</summary>
    Friend Sub AsignaSecundarias(ca As Calibracion)
        Do While ca.LB_Sin.Items.Count > 0
            ca.LB_Sin.ClearSelected()
            ca.LB_Sin.SetSelected(0, True)
            ca.Button1.PerformClick()
        Loop
    End Sub

    ''' <summary>Valida desde la calibración seleccionada, con caudal previo 10.5 en todas.</summary>
    Friend Function Valida(series As String, longitud As String, Optional crear As Boolean = True) As List(Of String)
        If crear Then Pantalla(Of ResultCalibracion)().BT_Next.PerformClick()
        Dim va = Pantalla(Of Validacion)()
        For Each fila As DataGridViewRow In va.DG_caudales.Rows
            For c = 1 To va.DG_caudales.Columns.Count - 1
                ' Al mostrarse la celda (CellFormatting) se desbloquean las que piden valor.
                Dim mostrada = fila.Cells(c).FormattedValue
                If Not fila.Cells(c).ReadOnly Then fila.Cells(c).Value = 10.5
            Next
        Next
        va.TB_NumSeries.Text = series
        va.TB_LongSeries.Text = longitud
        va.TB_LongCalent.Text = "2"
        Return ConDialogos(Sub() va.BT_Next.PerformClick())
    End Function

    ''' <summary>Líneas de un archivo (CRLF o LF), sin la vacía del final.</summary>
    Friend Function Lineas(ruta As String) As String()
        Return File.ReadAllText(ruta, Encoding.Default).TrimEnd(vbCr, vbLf).Split(vbLf).Select(Function(l) l.TrimEnd(vbCr)).ToArray
    End Function

    ''' <summary>Números de una línea separada por tabuladores (los que lo son).</summary>
    Friend Function Numeros(linea As String) As Double()
        Dim v As Double
        Return linea.Split(vbTab).Where(Function(c) Double.TryParse(c, NumberStyles.Float, Inv, v)).
            Select(Function(c) Double.Parse(c, Inv)).ToArray
    End Function

    ''' <summary>Columna de una serie (fila de datos desde la línea dada; columna de la estación).</summary>
    Friend Function Columna(lineas As String(), desde As Integer, col As Integer) As Double()
        Return lineas.Skip(desde).Select(Function(l) Double.Parse(l.Split(vbTab)(col), Inv)).ToArray
    End Function

    ''' <summary>Filas que siguen a la línea de sección dada (p. ej. "MATRIZ A1").</summary>
    Friend Function Matriz(lineas As String(), seccion As String, filas As Integer) As Double()()
        Dim i = Array.IndexOf(lineas, seccion)
        Return lineas.Skip(i + 1).Take(filas).Select(Function(l) Numeros(l)).ToArray
    End Function

    ''' <summary>Momento (1/T) suma x(t+k) y(t), como los del modelo ARMA.</summary>
    Friend Function Momento(x As Double(), y As Double(), k As Integer) As Double
        Return Enumerable.Range(0, x.Length - k).Sum(Function(t) x(t + k) * y(t)) / x.Length
    End Function

    Friend Function Autocorrelacion(x As Double(), k As Integer) As Double
        Dim m = x.Average
        Return Enumerable.Range(0, x.Length - k).Sum(Function(t) (x(t) - m) * (x(t + k) - m)) / x.Sum(Function(v) (v - m) ^ 2)
    End Function

    Friend Function Media(x As IEnumerable(Of Double)) As Double
        Return x.Average
    End Function

    Friend Function DesvTip(x As IEnumerable(Of Double)) As Double
        Dim m = x.Average
        Return Math.Sqrt(x.Sum(Function(v) (v - m) ^ 2) / (x.Count - 1))
    End Function

    ''' <summary>Los textos que muestra la pantalla de resultados para cada informe de su lista.</summary>
    Friend Function Informes(combo As ComboBox, texto As RichTextBox) As List(Of String)
        Dim lista As New List(Of String)
        For i = 0 To combo.Items.Count - 1
            combo.SelectedIndex = i
            lista.Add(texto.Text)
        Next
        Return lista
    End Function

End Module
