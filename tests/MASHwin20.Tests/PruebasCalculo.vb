Imports MASHwin2_0._2_Modulos

''' <summary>
''' Los trabajos "Calcular" de cada pantalla, que lanzan mash.exe, comprobados con cifras que se
''' deducen de la serie de entrada y con lo que muestra la pantalla siguiente.
''' </summary>
Public Class PruebasCalculo

    ''' <summary>
    ''' Builds a six-year project from S1, S2 and S3, then runs the statistics step monthly and
    ''' annually. It checks the files mash.exe writes against means, deviations and totals
    ''' recomputed from the input series.
    ''' </summary>
    <Fact>
    Public Sub EstadisticosMensualesYAnuales()
        ' ProyectoConSeries creates the project through the New Project dialog and selects S1..S3.
        ' The returned path is the project folder, and the first option's files go to its Rama1
        ' subfolder.
        Dim carpeta = ProyectoConSeries("Est", 6, 0, 1, 2)
        Dim rama = Path.Combine(carpeta, "Rama1")
        ' Un umbral fuera de 0..1 se rechaza y no se calcula nada.
        Assert.Equal({"El valor debe estar comprendido entre 0 y 1."}, Estadisticos(False, "1.5"))
        ' The missing Estqmhis.res shows that the rejected threshold stopped the run before
        ' mash.exe was started.
        Assert.False(File.Exists(Path.Combine(rama, "Estqmhis.res")))
        ' Row 0 is the row Estadisticos added with "1.5". Overwriting it reuses that row instead
        ' of adding a second threshold.
        Pantalla(Of OpModelacion)().DG_Umbrales.Rows(0).Cells(0).Value = "0.5"

        ' Next is pressed directly rather than through Estadisticos, which would click the monthly
        ' button again and add another row. An empty list means no message box opened.
        Assert.Empty(ConDialogos(Sub() Pantalla(Of OpModelacion)().BT_Next.PerformClick()))
        ' Arbol gives "level text", so the last node being a level-2 results node shows it was
        ' added under the statistics option.
        Assert.Equal("2 Resultados Est. 1", Arbol().Last)
        Dim res = Pantalla(Of ResultEstadisticos)()
        Dim textos = Informes(res.ComboBox1, res.RichTextBox1)
        Assert.Equal(5, textos.Count)
        ' Informes selects every combo entry, so each report is loaded from its file. The no-file
        ' resource text must not appear for any of them.
        Assert.DoesNotContain(MASHwin2_0.My.Resources.Result_NoArchivo, textos)

        ' Media y desviación típica de octubre de S2, de caudalem.dat.
        Dim caudalem = Lineas(Path.Combine(rama, "caudalem.dat"))
        ' Skip(5) drops the header lines. Column 1 is the month and column 3 is S2, because column
        ' 2 holds the first selected series, S1.
        Dim octubres = caudalem.Skip(5).Where(Function(l) l.Split(vbTab)(1) = "10").Select(Function(l) Double.Parse(l.Split(vbTab)(3), Inv)).ToArray
        Dim est = Lineas(Path.Combine(rama, "Estqmhis.res")).ToList
        ' Each station block opens with "ESTACIÓN<tab>name". The October row is two lines below
        ' it, and its first two numbers are the mean and the standard deviation.
        Dim oct = Numeros(est(est.IndexOf("ESTACIÓN" & vbTab & "S2") + 2))
        Assert.Equal(Media(octubres), oct(0), 3)
        ' DesvTip divides by n - 1, so the file must hold the sample standard deviation.
        Assert.Equal(DesvTip(octubres), oct(1), 3)

        ' Anual, sin umbrales: caudalea.dat con los totales del año hidrológico.
        ConDialogos(Sub() SeleccionaSeries(0, 1))
        ' The second option (Rama2) uses S1 and S2. Annual mode without thresholds must finish
        ' without any dialog.
        Assert.Empty(Estadisticos(True))
        Dim rama2 = Path.Combine(carpeta, "Rama2")
        Dim anual = Lineas(Path.Combine(rama2, "caudalea.dat"))
        Dim mensual = Lineas(Path.Combine(rama2, "caudalem.dat"))
        ' One data row per hydrological year: 6 rows plus 5 header lines gives 11.
        Assert.Equal(6 + 5, anual.Length)
        ' The first annual value of S2 is the sum of its first 12 monthly values. It sits in
        ' column 2 of caudalea.dat, which has no month column, but in column 3 of caudalem.dat.
        Assert.Equal(Columna(mensual, 5, 3).Take(12).Sum, Numeros(anual(5))(2), 2)
        res = Pantalla(Of ResultEstadisticos)()
        Assert.Equal(3, res.ComboBox1.Items.Count)
        ' Numeros drops the non-numeric name field, so filaS2(0) is the first figure of the S2
        ' row, its annual mean.
        Dim filaS2 = Numeros(Lineas(Path.Combine(rama2, "Estqahis.res")).First(Function(l) l.StartsWith("S2" & vbTab)))
        Assert.Equal(Media(Columna(anual, 5, 2)), filaS2(0), 3)
    End Sub

    ''' <summary>
    ''' Drives monthly and annual normalization, including the checks that every month and every
    ''' station has a function. It compares the normalized series and their statistics with Ln(Q+1)
    ''' and Q^0.5 computed here.
    ''' </summary>
    <Fact>
    Public Sub NormalizacionMensualYAnual()
        ' Indices 0 and 2 select S1 and S3, so column 3 of the monthly files is S3.
        Dim carpeta = ProyectoConSeries("Norm", 5, 0, 2)
        Dim msw = Path.Combine(carpeta, "Norm.msw")
        Dim rama = Path.Combine(carpeta, "Rama1")
        Estadisticos(False)

        ' Mensual: un mes sin función se rechaza.
        Pantalla(Of ResultEstadisticos)().BT_Next.PerformClick()
        Dim nm = Pantalla(Of NormalizacionMens)()
        nm.LB_Estac.SetSelected(0, True)
        nm.ComboBox1.SelectedIndex = 1
        ' Clearing one month's function cell must make Asignar refuse the whole assignment.
        nm.DG_funciones.Rows(4).Cells(0).Value = Nothing
        Assert.Equal({"Debe rellenar la función de todos los meses."}, ConDialogos(Sub() nm.BT_Asignar.PerformClick()))
        ' The same text that combo index 1 fills in is put back, so the assignment is accepted.
        nm.DG_funciones.Rows(4).Cells(0).Value = "Ln (Q+1)"
        Assert.Empty(ConDialogos(Sub() nm.BT_Asignar.PerformClick()))
        ' Falta la segunda estación.
        Assert.Equal({"Todas las estaciones no tienen sus funciones asignadas. Asignelas antes de continuar."}, ConDialogos(Sub() nm.BT_Next.PerformClick()))
        ' Only the second station is selected now, so it receives the same function as the first.
        nm.LB_Estac.SetSelected(0, False)
        nm.LB_Estac.SetSelected(1, True)
        nm.ComboBox1.SelectedIndex = 1
        ConDialogos(Sub() nm.BT_Asignar.PerformClick())
        ' One row per station and month gives 2 × 12 = 24 rows. Code 2 is what mash.exe's
        ' Normalizar evaluates as Log(Q + 1).
        Dim filas = Consulta(msw, "SELECT Estacion, Mes, Cod_Funcion FROM MW_Normalizacion")
        Assert.Equal(24, filas.Rows.Count)
        Assert.All(filas.Rows.Cast(Of DataRow), Sub(f) Assert.Equal(2, Convert.ToInt32(f("Cod_Funcion"))))
        Assert.Empty(ConDialogos(Sub() nm.BT_Next.PerformClick()))
        Assert.Equal("4 Resultados Norm. 1", Arbol().Last)

        ' X = Ln(Q+1): la primera fila y la media de octubre de S3.
        Dim q = Numeros(Lineas(Path.Combine(rama, "caudalem.dat"))(5))
        ' Row 3 of QNOR-MN.$$$ is its first data row. It matches row 5 of caudalem.dat, and column
        ' 3 is S3 in both.
        Dim qnor = Lineas(Path.Combine(rama, "Norm1", "QNOR-MN.$$$"))
        Assert.Equal(Math.Log(q(3) + 1), Numeros(qnor(3))(3), 3)
        Dim octubres = qnor.Skip(3).Where(Function(l) l.Split(vbTab)(1) = "10").Select(Function(l) Double.Parse(l.Split(vbTab)(3), Inv))
        Dim mdt = Lineas(Path.Combine(rama, "Norm1", "MDTNORMN.$$$"))
        ' Each station takes a 14-line block, with its header at 14·i and October at 14·i + 2. For
        ' 2 stations that is 28 lines, with S3's header at 14 and its October row at 16.
        Assert.Equal(28, mdt.Length)
        Assert.Equal("ESTACIÓN" & vbTab & "S3", mdt(14))
        Assert.Equal(Media(octubres), Numeros(mdt(16))(0), 3)
        Dim rn = Pantalla(Of ResultNormalizacion)()
        Assert.DoesNotContain(MASHwin2_0.My.Resources.Result_NoArchivo, Informes(rn.ComboBox1, rn.RichTextBox1))

        ' Anual: una estación sin función se rechaza; X = Q^0.5.
        ConDialogos(Sub() SeleccionaSeries(0, 2))
        ' Selecting S1 and S3 again creates Rama2, now annual, for the annual normalization.
        Estadisticos(True)
        Pantalla(Of ResultEstadisticos)().BT_Next.PerformClick()
        Dim na = Pantalla(Of NormalizacionAnual)()
        ' Next with no function assigned to any station must be refused before anything is
        ' computed.
        Assert.Equal({"Hay alguna estación a la que no se le ha asignado una función. No se puede continuar."}, ConDialogos(Sub() na.BT_Next.PerformClick()))
        ' (Q-a)^b con a = 0 y b = 0,5, escrito con la coma decimal del español, es Q^0.5.
        na.TB_a.Text = "0"
        ' "0,5" only parses as one half under a comma-decimal culture, so the Spanish culture is
        ' set for the assignment below.
        na.TB_b.Text = "0,5"
        Dim cultura = Threading.Thread.CurrentThread.CurrentCulture
        ' The thread culture is restored in Finally so a failing assertion cannot leave es-ES
        ' active for later tests.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("es-ES")
        Try
            ' Combo index 3 is (Q-a)^b. crear:=False reuses the open screen instead of pressing
            ' Next on the statistics results again.
            Assert.Empty(NormalizaAnual(3, crear:=False))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = cultura
        End Try
        ' The list shows b as 0.5 with a point, even though it was typed with a comma under es-ES.
        Assert.Equal("(Q-a)^b (a:0 b:0.5)", na.LB_funciones.Items(0))
        Dim rama2 = Path.Combine(carpeta, "Rama2")
        ' With a = 0 and b = 0.5 the function is the square root of the annual totals. Column 2 is
        ' S3, since column 1 is S1.
        Dim totales = Columna(Lineas(Path.Combine(rama2, "caudalea.dat")), 5, 2).Select(Function(v) Math.Sqrt(v))
        Dim estad = Lineas(Path.Combine(rama2, "Norm1", "Estadqan.res"))
        Dim n = 2
        ' For n = 2 stations the index 3 + n + 4 + 1 is 10, the line of Estadqan.res that starts
        ' with the quoted name of S3.
        Assert.StartsWith("""S3""", estad(3 + n + 4 + 1))
        Assert.Equal(Media(totales), Numeros(estad(3 + n + 4 + 1))(0), 3)
        Assert.Equal(DesvTip(totales), Numeros(estad(3 + n + 4 + 1))(1), 3)
    End Sub

    ''' <summary>
    ''' Runs the standardization step monthly without and with Fourier, and annually. It recomputes
    ''' z from the normalized series and the monthly or annual statistics.
    ''' </summary>
    <Fact>
    Public Sub TipificacionMensualConYSinFourierYAnual()
        Dim carpeta = ProyectoConSeries("Tip", 5, 0, 1)
        Dim rama = Path.Combine(carpeta, "Rama1")
        Estadisticos(False)
        NormalizaMensual(1)
        ' Sin número de retardos se rechaza.
        Assert.Equal({"Falta añadir el número de intervalos de correlación."}, Tipifica("", False))
        ' After the missing lag count is rejected, no standardized series file may exist.
        Assert.False(File.Exists(Path.Combine(rama, "Norm1", "Tipif1", "QTIP-MN.$$$")))
        ' crear:=False retries on the screen that is already open; without Fourier there are two
        ' reports.
        Assert.Empty(Tipifica("6", False, crear:=False))
        Dim rt = Pantalla(Of ResultTipificacion)()
        Assert.Equal(2, rt.ComboBox1.Items.Count)
        Assert.DoesNotContain(MASHwin2_0.My.Resources.Result_NoArchivo, Informes(rt.ComboBox1, rt.RichTextBox1))

        ' z = (x - media del mes) / desviación del mes, con los de MDTNORMN.$$$.
        Dim mdt = Lineas(Path.Combine(rama, "Norm1", "MDTNORMN.$$$"))
        Dim x = Numeros(Lineas(Path.Combine(rama, "Norm1", "QNOR-MN.$$$"))(3))
        Dim z = Numeros(Lineas(Path.Combine(rama, "Norm1", "Tipif1", "QTIP-MN.$$$"))(3))
        ' Column 3 is S2, and mdt(16) is S2's October row. Each file holds values rounded to four
        ' decimals, so the result is compared to two decimals.
        Assert.Equal((x(3) - Numeros(mdt(16))(0)) / Numeros(mdt(16))(1), z(3), 2)

        ' Con Fourier al 100 % el ajuste reproduce las medias y desviaciones mensuales.
        Selecciona(Principal.TreeView1.SelectedNode.Parent.Parent)
        ' Going up two nodes from the results reaches the normalization, so this second
        ' standardization is a sibling written to Tipif2.
        Assert.Empty(Tipifica("6", True))
        rt = Pantalla(Of ResultTipificacion)()
        Assert.True(rt.Fourier)
        Assert.Equal(4, rt.ComboBox1.Items.Count)
        Assert.DoesNotContain(MASHwin2_0.My.Resources.Result_NoArchivo, Informes(rt.ComboBox1, rt.RichTextBox1))
        Dim fou = Lineas(Path.Combine(rama, "Norm1", "Tipif2", "MDYDTFOU.$$$"))
        For i = 0 To 1
            For m = 0 To 11
                ' Month m of station i is at 14·i + 2 + m in MDTNORMN.$$$ but at 14·i + 3 + m in
                ' MDYDTFOU.$$$. With 100 % of the periodogram the fit must give back every monthly
                ' mean and deviation.
                Assert.Equal(Numeros(mdt(14 * i + 2 + m))(0), Numeros(fou(14 * i + 3 + m))(0), 3)
                Assert.Equal(Numeros(mdt(14 * i + 2 + m))(1), Numeros(fou(14 * i + 3 + m))(1), 3)
            Next
        Next

        ' Anual: z con la media y desviación de MDTNORAN.$$$.
        ConDialogos(Sub() SeleccionaSeries(0, 1))
        Estadisticos(True)
        NormalizaAnual(1)
        Assert.Empty(Tipifica("3", False))
        Dim rama2 = Path.Combine(carpeta, "Rama2")
        Dim fila = Numeros(Lineas(Path.Combine(rama2, "Norm1", "MDTNORAN.$$$")).First(Function(l) l.StartsWith("""S1""")))
        Dim xa = Numeros(Lineas(Path.Combine(rama2, "Norm1", "QNOR-AN.$$$"))(3))
        Dim za = Numeros(Lineas(Path.Combine(rama2, "Norm1", "Tipif1", "QTIP-AN.$$$"))(3))
        ' Annual rows have no month column, so column 1 is S1. The mean and deviation come from
        ' the S1 row of MDTNORAN.$$$.
        Assert.Equal((xa(1) - fila(0)) / fila(1), za(1), 2)
        Assert.Equal(2, Pantalla(Of ResultTipificacion)().ComboBox1.Items.Count)
    End Sub

    ''' <summary>
    ''' Checks AR(1), AR(2) and ARMA(1,1) parameters against moments recomputed from the
    ''' standardized series, plus validations of an earlier calibration and Lane's spatial model.
    ''' </summary>
    <Fact>
    Public Sub CalibracionARyARMAyLaneConPasosHermanos()
        ' Dos normalizaciones hermanas con funciones distintas, cada una en su carpeta y con su
        ' tipificación.
        Dim carpeta = ProyectoConSeries("Cal", 6, 1)
        Dim rama = Path.Combine(carpeta, "Rama1")
        Estadisticos(False)
        ' The statistics node is kept so a second normalization can be created as its sibling
        ' (Norm2).
        Dim estad = Principal.TreeView1.SelectedNode
        NormalizaMensual(0)
        Tipifica("6", False)
        Selecciona(estad)
        NormalizaMensual(1)
        Tipifica("6", False)
        Dim caudal = Numeros(Lineas(Path.Combine(rama, "caudalem.dat"))(5))
        ' Combo index 0 gives the square root (Norm1) and index 1 gives Ln(Q+1) (Norm2). Column 2
        ' is S2, the only selected series.
        Assert.Equal(Math.Sqrt(caudal(2)), Numeros(Lineas(Path.Combine(rama, "Norm1", "QNOR-MN.$$$"))(3))(2), 3)
        Assert.Equal(Math.Log(caudal(2) + 1), Numeros(Lineas(Path.Combine(rama, "Norm2", "QNOR-MN.$$$"))(3))(2), 3)
        For Each norm In {"Norm1", "Norm2"}
            ' Each standardization folder must hold an unchanged copy of its parent's normalized
            ' series.
            Assert.Equal(File.ReadAllText(Path.Combine(rama, norm, "QNOR-MN.$$$")), File.ReadAllText(Path.Combine(rama, norm, "Tipif1", "QNOR-MN.$$$")))
        Next
        Dim tipif = Path.Combine(rama, "Norm2", "Tipif1")
        Dim zs = Columna(Lineas(Path.Combine(tipif, "QTIP-MN.$$$")), 3, 2)
        ' Momento divides by the full length T rather than T - k, as the fitted model does.
        Dim m0 = Momento(zs, zs, 0), m1 = Momento(zs, zs, 1), m2 = Momento(zs, zs, 2)

        ' AR(1): A1 = M1 / M0.
        Assert.Empty(Calibra("RB_AR"))
        ' The calibration results node sits at level 8 of the tree.
        Assert.Equal("8 Resultados Calib. 1", Arbol().Last)
        Dim arma = Lineas(Path.Combine(tipif, "Calib1", "Arma-mn.$$$"))
        ' With one station, A1 is 1×1 and equals M1/M0.
        Assert.Equal(m1 / m0, Matriz(arma, "MATRIZ A1", 1)(0)(0), 3)
        Dim rc = Pantalla(Of ResultCalibracion)()
        Assert.DoesNotContain(MASHwin2_0.My.Resources.Result_NoArchivo, Informes(rc.ComboBox1, rc.RichTextBox1))

        ' AR(2): Yule-Walker.
        Selecciona(Principal.TreeView1.SelectedNode.Parent.Parent)
        Calibra("RB_AR2")
        arma = Lineas(Path.Combine(tipif, "Calib2", "Arma-mn.$$$"))
        Dim det = m0 * m0 - m1 * m1
        ' This solves the Yule-Walker system [[M0,M1],[M1,M0]]·[A1,A2] = [M1,M2] by Cramer's rule,
        ' with det = M0² − M1².
        Assert.Equal((m1 * m0 - m2 * m1) / det, Matriz(arma, "MATRIZ A1", 1)(0)(0), 3)
        Assert.Equal((m2 * m0 - m1 * m1) / det, Matriz(arma, "MATRIZ A2", 1)(0)(0), 3)

        ' ARMA(1,1): phi = r2/r1 (o r1 cuando no admite un modelo invertible, con aviso).
        Selecciona(Principal.TreeView1.SelectedNode.Parent.Parent)
        Calibra("RB_ARMA")
        arma = Lineas(Path.Combine(tipif, "Calib3", "Arma-mn.$$$"))
        Dim r1 = Autocorrelacion(zs, 1), r2 = Autocorrelacion(zs, 2)
        Dim aviso = Lineas(Path.Combine(tipif, "Calib3", "Resqmcal.res")).Any(Function(l) l.StartsWith("AVISO: r1 y r2"))
        ' When mash.exe writes the warning line to the report, phi is r1 instead of r2/r1.
        Assert.Equal(If(aviso, r1, r2 / r1), Matriz(arma, "MATRIZ A1", 1)(0)(0), 3)
        Assert.Contains("MATRIZ THETA", arma)

        ' La primera calibración conserva su modelo, y sus dos validaciones, con distinto número de
        ' series, sus resultados; la primera lee sus parámetros.
        rc.ComboBox1.SelectedIndex = -1
        ' rc is still the first calibration's results screen. Its first report must show no THETA
        ' section, so the later ARMA run did not overwrite Calib1.
        Assert.DoesNotContain("MATRIZ THETA", Informes(rc.ComboBox1, rc.RichTextBox1)(0))
        ' Two nodes up from the current results is the standardization node. Its first child is
        ' Calib1, and that node's first child is Calib1's results node.
        Dim calib1 = Principal.TreeView1.SelectedNode.Parent.Parent.Nodes(0).Nodes(0)
        For Each series In {"3", "5"}
            Selecciona(calib1)
            Assert.Empty(Valida(series, "5"))
        Next
        Dim valid = Path.Combine(tipif, "Calib1", "Valid")
        ' Validations from the same calibration go to Valid1 and Valid2. The last line of each
        ' table starts with the number of series asked for.
        Assert.Equal({"3", "5"}, {1, 2}.Select(Function(v) Lineas(Path.Combine(valid & v, "Qmsnttab.res")).Last.Split(vbTab)(0)))
        ' Datgen.dat of the first validation must contain the whole Arma-mn.$$$ of Calib1 in
        ' order.
        Assert.Contains(String.Join(vbLf, Lineas(Path.Combine(tipif, "Calib1", "Arma-mn.$$$"))), String.Join(vbLf, Lineas(Path.Combine(valid & 1, "Datgen.dat"))))

        ' Lane: secundarias sin asignar se rechazan; A = S_yp / S_pp.
        ConDialogos(Sub() SeleccionaSeries(0, 1, 2))
        Estadisticos(False)
        NormalizaMensual(1)
        Tipifica("6", False)
        ' S1 is marked as the principal, but its secondaries are left unassigned, so the
        ' calibration must be refused.
        Assert.Equal({"Todas las estaciones secundarias no están asignadas a alguna estación principal."}, Calibra("RB_AR", principal:=0, asignar:=False))
        Dim ca = Pantalla(Of Calibracion)()
        AsignaSecundarias(ca)
        Assert.Empty(ConDialogos(Sub() ca.BT_Next.PerformClick()))
        Dim tipif2 = Path.Combine(carpeta, "Rama2", "Norm1", "Tipif1")
        Dim q = Lineas(Path.Combine(tipif2, "QTIP-MN.$$$"))
        ' In the QTIP file, column 2 is S1, the principal p, and column 4 is S3, a secondary y.
        Dim p = Columna(q, 3, 2), y = Columna(q, 3, 4)
        Dim lane = Lineas(Path.Combine(tipif2, "Calib1", "Dsgespmn.res"))
        ' The second row of MATRIZ A must be the lag-0 moment ratio S_yp/S_pp.
        Assert.Equal(Momento(y, p, 0) / Momento(p, p, 0), Matriz(lane, "MATRIZ A", 2)(1)(0), 3)
        rc = Pantalla(Of ResultCalibracion)()
        Assert.Equal(4, rc.ComboBox1.Items.Count)
        Assert.DoesNotContain(MASHwin2_0.My.Resources.Result_NoArchivo, Informes(rc.ComboBox1, rc.RichTextBox1))
    End Sub

    ''' <summary>
    ''' Validates four calibrations (monthly and annual, each without and with Lane) and checks the
    ''' input checks, the missing-parameter case and the Simrisk viewer.
    ''' </summary>
    <Fact>
    Public Sub ValidacionMensualYAnualConYSinLane()
        ' Mensual sin Lane: un número de series vacío se rechaza.
        Dim carpeta = ProyectoConSeries("Val", 8, 0, 1)
        Estadisticos(False, "0.5")
        NormalizaMensual(1)
        Tipifica("6", False)
        Calibra("RB_AR")
        Assert.Equal({"Introduzca un nº de series sintéticas."}, Valida("", "20"))
        Dim va = Pantalla(Of Validacion)()
        va.TB_AnyoInicial.Text = "19x0"
        Assert.Equal({"Ha introducido un  año inicial no válido."}, Valida("40", "20", crear:=False))
        va.TB_AnyoInicial.Text = "2000"
        ' Sin los parámetros de la calibración no se genera ni se crea el nodo de resultados.
        Dim arma = Path.Combine(carpeta, "Rama1", "Norm1", "Tipif1", "Calib1", "Arma-mn.$$$")
        File.Move(arma, arma & ".bak")
        Assert.Equal({"No se ha podido escribir el archivo Datgen.dat."}, Valida("40", "20", crear:=False))
        Assert.Equal(0, Principal.TreeView1.SelectedNode.Nodes.Count)
        File.Move(arma & ".bak", arma)
        Assert.Empty(Valida("40", "20", crear:=False))
        Dim valid = Path.Combine(carpeta, "Rama1", "Norm1", "Tipif1", "Calib1", "Valid1")
        ' Ten reports. The synthetic October mean of S2 must stay within 20 % of the historical
        ' one.
        CompruebaValidacion(valid, 10, Path.Combine(carpeta, "Rama1", "Estqmhis.res"), "Medqmsnt.res", "S2")

        ' "Generar archivo para Simrisk" abre DatosGen.dat con el sustituto del Bloc de notas.
        Dim notas = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "stubs", "notepad"))
        ' The notepad stub folder is put first in PATH, using the Unix ':' separator, so the
        ' Simrisk button starts it.
        Environment.SetEnvironmentVariable("PATH", notas & ":" & Environment.GetEnvironmentVariable("PATH"))
        Pantalla(Of ResultValidacion)().BT_Simrisk.PerformClick()
        Dim visor As String = Nothing
        ' Polls /proc for up to 50 × 100 ms. It looks for a process whose argv starts with
        ' xmessage and mentions this DatosGen.dat path.
        For intento = 1 To 50
            visor = Directory.GetDirectories("/proc").Where(Function(d) Path.GetFileName(d).All(AddressOf Char.IsDigit)).FirstOrDefault(
                Function(d) File.Exists(Path.Combine(d, "cmdline")) AndAlso File.ReadAllText(Path.Combine(d, "cmdline")).StartsWith("xmessage" & vbNullChar) AndAlso
                            File.ReadAllText(Path.Combine(d, "cmdline")).Contains(Path.Combine(valid, "DatosGen.dat")))
            If visor IsNot Nothing Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.NotNull(visor)
        ' The viewer is killed so it does not outlive the test.
        Process.GetProcessById(CInt(Path.GetFileName(visor))).Kill()

        ' Mensual con Lane: principales y secundarias por separado.
        ConDialogos(Sub() SeleccionaSeries(0, 1, 2))
        Estadisticos(False)
        NormalizaMensual(1)
        Tipifica("6", False)
        Calibra("RB_AR", principal:=0)
        Assert.Empty(Valida("40", "20"))
        ' With Lane the secondary S3's synthetic means come from Medqmses.res, and there are
        ' twelve reports.
        CompruebaValidacion(Path.Combine(carpeta, "Rama2", "Norm1", "Tipif1", "Calib1", "Valid1"), 12, Path.Combine(carpeta, "Rama2", "Estqmhis.res"), "Medqmses.res", "S3")

        ' Anual, sin y con Lane.
        ConDialogos(Sub() SeleccionaSeries(0, 1))
        Estadisticos(True, "0.5")
        NormalizaAnual(1)
        Tipifica("3", False)
        Calibra("RB_AR")
        Assert.Empty(Valida("40", "20"))
        ' Annual without Lane gives seven reports. The S2 mean is read from the station's annual
        ' row in Estqasin.res.
        CompruebaValidacion(Path.Combine(carpeta, "Rama3", "Norm1", "Tipif1", "Calib1", "Valid1"), 7, Path.Combine(carpeta, "Rama3", "Estqahis.res"), "Estqasin.res", "S2")
        ConDialogos(Sub() SeleccionaSeries(0, 1, 2))
        Estadisticos(True)
        NormalizaAnual(1)
        Tipifica("3", False)
        Calibra("RB_AR", principal:=2)
        Assert.Empty(Valida("40", "20"))
        ' Principal index 2 makes S3 the principal, so S1 is checked in the secondaries file
        ' Estqases.res.
        CompruebaValidacion(Path.Combine(carpeta, "Rama4", "Norm1", "Tipif1", "Calib1", "Valid1"), 7, Path.Combine(carpeta, "Rama4", "Estqahis.res"), "Estqases.res", "S1")
    End Sub

    ''' <summary>
    ''' Datgen.dat y DatosGen.dat escritos, todos los informes de la lista existen y la media
    ''' sintética de la estación (octubre, o anual) queda cerca de la histórica.
    ''' </summary>
    Private Sub CompruebaValidacion(carpeta As String, numInformes As Integer, historico As String, sintetico As String, estacion As String)
        Assert.True(File.Exists(Path.Combine(carpeta, "Datgen.dat")))
        Assert.True(File.Exists(Path.Combine(carpeta, "DatosGen.dat")))
        Dim rv = Pantalla(Of ResultValidacion)()
        Assert.Equal(numInformes, rv.ComboBox1.Items.Count)
        Assert.DoesNotContain(MASHwin2_0.My.Resources.Result_NoArchivo, Informes(rv.ComboBox1, rv.RichTextBox1))
        Dim media = Function(archivo As String)
                        Dim l = Lineas(archivo).ToList
                        Dim i = l.IndexOf("ESTACIÓN" & vbTab & estacion)
                        ' Monthly files have an "ESTACIÓN" block, and the October row two lines
                        ' below is used. Annual files have no block, so the last row starting with
                        ' the station name is used.
                        Return If(i >= 0, Numeros(l(i + 2))(0), Numeros(l.Last(Function(x) x.StartsWith(estacion & vbTab)))(0))
                    End Function
        Dim hist = media(historico)
        ' The range is 0.8 to 1.2 times the historical mean.
        Assert.InRange(media(Path.Combine(carpeta, sintetico)), 0.8 * hist, 1.2 * hist)
    End Sub

    <Fact>
    Public Sub ProyectoCompletoSeReabreConTodosSusNiveles()
        ' Four series over eight years give enough depth for every level. The project is reopened
        ' later and must rebuild the same tree.
        Dim carpeta = CreaProyecto("Todo", {"S1", "S2", "S3", "S4"}, 8)
        ConDialogos(Sub() SeleccionaSeries(0, 1, 2, 3))
        Estadisticos(False)
        NormalizaMensual(1)
        ' The renamed level-4 node is later expected as "4 Norm. Ln", both before and after
        ' reopening.
        Renombra(Principal.TreeView1.SelectedNode, "Norm. Ln")
        Tipifica("6", True, "95")

        ' Lane: de las tres sin asignar, las dos primeras seleccionadas pasan juntas a S1 y vuelven
        ' juntas; S4 es otra principal, sin secundarias.
        Pantalla(Of ResultTipificacion)().BT_Next.PerformClick()
        Dim ca = Pantalla(Of Calibracion)()
        ClicRaton(ca.RB_AR2)
        ca.CB_Espacial.Checked = True
        ca.CLB_Principales.SetItemChecked(0, True)
        ca.CLB_Principales.SelectedIndex = 0
        ca.CB_principales.SelectedIndex = 0
        ' mueve selects the first two items of a list and presses the given move button.
        Dim mueve = Sub(lista As ListBox, boton As Button)
                        lista.ClearSelected()
                        lista.SetSelected(0, True)
                        lista.SetSelected(1, True)
                        boton.PerformClick()
                    End Sub
        mueve(ca.LB_Sin, ca.Button1)
        Assert.Equal({"S2", "S3"}, ca.LB_Con.Items.Cast(Of String))
        Assert.Equal({"S4"}, ca.LB_Sin.Items.Cast(Of String))
        mueve(ca.LB_Con, ca.Button2)
        Assert.Equal({"S2", "S3", "S4"}, ca.LB_Sin.Items.Cast(Of String))
        Assert.Empty(ca.LB_Con.Items)
        mueve(ca.LB_Sin, ca.Button1)
        ' Seleccionar sin marcar una secundaria asignada no la devuelve a las libres.
        ca.CLB_Principales.SelectedIndex = 1
        ' Selecting S4 without checking it must leave S2 and S3 with S1 and S4 alone among the
        ' free stations.
        Assert.Equal({"S4"}, ca.LB_Sin.Items.Cast(Of String))
        ca.CLB_Principales.SetItemChecked(3, True)
        ca.CLB_Principales.SelectedIndex = 3
        ' S4 becomes a second principal with no secondaries, and the calibration must be accepted.
        Assert.Empty(ConDialogos(Sub() ca.BT_Next.PerformClick()))

        ' AR(2): en la celda "mes -1" de una principal se escribe; en la de una secundaria no.
        Pantalla(Of ResultCalibracion)().BT_Next.PerformClick()
        Dim dg = Pantalla(Of Validacion)().DG_caudales
        For Each fila In {0, 1, 3}
            dg.CurrentCell = dg(2, fila)
            ' Only rows 0 (S1) and 3 (S4), the principals, may edit the mes -1 column; secondary
            ' row 1 must refuse.
            Assert.Equal(fila <> 1, dg.BeginEdit(True))
            If fila <> 1 Then dg.EditingControl.Text = "12.5"
            dg.EndEdit()
        Next
        Assert.Equal(12.5, dg(2, 3).Value)
        Assert.Empty(Valida("10", "10", crear:=False))
        Dim datgen = Lineas(Path.Combine(carpeta, "Rama1", "Norm1", "Tipif1", "Calib1", "Valid1", "Datgen.dat")).ToList
        Dim grupos = datgen.IndexOf("NÚMERO DE ESTACIONES SECUNDARIAS (E.S) POR GRUPO -ORDEN DE LAS E.S")
        ' The first group line is a count of 2 followed by 2 and 3. The second line, 0, is the
        ' group of S4.
        Assert.Equal({"2" & vbTab & "2" & vbTab & "3", "0"}, datgen.Skip(grupos + 1).Take(2))
        Dim previos = datgen.IndexOf("CAUDALES PREVIOS A LOS INICIALES (mes -1. AR(2))")
        ' Only the two principals get previous values. Valida overwrote the 12.5 with 10.5 in
        ' every editable cell.
        Assert.Equal({"10.5", "10.5", "PARÁMETROS DEL MODELO ARMA"}, datgen.Skip(previos + 1).Take(3))
        Assert.Equal("¿ANULAR LOS CAUDALES NEGATIVOS(s/n)?", datgen(datgen.Count - 2))
        ' AR(2) sin Lane, validado con la coma decimal del español.
        Selecciona(Principal.TreeView1.SelectedNode.Parent.Parent.Parent.Parent)
        ' Four nodes up from the validation results is the standardization node, so this AR(2)
        ' calibration without Lane is a sibling branch.
        Calibra("RB_AR2")
        Dim cultura = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("es-ES")
        Try
            Assert.Empty(Valida("10", "10"))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = cultura
        End Try
        Dim antes = Arbol()
        ' The first-child chain gives levels 0 to 10. The sibling branch adds calibration,
        ' results, validation and results at levels 7 to 10.
        Assert.Equal(Enumerable.Range(0, 11).Concat(Enumerable.Range(7, 4)), antes.Select(Function(l) CInt(l.Split(" "c)(0))))
        Assert.Contains("4 Norm. Ln", antes)

        AbreProyecto(Path.Combine(carpeta, "Todo.msw"))
        ' Reopening through CargarProyecto must rebuild exactly the same node levels and names.
        Assert.Equal(antes, Arbol())
        ' Cada pantalla de resultados muestra sus informes: sin umbrales, tres estadísticos.
        Dim nodo = Principal.TreeView1.Nodes(0)
        Do While nodo.Nodes.Count > 0
            nodo = nodo.Nodes(0)
            Selecciona(nodo)
            Dim pantalla = Principal.SplitContainer1.Panel2.Controls.Cast(Of Control).Single(Function(c) c.Visible)
            If pantalla.Name.StartsWith("Result") Then
                Dim combo = DirectCast(pantalla.Controls("ComboBox1"), ComboBox)
                Assert.DoesNotContain(MASHwin2_0.My.Resources.Result_NoArchivo, Informes(combo, DirectCast(pantalla.Controls("RichTextBox1"), RichTextBox)))
                ' Level 2 is the statistics results; with no thresholds it lists three reports.
                If nodo.Level = 2 Then Assert.Equal(3, combo.Items.Count)
            End If
        Loop
        ' The walk ends at level 10, the deepest validation results node.
        Assert.Equal(10, nodo.Level)
        ' Los caudales previos de mes 0 y mes -1 del AR(2) sin Lane vuelven a su tabla.
        Selecciona(nodo.Parent.Parent.Parent.Parent.Nodes(1).Nodes(0).Nodes(0))
        ' Both previous-flow columns of every row of the AR(2) validation without Lane must come
        ' back as 10.5.
        Assert.All(Pantalla(Of Validacion)().DG_caudales.Rows.Cast(Of DataGridViewRow), Sub(f) Assert.Equal(New Object() {10.5, 10.5}, {f.Cells(1).Value, f.Cells(2).Value}))
        Selecciona(Principal.TreeView1.Nodes(0).Nodes(0))
        ' The reloaded threshold grid has exactly one row, although no threshold was entered.
        Assert.Equal(1, Pantalla(Of OpModelacion)().DG_Umbrales.Rows.Count)
        Selecciona(nodo.Parent.Parent.Parent)
        ca = Pantalla(Of Calibracion)()
        Assert.Equal({"S1", "S4"}, ca.CB_principales.Items.Cast(Of String))
        ca.CB_principales.SelectedIndex = 0
        ' The Lane assignments are restored per principal: S2 and S3 under S1, and nothing under
        ' S4.
        Assert.Equal({"S2", "S3"}, ca.LB_Con.Items.Cast(Of String))
        ca.CB_principales.SelectedIndex = 1
        Assert.Empty(ca.LB_Con.Items)
    End Sub

End Class
