' Estadísticos, sequías, almacenamiento, informes y matrices del sustituto del motor MASH.
' Un solo juego de rutinas sirve a las series históricas (paso 01), a las normalizadas y
' tipificadas (2M/2A, 3M/3A, 04) y a las sintéticas (paso 05).

Public Module Estadisticos
    '--------------------------------------------------------------------- estadísticos básicos
    Public Function Media(ByVal x As IList(Of Double)) As Double
        ' An empty list gives 0 instead of dividing by zero; for example {2, 4, 9} gives 15 / 3 =
        ' 5.
        Return If(x.Count = 0, 0, x.Sum() / x.Count)
    End Function

    ''' <summary>Desviación típica con n-1.</summary>
    Public Function DesvTip(ByVal x As IList(Of Double)) As Double
        ' With fewer than two values, the divisor n-1 would be zero, so 0 is returned.
        If x.Count < 2 Then Return 0
        Dim m = Media(x)
        ' For {2, 4, 9}: the mean is 5, the squared deviations are 9 + 1 + 16 = 26, 26 / 2 = 13,
        ' and the square root is about 3.606.
        Return Math.Sqrt(x.Sum(Function(v) (v - m) ^ 2) / (x.Count - 1))
    End Function

    ''' <summary>Coeficiente de asimetría n/((n-1)(n-2)) * suma(((x-media)/s)^3).</summary>
    Public Function Asimetria(ByVal x As IList(Of Double)) As Double
        Dim n = x.Count, m = Media(x), s = DesvTip(x)
        ' The check comes after Media and DesvTip are computed. Short lists and constant series
        ' return 0, so s = 0 is never a divisor.
        If n < 3 OrElse s = 0 Then Return 0
        ' n - 1 and n - 2 are taken as Double so the factor stays fractional; for n = 3 it is 3 /
        ' (2 * 1) = 1.5.
        Return n / ((n - 1.0) * (n - 2.0)) * x.Sum(Function(v) ((v - m) / s) ^ 3)
    End Function

    ''' <summary>Correlación de Pearson de dos listas de igual longitud.</summary>
    Public Function Correlacion(ByVal x As IList(Of Double), ByVal y As IList(Of Double)) As Double
        ' Each list is centred on its own mean. The loop runs over x.Count, so y needs at least as
        ' many items.
        Dim ma = Media(x), mb = Media(y), sxy = 0.0, sxx = 0.0, syy = 0.0
        For t = 0 To x.Count - 1
            sxy += (x(t) - ma) * (y(t) - mb) : sxx += (x(t) - ma) ^ 2 : syy += (y(t) - mb) ^ 2
        Next
        ' If either list has no spread, 0 is returned. Example: x = {1, 2, 3} and y = {2, 4, 6}
        ' give sxy = 4, sxx = 2, syy = 8, so 4 / Sqrt(16) = 1.
        Return If(sxx = 0 OrElse syy = 0, 0, sxy / Math.Sqrt(sxx * syy))
    End Function

    ''' <summary>Autocorrelación de retardo k: suma((x(t)-m)(x(t+k)-m)) / suma((x(t)-m)^2).</summary>
    Public Function Autocorrelacion(ByVal x As IList(Of Double), ByVal k As Integer) As Double
        ' The denominator sums all n squared deviations, while the numerator sums only n - k
        ' products. For x = {1, 2, 3, 4} and k = 1: m = 2.5, den = 5, num = 0.75 - 0.25 + 0.75 =
        ' 1.25, so r1 = 0.25.
        Dim m = Media(x), num = 0.0, den = x.Sum(Function(v) (v - m) ^ 2)
        ' If k is at least x.Count, the loop does not run and the result is 0.
        For t = 0 To x.Count - 1 - k
            num += (x(t) - m) * (x(t + k) - m)
        Next
        Return If(den = 0, 0, num / den)
    End Function

    Public Function Correlograma(ByVal x As IList(Of Double), ByVal nlag As Integer) As Double()
        ' Element k-1 of the array holds lag k. nlag = 0 gives an empty array.
        Return Enumerable.Range(1, nlag).Select(Function(k) Autocorrelacion(x, k)).ToArray()
    End Function

    ''' <summary>Media, desv. típica, c. de variación, c. de asimetría, mínimo, máximo, r1.</summary>
    Public Function Resumen(ByVal x As IList(Of Double)) As Double()
        ' The seven values keep this fixed order, indexes 0 to 6. ResumenMensual overwrites index
        ' 6. The coefficient of variation is 0 when the mean is 0.
        Dim m = Media(x), s = DesvTip(x)
        Return {m, s, If(m = 0, 0, s / m), Asimetria(x), x.Min(), x.Max(), Autocorrelacion(x, 1)}
    End Function

    ''' <summary>Valores del mes k (0 = octubre) de una serie mensual cuyo primer paso es el mes m0.</summary>
    Public Function DelMes(ByVal q() As Double, ByVal m0 As Integer, ByVal k As Integer) As Double()
        ' m0 uses the same 0 = October scale, and step t falls in month (t + m0) Mod 12. With m0 =
        ' 3 and k = 0, steps 9, 21, 33… are picked.
        Return Enumerable.Range(0, q.Length).Where(Function(t) (t + m0) Mod 12 = k).Select(Function(t) q(t)).ToArray()
    End Function

    ''' <summary>Resumen de cada mes; el r1 es la correlación con el mes anterior.</summary>
    Public Function ResumenMensual(ByVal q() As Double, ByVal m0 As Integer) As Double()()
        ' One row per month, 0 to 11, each with the seven Resumen values.
        Dim tabla(11)() As Double
        For k = 0 To 11
            tabla(k) = Resumen(DelMes(q, m0, k))
            ' The range starts at t = 1 so every chosen step has a predecessor t - 1. The first
            ' step is never paired. Math.Max keeps the count at zero for an empty series.
            Dim ts = Enumerable.Range(1, Math.Max(q.Length - 1, 0)).Where(Function(t) (t + m0) Mod 12 = k).ToArray()
            ' This replaces the lag-1 autocorrelation from Resumen. The values of month k are
            ' correlated with the values one step earlier, which belong to the previous month
            ' (October pairs with September).
            tabla(k)(6) = Correlacion(ts.Select(Function(t) q(t)).ToArray(), ts.Select(Function(t) q(t - 1)).ToArray())
        Next
        Return tabla
    End Function

    ''' <summary>Totales de cada bloque completo de 12 pasos.</summary>
    Public Function Anuales(ByVal q() As Double) As Double()
        ' Blocks start at step 0, whatever m0 is. Integer division drops a trailing partial year:
        ' 30 steps give 2 totals (steps 0–11 and 12–23), and the last 6 steps are ignored.
        Return Enumerable.Range(0, q.Length \ 12).Select(Function(y) Enumerable.Range(12 * y, 12).Sum(Function(t) q(t))).ToArray()
    End Function

    ''' <summary>Tipifica mes a mes con la media y la desviación típica de cada mes.</summary>
    Public Function TipificarMensual(ByVal q() As Double, ByVal m0 As Integer) As Double()
        ' Each month's mean and deviation are computed once. Every step is then standardized with
        ' the values of its own calendar month.
        Dim med = Enumerable.Range(0, 12).Select(Function(k) Media(DelMes(q, m0, k))).ToArray()
        Dim dt = Enumerable.Range(0, 12).Select(Function(k) DesvTip(DelMes(q, m0, k))).ToArray()
        Return Enumerable.Range(0, q.Length).Select(Function(t) Tipif(q(t), med((t + m0) Mod 12), dt((t + m0) Mod 12))).ToArray()
    End Function

    Public Function Tipif(ByVal x As Double, ByVal media As Double, ByVal dt As Double) As Double
        ' A month with zero deviation gives 0 instead of dividing by zero.
        Return If(dt = 0, 0, (x - media) / dt)
    End Function

    ''' <summary>Matriz de correlación cruzada: R(i,j) = corr(x_i(t+lag), x_j(t)).</summary>
    Public Function MatrizCorr(ByVal x()() As Double, ByVal lag As Integer) As Double(,)
        ' Every series is taken to have the length of x(0).
        Dim n = x.Length, nT = x(0).Length
        Dim R(n - 1, n - 1) As Double
        For i = 0 To n - 1
            For j = 0 To n - 1
                ' Skipping lag values of series i and taking nT - lag values of series j leaves
                ' two arrays of equal length, pairing x_i(t+lag) with x_j(t). At lag 0 the matrix
                ' is symmetric, with 1 on the diagonal except for constant series, which give 0.
                R(i, j) = Correlacion(x(i).Skip(lag).ToArray(), x(j).Take(nT - lag).ToArray())
            Next
        Next
        Return R
    End Function

    '--------------------------------------------------------------------- sequías y almacenamiento
    ''' <summary>Demanda = umbral * media (de cada mes en series mensuales, global en anuales).</summary>
    Public Function Demanda(ByVal q() As Double, ByVal m0 As Integer, ByVal u As Double, ByVal mensual As Boolean) As Double()
        ' For annual data, every step gets the same demand: u times the overall mean. For example,
        ' u = 0.5 and mean 80 give 40 at each step.
        If Not mensual Then Return Enumerable.Repeat(u * Media(q), q.Length).ToArray()
        Dim med = Enumerable.Range(0, 12).Select(Function(k) Media(DelMes(q, m0, k))).ToArray()
        ' For monthly data, each step's demand is u times the mean of its own calendar month, so
        ' demand follows the seasonal cycle.
        Return Enumerable.Range(0, q.Length).Select(Function(t) u * med((t + m0) Mod 12)).ToArray()
    End Function

    ''' <summary>Rachas con Q &lt; D: número, duración máxima y media, déficit máximo y medio.</summary>
    Public Function Sequias(ByVal q() As Double, ByVal d() As Double) As Double()
        ' dur and def always grow together. Their last entries describe the drought in progress.
        Dim dur As New List(Of Double), def As New List(Of Double)
        Dim enSequia = False
        For t = 0 To q.Length - 1
            If q(t) < d(t) Then
                ' A new run starts only when the previous step was not in drought. The colon puts
                ' both Adds under the If.
                If Not enSequia Then dur.Add(0) : def.Add(0)
                enSequia = True
                ' Example: q = {5, 1, 1, 6, 2} with d = 3 everywhere gives runs (2 steps, deficit
                ' 4) and (1 step, deficit 1). The result is {2, 2, 1.5, 4, 2.5}.
                dur(dur.Count - 1) += 1 : def(def.Count - 1) += d(t) - q(t)
            Else
                ' The comparison is strict, so a step with Q equal to D ends the run.
                enSequia = False
            End If
        Next
        ' With no drought, five zeros are returned. This keeps the same column count as the
        ' drought report header.
        If dur.Count = 0 Then Return {0, 0, 0, 0, 0}
        Return {dur.Count, dur.Max(), dur.Average(), def.Max(), def.Average()}
    End Function

    ''' <summary>Pico secuente: S(t) = max(0, S(t-1) + D - Q(t)); devuelve el máximo.</summary>
    Public Function AlmacenMax(ByVal q() As Double, ByVal d() As Double) As Double
        Dim s = 0.0, smax = 0.0
        For t = 0 To q.Length - 1
            ' The clamp at 0 stops surplus flow from being banked ahead. For q = {5, 1, 1, 6} and
            ' d = 3, s goes 0, 2, 4, 1 and the result is 4.
            s = Math.Max(0, s + d(t) - q(t)) : smax = Math.Max(smax, s)
        Next
        Return smax
    End Function

    '--------------------------------------------------------------------- promedios
    Public Function Promedio(ByVal lista As IList(Of Double()())) As Double()()
        ' Averages element by element across the list. The shape is taken from lista(0), so every
        ' item must share it.
        Return Enumerable.Range(0, lista(0).Length).Select(Function(i) Enumerable.Range(0, lista(0)(i).Length).Select(Function(j) lista.Average(Function(x) x(i)(j))).ToArray()).ToArray()
    End Function

    Public Function PromedioMatriz(ByVal lista As IList(Of Double(,))) As Double(,)
        ' The result has the shape of the first matrix, and each cell is the mean of that cell
        ' over all matrices in the list.
        Dim R(lista(0).GetLength(0) - 1, lista(0).GetLength(1) - 1) As Double
        For i = 0 To R.GetLength(0) - 1
            For j = 0 To R.GetLength(1) - 1
                R(i, j) = lista.Average(Function(m) m(i, j))
            Next
        Next
        Return R
    End Function

    '--------------------------------------------------------------------- informes
    ''' <summary>Estadísticos de cada mes, estación por estación. tablas(estación)(mes)(7).</summary>
    Public Sub InfMensual(ByVal L As List(Of String), ByVal nombres() As String, ByVal tablas()()() As Double)
        ' Each tablas(i) must hold 12 rows of seven values in Resumen order, row 0 being October.
        For i = 0 To nombres.Length - 1
            L.Add("ESTACIÓN" & vbTab & nombres(i))
            L.Add("MES" & vbTab & "MEDIA" & vbTab & "DV.TIP." & vbTab & "C.VAR." & vbTab & "C.ASIM." & vbTab & "MÍNIMO" & vbTab & "MÁXIMO" & vbTab & "R1(MES ANT.)")
            For k = 0 To 11
                L.Add(Fila(MesesTxt(k), tablas(i)(k)))
            Next
            L.Add("")
        Next
    End Sub

    ''' <summary>Estadísticos anuales, una fila por estación. filas(estación)(7).</summary>
    Public Sub InfAnual(ByVal L As List(Of String), ByVal nombres() As String, ByVal filas()() As Double)
        L.Add("ESTACIÓN" & vbTab & "MEDIA" & vbTab & "DV.TIP." & vbTab & "C.VAR." & vbTab & "C.ASIM." & vbTab & "MÍNIMO" & vbTab & "MÁXIMO" & vbTab & "R1")
        For i = 0 To nombres.Length - 1
            L.Add(Fila(nombres(i), filas(i)))
        Next
        L.Add("")
    End Sub

    ''' <summary>Correlogramas estación por estación con los límites de confianza del 95 %.</summary>
    Public Sub InfCorrelograma(ByVal L As List(Of String), ByVal nombres() As String, ByVal r()() As Double, ByVal nT As Integer)
        ' The 95 % band is ±1.96 / Sqrt(nT), the same for every lag and station; nT = 100 gives
        ' ±0.196. Math.Max avoids dividing by zero when nT is 0.
        Dim lim = 1.96 / Math.Sqrt(Math.Max(nT, 1))
        For i = 0 To nombres.Length - 1
            L.Add("ESTACIÓN" & vbTab & nombres(i))
            L.Add("RETARDO" & vbTab & "R(K)" & vbTab & "LÍM.INF.95%" & vbTab & "LÍM.SUP.95%")
            For k = 0 To r(i).Length - 1
                ' The label is k + 1 because element 0 of a correlogram is lag 1.
                L.Add(Fila(CStr(k + 1), {r(i)(k), -lim, lim}))
            Next
            L.Add("")
        Next
    End Sub

    Public Sub InfMatriz(ByVal L As List(Of String), ByVal titulo As String, ByVal nombres() As String, ByVal m As Double(,))
        L.Add(titulo)
        ' Columns and row labels both come from nombres, so m must be square and in the same
        ' station order.
        L.Add("ESTACIÓN" & vbTab & String.Join(vbTab, nombres))
        For i = 0 To m.GetLength(0) - 1
            L.Add(Fila(nombres(i), Enumerable.Range(0, m.GetLength(1)).Select(Function(j) m(i, j))))
        Next
        L.Add("")
    End Sub

    ''' <summary>Valores por umbral, estación por estación (sequías o almacenamiento). v(estación)(umbral)().</summary>
    Public Sub InfUmbrales(ByVal L As List(Of String), ByVal cabecera As String, ByVal nombres() As String, ByVal umbrales() As Double, ByVal v()()() As Double)
        For i = 0 To nombres.Length - 1
            L.Add("ESTACIÓN" & vbTab & nombres(i))
            L.Add("UMBRAL" & vbTab & cabecera)
            For u = 0 To umbrales.Length - 1
                ' v(i)(u) holds the row of values for station i at threshold u, matching the
                ' columns given in cabecera.
                L.Add(Fila(F(umbrales(u)), v(i)(u)))
            Next
            L.Add("")
        Next
    End Sub

    ''' <summary>Informes de un conjunto de series mensuales (una sola en el paso 01, varias sintéticas
    ''' en el 05). Claves de 'archivos': est (cada serie), med (media de las series), anu (totales
    ''' anuales), atc, ccr, seq, alm (mensuales), seqa, alma (anuales). Sin clave no hay informe.</summary>
    Public Sub InformesMensuales(ByVal titulo As String, ByVal nombres() As String, ByVal conj As List(Of Double()()), ByVal m0 As Integer,
                                 ByVal nlag As Integer, ByVal umbrales() As Double, ByVal archivos As Dictionary(Of String, String))
        Dim n = nombres.Length
        ' tablas(s)(i) is the 12-by-7 monthly table of station i in series s; conj(s)(i) is that
        ' station's monthly series.
        Dim tablas = conj.Select(Function(s) s.Select(Function(q) ResumenMensual(q, m0)).ToArray()).ToList()
        If archivos.ContainsKey("est") Then
            Dim L As New List(Of String) From {titulo & " - ESTADÍSTICOS MENSUALES DE CADA SERIE", ""}
            For s = 0 To conj.Count - 1
                L.Add("SERIE" & vbTab & (s + 1))
                InfMensual(L, nombres, tablas(s))
            Next
            Escribir(archivos("est"), L)
        End If
        If archivos.ContainsKey("med") Then
            Dim L As New List(Of String) From {titulo & " - ESTADÍSTICOS MENSUALES" & If(conj.Count > 1, " MEDIOS DE " & conj.Count & " SERIES", ""), ""}
            ' For each station, its monthly tables are averaged over all series. With one series
            ' the average equals that series' table.
            InfMensual(L, nombres, Enumerable.Range(0, n).Select(Function(i) Promedio(tablas.Select(Function(tb) tb(i)).ToList())).ToArray())
            Escribir(archivos("med"), L)
        End If
        ' The standardized series feed only the correlograms and cross-correlation. Droughts and
        ' storage use the raw flows in conj.
        Dim tipif = conj.Select(Function(s) s.Select(Function(q) TipificarMensual(q, m0)).ToArray()).ToList()
        InformesComunes(titulo & " (MENSUAL)", nombres, conj, tipif, m0, nlag, umbrales, True, archivos)
        Dim anu = conj.Select(Function(s) s.Select(Function(q) Anuales(q)).ToArray()).ToList()
        ' The annual keys are renamed to the names InformesAnuales looks for. atc and ccr are not
        ' passed on, so no annual correlograms or cross-correlation come from monthly input, and
        ' nlag 0 goes unused.
        Dim claves As New Dictionary(Of String, String)
        If archivos.ContainsKey("anu") Then claves("est") = archivos("anu")
        If archivos.ContainsKey("seqa") Then claves("seq") = archivos("seqa")
        If archivos.ContainsKey("alma") Then claves("alm") = archivos("alma")
        InformesAnuales(titulo & " (TOTALES ANUALES)", nombres, anu, 0, umbrales, claves)
    End Sub

    ''' <summary>Informes de un conjunto de series anuales. Claves: est (cada serie y su media), atc,
    ''' ccr, seq, alm.</summary>
    Public Sub InformesAnuales(ByVal titulo As String, ByVal nombres() As String, ByVal conj As List(Of Double()()), ByVal nlag As Integer,
                               ByVal umbrales() As Double, ByVal archivos As Dictionary(Of String, String))
        If archivos.ContainsKey("est") Then
            Dim filas = conj.Select(Function(s) s.Select(Function(q) Resumen(q)).ToArray()).ToList()
            Dim L As New List(Of String) From {titulo & " - ESTADÍSTICOS ANUALES", ""}
            ' With a single series only the mean table is written, and it equals that series.
            If conj.Count > 1 Then
                For s = 0 To conj.Count - 1
                    L.Add("SERIE" & vbTab & (s + 1))
                    InfAnual(L, nombres, filas(s))
                Next
                L.Add("MEDIA DE LAS " & conj.Count & " SERIES")
            End If
            InfAnual(L, nombres, Promedio(filas))
            Escribir(archivos("est"), L)
        End If
        ' Annual series are not standardized: conj serves as both arguments, m0 is 0, and mensual
        ' is False, so demand uses the global mean.
        InformesComunes(titulo & " (ANUAL)", nombres, conj, conj, 0, nlag, umbrales, False, archivos)
    End Sub

    ''' <summary>Correlogramas (sobre las series tipificadas), matrices de correlación cruzada de
    ''' retardo 0 y 1, sequías y almacenamiento, como media del conjunto.</summary>
    Private Sub InformesComunes(ByVal titulo As String, ByVal nombres() As String, ByVal conj As List(Of Double()()), ByVal tipif As List(Of Double()()),
                                ByVal m0 As Integer, ByVal nlag As Integer, ByVal umbrales() As Double, ByVal mensual As Boolean,
                                ByVal archivos As Dictionary(Of String, String))
        ' nT is taken from the first station of the first series and sets the correlogram
        ' confidence limits.
        Dim n = nombres.Length, nT = conj(0)(0).Length
        Dim pie = If(conj.Count > 1, " (MEDIA DE " & conj.Count & " SERIES)", "")
        If archivos.ContainsKey("atc") Then
            Dim L As New List(Of String) From {titulo & " - CORRELOGRAMAS" & pie, ""}
            ' A correlogram is computed for each station of each series, then averaged over the
            ' series.
            InfCorrelograma(L, nombres, Promedio(tipif.Select(Function(s) s.Select(Function(z) Correlograma(z, nlag)).ToArray()).ToList()), nT)
            Escribir(archivos("atc"), L)
        End If
        If archivos.ContainsKey("ccr") Then
            Dim L As New List(Of String) From {titulo & " - CORRELACIÓN CRUZADA" & pie, ""}
            For lag = 0 To 1
                ' Cross-correlation matrices at lags 0 and 1 are computed for each series, then
                ' averaged cell by cell.
                InfMatriz(L, "MATRIZ DE CORRELACIÓN CRUZADA DE RETARDO " & lag, nombres, PromedioMatriz(tipif.Select(Function(s) MatrizCorr(s, lag)).ToList()))
            Next
            Escribir(archivos("ccr"), L)
        End If
        For Each clave In {"seq", "alm"}
            If Not archivos.ContainsKey(clave) Then Continue For
            ' One loop serves both reports; seq selects droughts or storage.
            Dim seq = clave = "seq"
            Dim L As New List(Of String) From {titulo & If(seq, " - SEQUÍAS", " - ALMACENAMIENTO") & pie, ""}
            If umbrales.Length = 0 Then
                ' With no thresholds, a single notice replaces the title line, and the file is
                ' still written. The If appends "N LAS SEQUÍAS." or " EL ALMACENAMIENTO." to
                ' complete the verb.
                L = New List(Of String) From {"NO SE HAN DEFINIDO UMBRALES: NO SE CALCULA" & If(seq, "N LAS SEQUÍAS.", " EL ALMACENAMIENTO.")}
            Else
                ' Media sobre las series, cada una con la demanda de su propia media.
                Dim v = Enumerable.Range(0, n).Select(Function(i) umbrales.Select(Function(u) Promedio(conj.Select(Function(x) New Double()() {
                            If(seq, Sequias(x(i), Demanda(x(i), m0, u, mensual)), {AlmacenMax(x(i), Demanda(x(i), m0, u, mensual))})}).ToList())(0)).ToArray()).ToArray()
                ' Each series' result is wrapped as a one-row matrix so Promedio can average it,
                ' then (0) takes the row back. Storage is wrapped into a one-value array to fit
                ' the same shape.
                InfUmbrales(L, If(seq, "Nº SEQUÍAS" & vbTab & "DUR.MÁX." & vbTab & "DUR.MEDIA" & vbTab & "DÉFICIT MÁX." & vbTab & "DÉFICIT MEDIO", "ALMACENAMIENTO MÁX."), nombres, umbrales, v)
            End If
            Escribir(archivos(clave), L)
        Next
    End Sub

    '--------------------------------------------------------------------- matrices
    Public Function Mult(ByVal a As Double(,), ByVal b As Double(,)) As Double(,)
        ' a's column count must equal b's row count. R starts at zero, so += accumulates the dot
        ' products.
        Dim R(a.GetLength(0) - 1, b.GetLength(1) - 1) As Double
        For i = 0 To a.GetLength(0) - 1
            For j = 0 To b.GetLength(1) - 1
                For k = 0 To a.GetLength(1) - 1
                    R(i, j) += a(i, k) * b(k, j)
                Next
            Next
        Next
        Return R
    End Function

    Public Function MultVec(ByVal a As Double(,), ByVal v() As Double) As Double()
        ' Each element is the dot product of row i with v, using v.Length columns of a.
        Return Enumerable.Range(0, a.GetLength(0)).Select(Function(i) Enumerable.Range(0, v.Length).Sum(Function(k) a(i, k) * v(k))).ToArray()
    End Function

    Public Function Trasp(ByVal a As Double(,)) As Double(,)
        ' The dimensions are swapped, so an m-by-n matrix gives an n-by-m result.
        Dim R(a.GetLength(1) - 1, a.GetLength(0) - 1) As Double
        For i = 0 To a.GetLength(0) - 1
            For j = 0 To a.GetLength(1) - 1
                R(j, i) = a(i, j)
            Next
        Next
        Return R
    End Function

    ''' <summary>a + signo * b.</summary>
    Public Function Suma(ByVal a As Double(,), ByVal b As Double(,), Optional ByVal signo As Double = 1) As Double(,)
        ' Cloning leaves a unchanged. signo = -1 gives a - b.
        Dim R = CType(a.Clone(), Double(,))
        For i = 0 To a.GetLength(0) - 1
            For j = 0 To a.GetLength(1) - 1
                R(i, j) += signo * b(i, j)
            Next
        Next
        Return R
    End Function

    ''' <summary>Inversa por Gauss-Jordan con pivote parcial.</summary>
    Public Function Inversa(ByVal a As Double(,)) As Double(,)
        Dim n = a.GetLength(0)
        ' M is a working copy and R starts as the identity. Each row operation is applied to both,
        ' so when M reaches the identity, R is the inverse.
        Dim M = CType(a.Clone(), Double(,)), R(n - 1, n - 1) As Double
        For i = 0 To n - 1 : R(i, i) = 1 : Next
        For c = 0 To n - 1
            Dim p = c
            For i = c + 1 To n - 1
                ' Partial pivoting picks the row at or below c with the largest absolute value in
                ' column c.
                If Math.Abs(M(i, c)) > Math.Abs(M(p, c)) Then p = i
            Next
            ' A best pivot below 1e-12 in magnitude is treated as singular and raises ErrorMash.
            If Math.Abs(M(p, c)) < 0.000000000001 Then Throw New ErrorMash("Matriz singular: no se puede invertir (¿estaciones repetidas o series constantes?).")
            For j = 0 To n - 1
                Dim t = M(c, j) : M(c, j) = M(p, j) : M(p, j) = t
                ' Rows are swapped in M and R together; when p = c the swap does nothing.
                t = R(c, j) : R(c, j) = R(p, j) : R(p, j) = t
            Next
            ' The pivot is read before scaling because M(c, c) itself changes in the loop.
            ' Afterwards M(c, c) = 1.
            Dim piv = M(c, c)
            For j = 0 To n - 1
                M(c, j) /= piv : R(c, j) /= piv
            Next
            For i = 0 To n - 1
                ' Column c is cleared from every other row. Example: [[2, 1], [1, 1]] ends with R
                ' = [[1, -1], [-1, 2]].
                If i <> c AndAlso M(i, c) <> 0 Then
                    Dim fct = M(i, c)
                    For j = 0 To n - 1
                        M(i, j) -= fct * M(c, j) : R(i, j) -= fct * R(c, j)
                    Next
                End If
            Next
        Next
        Return R
    End Function

    ''' <summary>Factor de Cholesky triangular inferior. Si la matriz no es definida positiva devuelve
    ''' la raíz de su diagonal y ok = False.</summary>
    Public Function Cholesky(ByVal a As Double(,), ByRef ok As Boolean) As Double(,)
        Dim n = a.GetLength(0)
        Dim Lm(n - 1, n - 1) As Double
        ok = True
        For i = 0 To n - 1
            For j = 0 To i
                ' Only the lower triangle of a is read. s is a(i, j) minus the sum of Lm(i, k) *
                ' Lm(j, k) over earlier columns.
                Dim s = a(i, j)
                For k = 0 To j - 1
                    s -= Lm(i, k) * Lm(j, k)
                Next
                If i = j Then
                    ' A non-positive diagonal stops the factorisation. This Exit For leaves the j
                    ' loop, and the check after it leaves the i loop.
                    If s <= 0 Then ok = False : Exit For
                    Lm(i, i) = Math.Sqrt(s)
                Else
                    ' Example: [[4, 2], [2, 2]] gives Lm(0, 0) = 2, Lm(1, 0) = 2 / 2 = 1, and
                    ' Lm(1, 1) = Sqrt(2 - 1) = 1.
                    Lm(i, j) = s / Lm(j, j)
                End If
            Next
            If Not ok Then Exit For
        Next
        If ok Then Return Lm
        Dim D(n - 1, n - 1) As Double
        ' The fallback drops every off-diagonal term and clamps negative diagonal entries to 0
        ' before taking the square root.
        For i = 0 To n - 1 : D(i, i) = Math.Sqrt(Math.Max(a(i, i), 0)) : Next
        Return D
    End Function

    ''' <summary>Momentos M(i,j) = (1/T) suma z_i(t+lag) z_j(t) de series tipificadas.</summary>
    Public Function Momentos(ByVal x()() As Double, ByVal y()() As Double, ByVal lag As Integer) As Double(,)
        Dim nT = x(0).Length
        Dim M(x.Length - 1, y.Length - 1) As Double
        For i = 0 To x.Length - 1
            For j = 0 To y.Length - 1
                For t = 0 To nT - 1 - lag
                    M(i, j) += x(i)(t + lag) * y(j)(t)
                Next
                M(i, j) /= nT
            Next
        Next
        Return M
    End Function

    ''' <summary>Filas de una matriz, con una etiqueta delante.</summary>
    Public Sub InfFilas(ByVal L As List(Of String), ByVal etiqueta As String, ByVal m As Double(,))
        L.Add(etiqueta)
        For i = 0 To m.GetLength(0) - 1
            ' Each row is written as its values joined by tabs, with no row label; the etiqueta
            ' line comes first.
            L.Add(String.Join(vbTab, Enumerable.Range(0, m.GetLength(1)).Select(Function(j) F(m(i, j)))))
        Next
    End Sub
End Module
