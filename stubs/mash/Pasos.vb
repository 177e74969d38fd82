' Pasos de cálculo del sustituto del motor MASH: 01 estadísticos, 2M/2A normalización,
' 3M/3A tipificación (con ajuste de Fourier opcional), 04 calibración ARMA y Lane, 05 validación
' por generación sintética. Los formatos de entrada son los que escriben las pantallas.

''' <summary>Grupo de desagregación de Lane: principal, secundarias y matrices A y B.</summary>
Public Class Grupo
    Public P As Integer
    Public Sec() As Integer
    Public A(,) As Double
    Public B(,) As Double
End Class

Public Module Pasos
    Private ReadOnly NombresModelo() As String = {"", "AR(1)", "AR(2)", "ARMA(1,1)"}

    '--------------------------------------------------------------------- 01 estadísticos
    Public Sub Paso01()
        Dim s = LeerSerie("caudalem.dat", 3, 2, 2)
        Dim u = LeerUmbrales("Umbrales.dat")
        If s.Meses Is Nothing OrElse s.Q(0).Length < 36 Then Throw New ErrorMash("caudalem.dat necesita al menos tres años de datos mensuales.")
        InformesMensuales("APORTACIONES MENSUALES HISTÓRICAS", s.Nombres, New List(Of Double()()) From {s.Q}, s.Mes0, 12, u,
                          New Dictionary(Of String, String) From {{"med", "Estqmhis.res"}, {"atc", "Atcqmhis.res"}, {"ccr", "Ccrqmhis.res"},
                                                                  {"seq", "Seqqmhis.res"}, {"alm", "Almqmhis.res"}})
        ' Totales del año hidrológico a partir del primer octubre.
        Dim anu = s.Q.Select(Function(q) Anuales(q.Skip((12 - s.Mes0) Mod 12).ToArray())).ToArray()
        InformesAnuales("APORTACIONES ANUALES HISTÓRICAS", s.Nombres, New List(Of Double()()) From {anu}, 5, u,
                        New Dictionary(Of String, String) From {{"est", "Estqahis.res"}, {"atc", "Atcqahis.res"}, {"ccr", "Ccrqahis.res"},
                                                                {"seq", "Seqqahis.res"}, {"alm", "Almqahis.res"}})
    End Sub

    '--------------------------------------------------------------------- 2M / 2A normalización
    Public Sub Paso2(ByVal mensual As Boolean)
        Dim s = If(mensual, LeerSerie("caudalem.dat", 3, 2, 2), LeerSerie("caudalea.dat", 3, 1, 1))
        Dim p = LeerNormalizacion(Leer(If(mensual, "Normalim.dat", "Normalia.dat")), 0, s.N, mensual)
        Dim nm = If(mensual, 12, 1), m0 = s.Mes0
        Dim x As New Serie With {.Nombres = s.Nombres, .Anios = s.Anios, .Meses = s.Meses}
        x.Q = Enumerable.Range(0, s.N).Select(Function(i) Enumerable.Range(0, s.Q(i).Length).Select(Function(t) Normalizar(s.Q(i)(t), p, i, (t + m0) Mod nm)).ToArray()).ToArray()
        Dim cabTest = "C.ASIM.Q" & vbTab & "C.ASIM.X" & vbTab & "TEST 95%"
        If mensual Then
            EscribirSerie("QNOR-MN.$$$", "APORTACIONES MENSUALES NORMALIZADAS", x)
            Dim md As New List(Of String)
            Dim inf As New List(Of String) From {"NORMALIZACIÓN DE LAS APORTACIONES MENSUALES (TEST DE ASIMETRÍA AL 95 %)", ""}
            For i = 0 To s.N - 1
                md.Add("ESTACIÓN" & vbTab & s.Nombres(i)) : md.Add("MES" & vbTab & "MEDIA" & vbTab & "DV.TIP.")
                inf.Add("ESTACIÓN" & vbTab & s.Nombres(i)) : inf.Add("MES" & vbTab & "FUNCIÓN" & vbTab & "a" & vbTab & "b" & vbTab & cabTest)
                For k = 0 To 11
                    Dim xk = DelMes(x.Q(i), m0, k), qk = DelMes(s.Q(i), m0, k)
                    md.Add(Fila(MesesTxt(k), {Media(xk), DesvTip(xk)}))
                    inf.Add(Fila(MesesTxt(k) & vbTab & p.Cod(i, k), {p.A(i, k), p.B(i, k), Asimetria(qk), Asimetria(xk)}) & vbTab & Prueba(xk))
                Next
                inf.Add("")
            Next
            Escribir("MDTNORMN.$$$", md)
            Escribir("Estqnorm.res", inf)
        Else
            EscribirSerie("QNOR-AN.$$$", "APORTACIONES ANUALES NORMALIZADAS", x)
            Dim md As New List(Of String) From {"MEDIAS Y DESVIACIONES TÍPICAS DE LAS SERIES ANUALES NORMALIZADAS"}
            Dim inf As New List(Of String) From {"NORMALIZACIÓN DE LAS APORTACIONES ANUALES (TEST DE ASIMETRÍA AL 95 %)", "", "ESTACIÓN" & vbTab & "FUNCIÓN" & vbTab & "a" & vbTab & "b"}
            Dim est As New List(Of String)
            For i = 0 To s.N - 1
                Dim nom = """" & s.Nombres(i) & """"
                inf.Add(Fila(nom & vbTab & p.Cod(i, 0), {p.A(i, 0), p.B(i, 0)}))
                md.Add(Fila(nom, {Media(x.Q(i)), DesvTip(x.Q(i))}))
                est.Add(Fila(nom, {Media(x.Q(i)), DesvTip(x.Q(i)), Asimetria(s.Q(i)), Asimetria(x.Q(i))}) & vbTab & Prueba(x.Q(i)))
            Next
            inf.AddRange({"", "ESTADÍSTICOS DE LAS SERIES NORMALIZADAS", "", "ESTACIÓN" & vbTab & "MEDIA" & vbTab & "DV.TIP." & vbTab & cabTest})
            inf.AddRange(est)
            Escribir("MDTNORAN.$$$", md)
            Escribir("Estadqan.res", inf)
        End If
    End Sub

    ''' <summary>Test de normalidad por asimetría: acepta al 95 % si |g| &lt;= 1.96 * raíz(6/N).</summary>
    Private Function Prueba(ByVal x() As Double) As String
        Return If(Math.Abs(Asimetria(x)) <= 1.96 * Math.Sqrt(6.0 / Math.Max(x.Length, 1)), "ACEPTA", "RECHAZA")
    End Function

    '--------------------------------------------------------------------- 3M / 3A tipificación
    Public Sub Paso3(ByVal mensual As Boolean)
        Dim nlag As Integer, pct As Double = 0, fourier As Boolean = False
        If mensual Then
            Dim v = Leer("vex.dat")
            If v.Count < 3 Then Throw New ErrorMash("vex.dat incompleto: porcentaje de varianza, s/n de Fourier y retardos.")
            pct = Num(v(0)) : fourier = v(1).Trim().ToLowerInvariant() = "s" : nlag = CInt(Num(v(2)))
        Else
            Dim v = Leer("lagsup.dat")
            If v.Count < 1 Then Throw New ErrorMash("lagsup.dat vacío.")
            nlag = CInt(Num(v(0)))
        End If
        Dim s = LeerSerie(If(mensual, "QNOR-MN.$$$", "QNOR-AN.$$$"), 1, If(mensual, 2, 1), 0)
        Dim n = s.N, nm = If(mensual, 12, 1), m0 = s.Mes0
        Dim md = Leer(If(mensual, "MDTNORMN.$$$", "MDTNORAN.$$$"))
        Dim med(n - 1)() As Double, dt(n - 1)() As Double
        For i = 0 To n - 1
            med(i) = New Double(nm - 1) {} : dt(i) = New Double(nm - 1) {}
            For k = 0 To nm - 1
                Dim li = If(mensual, 14 * i + 2 + k, 1 + i)
                Dim c = If(li < md.Count, Campos(md(li)), {""})
                If c.Length < 3 Then Throw New ErrorMash("Faltan medias y desviaciones típicas de la estación " & (i + 1) & ".")
                med(i)(k) = Num(c(1)) : dt(i)(k) = Num(c(2))
            Next
        Next
        If fourier Then
            Dim inf As New List(Of String) From {"AJUSTE DE FOURIER DE LOS ESTADÍSTICOS MENSUALES (" & F(pct) & " % DE LA VARIANZA)", ""}
            Dim mf As New List(Of String) From {"MEDIAS Y DESVIACIONES TÍPICAS AJUSTADAS CON SERIES DE FOURIER"}
            For i = 0 To n - 1
                inf.Add("ESTACIÓN" & vbTab & s.Nombres(i))
                med(i) = AjusteFourier(med(i), pct, "MEDIAS", inf)
                Dim dtOrig = dt(i)
                dt(i) = AjusteFourier(dt(i), pct, "DESVIACIONES TÍPICAS", inf)
                For k = 0 To 11
                    If dt(i)(k) <= 0 Then dt(i)(k) = dtOrig(k) : inf.Add("AVISO: desviación ajustada no positiva en " & MesesTxt(k) & ", se usa la muestral.")
                Next
                inf.Add("")
                mf.Add("ESTACIÓN" & vbTab & s.Nombres(i)) : mf.Add("MES" & vbTab & "MEDIA" & vbTab & "DV.TIP.")
                For k = 0 To 11
                    mf.Add(Fila(MesesTxt(k), {med(i)(k), dt(i)(k)}))
                Next
            Next
            Escribir("Fourierm.res", inf)
            Escribir("MDYDTFOU.$$$", mf)
        End If
        Dim z As New Serie With {.Nombres = s.Nombres, .Anios = s.Anios, .Meses = s.Meses}
        z.Q = Enumerable.Range(0, n).Select(Function(i) Enumerable.Range(0, s.Q(i).Length).Select(Function(t) Tipif(s.Q(i)(t), med(i)((t + m0) Mod nm), dt(i)((t + m0) Mod nm))).ToArray()).ToArray()
        Dim escala = If(mensual, "MENSUALES", "ANUALES")
        EscribirSerie(If(mensual, "QTIP-MN.$$$", "QTIP-AN.$$$"), "APORTACIONES " & escala & " TIPIFICADAS", z)
        Dim L As New List(Of String) From {"CORRELOGRAMAS Y CORRELACIÓN CRUZADA DE LAS SERIES " & escala & " TIPIFICADAS", ""}
        InfCorrelograma(L, s.Nombres, z.Q.Select(Function(q) Correlograma(q, nlag)).ToArray(), z.Q(0).Length)
        For lag = 0 To 1
            InfMatriz(L, "MATRIZ DE CORRELACIÓN CRUZADA DE RETARDO " & lag, s.Nombres, MatrizCorr(z.Q, lag))
        Next
        Escribir(If(mensual, "Atctipmn.res", "Atctipan.res"), L)
    End Sub

    ''' <summary>Ajusta una serie de Fourier a 12 valores mensuales conservando los armónicos en orden
    ''' decreciente de varianza explicada hasta alcanzar el porcentaje pedido.</summary>
    Private Function AjusteFourier(ByVal v() As Double, ByVal pct As Double, ByVal etiqueta As String, ByVal inf As List(Of String)) As Double()
        Dim m = Media(v), total = v.Sum(Function(x) (x - m) ^ 2) / 12
        Dim a(6), b(6), var(6) As Double
        For j = 1 To 6
            For k = 0 To 11
                a(j) += v(k) * Math.Cos(2 * Math.PI * j * k / 12) / If(j = 6, 12, 6)
                If j < 6 Then b(j) += v(k) * Math.Sin(2 * Math.PI * j * k / 12) / 6
            Next
            var(j) = If(j = 6, a(j) ^ 2, (a(j) ^ 2 + b(j) ^ 2) / 2)
        Next
        Dim ajuste = Enumerable.Repeat(m, 12).ToArray(), acum = 0.0
        inf.Add(etiqueta & vbTab & "MEDIA" & vbTab & F(m))
        inf.Add("ARMÓNICO" & vbTab & "a" & vbTab & "b" & vbTab & "% VARIANZA" & vbTab & "RETENIDO")
        For Each j In Enumerable.Range(1, 6).OrderByDescending(Function(h) var(h))
            Dim retener = total > 0 AndAlso acum < pct / 100 * total - 0.000000001
            If retener Then
                acum += var(j)
                For k = 0 To 11
                    ajuste(k) += a(j) * Math.Cos(2 * Math.PI * j * k / 12) + b(j) * Math.Sin(2 * Math.PI * j * k / 12)
                Next
            End If
            inf.Add(Fila(CStr(j), {a(j), b(j), If(total = 0, 0, 100 * var(j) / total)}) & vbTab & If(retener, "SI", "NO"))
        Next
        inf.Add(Fila("% EXPLICADO", {If(total = 0, 100, 100 * acum / total)}))
        inf.Add("MES" & vbTab & "MUESTRAL" & vbTab & "AJUSTADO")
        For k = 0 To 11
            inf.Add(Fila(MesesTxt(k), {v(k), ajuste(k)}))
        Next
        Return ajuste
    End Function

    '--------------------------------------------------------------------- 04 calibración
    Public Sub Paso04()
        Dim d = Leer("Datos.dat")
        If d.Count < 3 Then Throw New ErrorMash("Datos.dat incompleto: modelo, retardos y escala.")
        Dim modelo = CInt(Num(d(0))), nlag = CInt(Num(d(1))), mensual = d(2).Trim().ToUpperInvariant().StartsWith("M")
        If modelo < 1 Or modelo > 3 Then Throw New ErrorMash("Modelo ARMA desconocido en Datos.dat: " & modelo & ".")
        Dim mods = Leer("Modelos.dat")
        Dim cl = Campos(mods(Buscar(mods, "DSPL:")))
        Dim lane = cl.Length > 1 AndAlso cl(1).ToLowerInvariant() = "s"
        Dim s = LeerSerie(If(mensual, "QTIP-MN.$$$", "QTIP-AN.$$$"), 1, If(mensual, 2, 1), 0)
        Dim n = s.N, suf = If(mensual, "mn", "an")
        Dim princ = Enumerable.Range(0, n).ToArray()
        Dim grupos As New List(Of Integer())
        If lane Then
            Dim g = Leer("Dglanes.dat")
            If g.Count < 5 Then Throw New ErrorMash("Dglanes.dat incompleto.")
            Dim np = CInt(Num(g(2)))
            princ = Numeros(g(4)).Take(np).Select(Function(x) CInt(x) - 1).ToArray()
            For j = 0 To np - 1
                If 8 + j >= g.Count Then Throw New ErrorMash("Dglanes.dat: falta el grupo " & (j + 1) & ".")
                Dim c = Numeros(g(8 + j))
                grupos.Add(c.Skip(1).Take(CInt(c(0))).Select(Function(x) CInt(x) - 1).ToArray())
            Next
            Dim todas = princ.Concat(grupos.SelectMany(Function(x) x)).ToList()
            If princ.Length <> np OrElse todas.Any(Function(i) i < 0 Or i >= n) OrElse todas.Distinct().Count() <> todas.Count Then
                Throw New ErrorMash("Dglanes.dat: posiciones de estaciones no válidas.")
            End If
        End If
        Dim k = princ.Length
        Dim Z = princ.Select(Function(i) s.Q(i)).ToArray()
        Dim nT = Z(0).Length
        Dim M0 = Momentos(Z, Z, 0), M1 = Momentos(Z, Z, 1)
        Dim A1(,) As Double, A2(,) As Double = Nothing, Th(,) As Double = Nothing, BB(,) As Double = Nothing
        Dim avisos As New List(Of String)
        Dim p = If(modelo = 2, 2, 1)
        Select Case modelo
            Case 1
                A1 = Mult(M1, Inversa(M0))
                BB = Suma(M0, Mult(A1, Trasp(M1)), -1)
            Case 2
                ' Yule-Walker: [A1 A2] = [M1 M2] G^-1 con G = [[M0, M1], [M1', M0]].
                Dim M2 = Momentos(Z, Z, 2)
                Dim Gm(2 * k - 1, 2 * k - 1), Rm(k - 1, 2 * k - 1) As Double
                For i = 0 To k - 1
                    For j = 0 To k - 1
                        Gm(i, j) = M0(i, j) : Gm(i, k + j) = M1(i, j) : Gm(k + i, j) = M1(j, i) : Gm(k + i, k + j) = M0(i, j)
                        Rm(i, j) = M1(i, j) : Rm(i, k + j) = M2(i, j)
                    Next
                Next
                Dim AA = Mult(Rm, Inversa(Gm))
                A1 = New Double(k - 1, k - 1) {} : A2 = New Double(k - 1, k - 1) {}
                For i = 0 To k - 1
                    For j = 0 To k - 1
                        A1(i, j) = AA(i, j) : A2(i, j) = AA(i, k + j)
                    Next
                Next
                BB = Suma(Suma(M0, Mult(A1, Trasp(M1)), -1), Mult(A2, Trasp(M2)), -1)
            Case Else
                ' ARMA(1,1) estación a estación: phi = r2/r1 y theta invertible a partir de r1.
                A1 = New Double(k - 1, k - 1) {} : Th = New Double(k - 1, k - 1) {}
                For j = 0 To k - 1
                    Dim r1 = Autocorrelacion(Z(j), 1), r2 = Autocorrelacion(Z(j), 2)
                    Dim phi = If(Math.Abs(r1) < 0.000001, 0, r2 / r1), theta = ThetaArma(phi, r1)
                    If Math.Abs(phi) >= 0.99 OrElse Double.IsNaN(theta) Then
                        avisos.Add("AVISO: r1 y r2 de " & s.Nombres(princ(j)) & " no admiten un ARMA(1,1) invertible y estacionario; se usa AR(1) (phi = r1, theta = 0).")
                        phi = r1 : theta = 0
                    End If
                    A1(j, j) = phi : Th(j, j) = theta
                Next
        End Select
        ' Residuos: e(t) = z(t) - A1 z(t-1) - A2 z(t-2) + THETA e(t-1).
        Dim e = Enumerable.Range(0, k).Select(Function(j) New Double(nT - p - 1) {}).ToArray()
        Dim ePrev(k - 1) As Double
        For t = p To nT - 1
            For j = 0 To k - 1
                Dim v = Z(j)(t)
                For l = 0 To k - 1
                    v -= A1(j, l) * Z(l)(t - 1)
                    If A2 IsNot Nothing Then v -= A2(j, l) * Z(l)(t - 2)
                    If Th IsNot Nothing Then v += Th(j, l) * ePrev(l)
                Next
                e(j)(t - p) = v
            Next
            ePrev = e.Select(Function(x) x(t - p)).ToArray()
        Next
        If modelo = 3 Then BB = Momentos(e, e, 0)
        Dim ok As Boolean
        Dim B = Cholesky(BB, ok)
        If Not ok Then avisos.Add("AVISO: la matriz BB' del modelo ARMA no es definida positiva; se usa la raíz de su diagonal.")

        Dim La As New List(Of String) From {"PARÁMETROS DEL MODELO ARMA", "MODELO" & vbTab & modelo, "ESTACIONES" & vbTab & k,
                                             "ORDEN" & String.Concat(princ.Select(Function(i) vbTab & (i + 1)))}
        InfFilas(La, "MATRIZ A1", A1)
        If A2 IsNot Nothing Then InfFilas(La, "MATRIZ A2", A2)
        If Th IsNot Nothing Then InfFilas(La, "MATRIZ THETA", Th)
        InfFilas(La, "MATRIZ B", B)
        La.Add("FIN PARÁMETROS ARMA")
        Escribir("Arma-" & suf & ".$$$", La)

        If lane Then
            Dim Ll As New List(Of String) From {"DESAGREGACIÓN ESPACIAL DE LANE", "SERIES " & If(mensual, "MENSUALES", "ANUALES") & " TIPIFICADAS", "", "GRUPOS" & vbTab & k}
            For j = 0 To k - 1
                Dim sec = grupos(j)
                Ll.Add("GRUPO" & vbTab & (j + 1) & vbTab & "PRINCIPAL" & vbTab & (princ(j) + 1) & vbTab & "SECUNDARIAS" & String.Concat(sec.Select(Function(i) vbTab & (i + 1))))
                If sec.Length = 0 Then
                    Ll.Add("MATRIZ A") : Ll.Add("MATRIZ B")
                    Continue For
                End If
                Dim Pp = {s.Q(princ(j))}, Y = sec.Select(Function(i) s.Q(i)).ToArray()
                Dim Syp = Momentos(Y, Pp, 0)
                Dim A = Mult(Syp, Inversa(Momentos(Pp, Pp, 0)))
                Dim okL As Boolean
                Dim Bl = Cholesky(Suma(Momentos(Y, Y, 0), Mult(A, Trasp(Syp)), -1), okL)
                If Not okL Then avisos.Add("AVISO: la matriz BB' de Lane del grupo " & (j + 1) & " no es definida positiva; se usa la raíz de su diagonal.")
                InfFilas(Ll, "MATRIZ A", A)
                InfFilas(Ll, "MATRIZ B", Bl)
            Next
            Ll.Add("FIN PARÁMETROS LANE")
            Escribir("Dsgesp" & suf & ".res", Ll)
        End If

        Dim r As New Serie With {.Nombres = princ.Select(Function(i) s.Nombres(i)).ToArray(), .Q = e, .Anios = s.Anios.Skip(p).ToArray(),
                                 .Meses = If(s.Meses Is Nothing, Nothing, s.Meses.Skip(p).ToArray())}
        EscribirSerie("Residuos-" & suf & ".$$$", "RESIDUOS DEL MODELO " & NombresModelo(modelo), r)
        Dim Tr = nT - p, lim = 1.96 / Math.Sqrt(Math.Max(Tr, 1))
        Dim Lr As New List(Of String) From {"RESIDUOS DEL MODELO " & NombresModelo(modelo) & " (INDEPENDENCIA: |R1| <= 1.96/RAÍZ(T) = " & F(lim) & ")", ""}
        Lr.Add("ESTACIÓN" & vbTab & "MEDIA" & vbTab & "DV.TIP." & vbTab & "R1" & vbTab & "LÍMITE 95%" & vbTab & "TEST")
        For j = 0 To k - 1
            Dim r1 = Autocorrelacion(e(j), 1)
            Lr.Add(Fila(r.Nombres(j), {Media(e(j)), DesvTip(e(j)), r1, lim}) & vbTab & If(Math.Abs(r1) <= lim, "ACEPTA", "RECHAZA"))
        Next
        Lr.Add("")
        Lr.AddRange(avisos)
        If avisos.Count > 0 Then Lr.Add("")
        Lr.Add("CORRELOGRAMAS DE LOS RESIDUOS")
        InfCorrelograma(Lr, r.Nombres, e.Select(Function(x) Correlograma(x, nlag)).ToArray(), Tr)
        Escribir(If(mensual, "Resqmcal.res", "Resqacal.res"), Lr)
    End Sub

    ''' <summary>Raíz invertible de (r1-phi) theta^2 + (1+phi^2-2 r1 phi) theta + (r1-phi) = 0; NaN si
    ''' no hay raíz real.</summary>
    Private Function ThetaArma(ByVal phi As Double, ByVal r1 As Double) As Double
        Dim c = r1 - phi, b = 1 + phi * phi - 2 * r1 * phi
        If Math.Abs(c) < 0.000000001 Then Return 0
        Dim disc = b * b - 4 * c * c
        If disc < 0 Then Return Double.NaN
        Dim t1 = (-b + Math.Sqrt(disc)) / (2 * c), t2 = (-b - Math.Sqrt(disc)) / (2 * c)
        Return If(Math.Abs(t1) <= 1, t1, t2)
    End Function

    '--------------------------------------------------------------------- 05 validación
    Public Sub Paso05()
        Dim G = Leer("Datgen.dat"), moa = Leer("Moa.dat")
        If moa.Count > 0 AndAlso moa(0).Trim().ToLowerInvariant() = "s" Then Throw New ErrorMash("La desagregación temporal no está disponible en este motor.")
        If moa.Count < 2 Then Throw New ErrorMash("Moa.dat incompleto: falta la escala (M/A).")
        Dim mensual = moa(1).Trim().ToUpperInvariant().StartsWith("M")
        Dim umbrales = LeerUmbrales("umbrales.dat")
        Dim lane = CInt(Num(Valor(G, "ARMA Y LANE ESPACIAL"))) = 1
        Dim nSer = CInt(Num(Valor(G, "NÚMERO DE SERIES A GENERAR")))
        Dim nAnios = CInt(Num(Valor(G, "LONGITUD DE CADA SERIE")))
        Dim nCal = CInt(Num(Valor(G, "LONGITUD DEL PERIODO DE CALENTAMIENTO")))
        Dim anio0 = CInt(Num(Valor(G, "AÑO INICIAL")))
        Dim mesIni = If(mensual, CInt(Num(Valor(G, "MES INICIAL"))), 10)
        Dim nlag = CInt(Num(Valor(G, "NÚMERO DE REZAGOS")))
        If nSer < 1 Or nAnios < 3 Or nCal < 0 Or mesIni < 1 Or mesIni > 12 Or nlag < 1 Then
            Throw New ErrorMash("Datgen.dat: número de series, longitud (al menos 3 años), calentamiento, mes inicial o retardos no válidos.")
        End If

        ' Parámetros ARMA y grupos de Lane, tal como los escribió el paso 04.
        Dim iA = Buscar(G, "PARÁMETROS DEL MODELO ARMA")
        Dim modelo = CInt(Num(Campos(G(Buscar(G, "MODELO" & vbTab, iA)))(1)))
        Dim k = CInt(Num(Campos(G(Buscar(G, "ESTACIONES" & vbTab, iA)))(1)))
        Dim orden = Campos(G(Buscar(G, "ORDEN" & vbTab, iA))).Skip(1).Where(Function(c) c <> "").Select(Function(c) CInt(Num(c)) - 1).ToArray()
        Dim A1 = LeerMatriz(G, Buscar(G, "MATRIZ A1", iA), k, k)
        Dim A2 = If(modelo = 2, LeerMatriz(G, Buscar(G, "MATRIZ A2", iA), k, k), Nothing)
        Dim Th = If(modelo = 3, LeerMatriz(G, Buscar(G, "MATRIZ THETA", iA), k, k), Nothing)
        Dim B = LeerMatriz(G, Buscar(G, "MATRIZ B", iA), k, k)
        Dim grupos As New List(Of Grupo)
        If lane Then
            Dim i = Buscar(G, "GRUPOS" & vbTab, iA)
            Dim ng = CInt(Num(Campos(G(i))(1)))
            For j = 0 To ng - 1
                i = Buscar(G, "GRUPO" & vbTab, i + 1)
                Dim c = Campos(G(i))
                Dim gr As New Grupo With {.P = CInt(Num(c(3))) - 1, .Sec = c.Skip(5).Where(Function(x) x <> "").Select(Function(x) CInt(Num(x)) - 1).ToArray()}
                gr.A = LeerMatriz(G, Buscar(G, "MATRIZ A", i), gr.Sec.Length, 1)
                gr.B = LeerMatriz(G, Buscar(G, "MATRIZ B", i), gr.Sec.Length, gr.Sec.Length)
                grupos.Add(gr)
            Next
        End If
        Dim n = k + grupos.Sum(Function(x) x.Sec.Length)
        Dim todas = orden.Concat(grupos.SelectMany(Function(x) x.Sec)).ToList()
        If orden.Length <> k OrElse todas.Distinct().Count() <> n OrElse todas.Any(Function(i) i < 0 Or i >= n) Then
            Throw New ErrorMash("Datgen.dat: el orden de las estaciones del modelo no es válido.")
        End If

        ' Estadísticos para la destipificación y normalización de cada estación.
        Dim nm = If(mensual, 12, 1)
        Dim iE = Buscar(G, "ESTADÍSTICOS PARA LA DESTIPIFICACIÓN", iA)
        Dim nombres(n - 1) As String, med(n - 1)() As Double, dt(n - 1)() As Double
        For i = 0 To n - 1
            med(i) = New Double(nm - 1) {} : dt(i) = New Double(nm - 1) {}
            Dim lnom = If(mensual, iE + 1 + 14 * i, iE + 2 + i)
            For m = 0 To nm - 1
                Dim li = If(mensual, lnom + 2 + m, lnom)
                Dim c = If(li < G.Count, Campos(G(li)), {""})
                If c.Length < 3 OrElse c(1) = "" Then Throw New ErrorMash("Datgen.dat: faltan los estadísticos para la destipificación de la estación " & (i + 1) & ".")
                med(i)(m) = Num(c(1)) : dt(i)(m) = Num(c(2))
            Next
            Dim cn = Campos(G(lnom))
            nombres(i) = If(mensual, If(cn.Length > 1, cn(1), "E" & (i + 1)), cn(0))
        Next
        Dim p = LeerNormalizacion(G, iE, n, mensual)
        Dim anular = Valor(G, "¿ANULAR LOS CAUDALES", iE).ToLowerInvariant() = "s"

        ' Caudales previos (mes/año 0 de todas las estaciones; -1 de las principales en AR(2)).
        Dim i0 = Buscar(G, "CAUDALES PREVIOS")
        Dim q0 = Enumerable.Range(i0 + 1, n).Select(Function(i) Num(G(i))).ToArray()
        Dim mIni = If(mensual, IndiceMes(mesIni), 0)
        Dim mAnt = (mIni + nm - 1) Mod nm, mAnt2 = (mIni + 2 * nm - 2) Mod nm
        Dim zIni = Enumerable.Range(0, k).Select(Function(j) ZDeQ(q0(orden(j)), p, med, dt, orden(j), mAnt)).ToArray()
        Dim zIni2(k - 1) As Double
        If modelo = 2 Then
            Dim i1 = Buscar(G, "CAUDALES PREVIOS", i0 + 1)
            Dim asc = orden.OrderBy(Function(x) x).ToList()
            For j = 0 To k - 1
                Dim li = i1 + 1 + If(lane, asc.IndexOf(orden(j)), orden(j))
                zIni2(j) = ZDeQ(Num(G(li)), p, med, dt, orden(j), mAnt2)
            Next
        End If

        ' Generación con semilla fija.
        Dim rnd As New Random(20240601)
        Dim pasosCal = nCal * nm, pasos = (nCal + nAnios) * nm
        Dim conj As New List(Of Double()())
        Dim neg(n - 1) As Integer
        For s = 0 To nSer - 1
            Dim Q = Enumerable.Range(0, n).Select(Function(i) New Double(nAnios * nm - 1) {}).ToArray()
            Dim z1 = CType(zIni.Clone(), Double()), z2 = CType(zIni2.Clone(), Double()), w1(k - 1) As Double
            For t = 0 To pasos - 1
                Dim m = (mIni + t) Mod nm
                Dim w = MultVec(B, Enumerable.Range(0, k).Select(Function(j) Normal(rnd)).ToArray())
                Dim z = MultVec(A1, z1)
                Dim az2 = If(A2 Is Nothing, New Double(k - 1) {}, MultVec(A2, z2)), tw1 = If(Th Is Nothing, New Double(k - 1) {}, MultVec(Th, w1))
                For j = 0 To k - 1
                    z(j) += w(j) + az2(j) - tw1(j)
                Next
                z2 = z1 : z1 = z : w1 = w
                Dim zt(n - 1) As Double
                For j = 0 To k - 1 : zt(orden(j)) = z(j) : Next
                For Each gr In grupos
                    If gr.Sec.Length = 0 Then Continue For
                    Dim ey = MultVec(gr.B, gr.Sec.Select(Function(x) Normal(rnd)).ToArray())
                    For j = 0 To gr.Sec.Length - 1
                        zt(gr.Sec(j)) = gr.A(j, 0) * zt(gr.P) + ey(j)
                    Next
                Next
                If t < pasosCal Then Continue For
                For i = 0 To n - 1
                    Dim qv = Desnormalizar(med(i)(m) + dt(i)(m) * zt(i), p, i, m)
                    If Double.IsNaN(qv) OrElse Double.IsInfinity(qv) Then
                        Throw New ErrorMash("Caudal sintético no finito en " & nombres(i) & " (" & If(mensual, MesesTxt(m), "anual") & "): revise la normalización y el ajuste de Fourier.")
                    End If
                    If qv < 0 Then
                        neg(i) += 1
                        If anular Then qv = 0
                    End If
                    Q(i)(t - pasosCal) = qv
                Next
            Next
            conj.Add(Q)
        Next

        ' Informes: los que la pantalla de resultados lista para esta configuración.
        Dim principales = orden.OrderBy(Function(x) x).ToArray()
        Dim secundarias = Enumerable.Range(0, n).Where(Function(i) Not orden.Contains(i)).ToArray()
        Dim cab = "SERIES SINTÉTICAS " & If(mensual, "MENSUALES", "ANUALES") & " (" & NombresModelo(modelo) & If(lane, " Y LANE", "") & ")"
        Dim negTxt = If(anular, "CAUDALES NEGATIVOS ANULADOS", "CAUDALES NEGATIVOS (NO ANULADOS)")
        Dim Tabla = Sub(archivo As String, est As Integer())
                        Dim L As New List(Of String) From {cab, negTxt & String.Concat(est.Select(Function(i) vbTab & neg(i))), "",
                                                           "SERIE" & vbTab & "AÑO" & If(mensual, vbTab & "MES", "") & String.Concat(est.Select(Function(i) vbTab & nombres(i)))}
                        For s = 0 To nSer - 1
                            For t = 0 To nAnios * nm - 1
                                Dim fecha = If(mensual, (anio0 + (mesIni - 1 + t) \ 12) & vbTab & ((mesIni - 1 + t) Mod 12 + 1), CStr(anio0 + t))
                                L.Add(Fila((s + 1) & vbTab & fecha, est.Select(Function(i) conj(s)(i)(t))))
                            Next
                        Next
                        Escribir(archivo, L)
                    End Sub
        Dim Informes = Sub(est As Integer(), archivos As Dictionary(Of String, String))
                           If est.Length = 0 Then
                               For Each a In archivos.Values
                                   Escribir(a, New List(Of String) From {"NO HAY ESTACIONES EN ESTE GRUPO."})
                               Next
                               Return
                           End If
                           Dim sub_ = conj.Select(Function(x) est.Select(Function(i) x(i)).ToArray()).ToList()
                           Dim nom = est.Select(Function(i) nombres(i)).ToArray()
                           If mensual Then
                               InformesMensuales(cab, nom, sub_, mIni, nlag, umbrales, archivos)
                           Else
                               InformesAnuales(cab, nom, sub_, nlag, umbrales, archivos)
                           End If
                       End Sub
        Dim todasEst = Enumerable.Range(0, n).ToArray()
        If mensual And lane Then
            Tabla("Qmseptab.res", principales) : Tabla("Qmsestab.res", secundarias)
            For Each par In {Tuple.Create(principales, "ep"), Tuple.Create(secundarias, "es")}
                Informes(par.Item1, Archivos("est", "Estqms" & par.Item2, "med", "Medqms" & par.Item2, "anu", "Eqassm" & par.Item2,
                                             "atc", "Atcqms" & par.Item2, "ccr", "Ccrqms" & par.Item2))
            Next
        ElseIf mensual Then
            Tabla("Qmsnttab.res", todasEst)
            Informes(todasEst, Archivos("est", "Estqmsnt", "med", "Medqmsnt", "anu", "Eqasntsm", "seq", "Seqqmsnt", "seqa", "Seqqam-s",
                                        "alm", "ALMQMSNT", "alma", "ALMQAM-S", "atc", "Atcqmsnt", "ccr", "Ccrqmsnt"))
        ElseIf lane Then
            Tabla("Qasntsrk.res", todasEst)
            For Each par In {Tuple.Create(principales, "ep"), Tuple.Create(secundarias, "es")}
                Informes(par.Item1, Archivos("est", "Estqas" & par.Item2, "atc", "Atcqas" & par.Item2, "ccr", "Ccrqas" & par.Item2))
            Next
        Else
            Tabla("Qasntsrk.res", todasEst)
            Informes(todasEst, Archivos("est", "Estqasin", "seq", "Seqqasin", "alm", "Almqasin", "atc", "Atcqasin", "ccr", "Ccrqasin"))
            Dim L As New List(Of String) From {cab & " - " & negTxt, "", "ESTACIÓN" & vbTab & "NÚMERO"}
            L.AddRange(todasEst.Select(Function(i) nombres(i) & vbTab & neg(i)))
            Escribir("Cantqang.res", L)
        End If
    End Sub

    ''' <summary>Diccionario clave -> archivo .res a partir de pares (clave, nombre sin extensión).</summary>
    Private Function Archivos(ByVal ParamArray pares() As String) As Dictionary(Of String, String)
        Dim d As New Dictionary(Of String, String)
        For i = 0 To pares.Length - 1 Step 2
            d(pares(i)) = pares(i + 1) & ".res"
        Next
        Return d
    End Function

    ''' <summary>Valor tipificado de un caudal con la normalización y los estadísticos de su mes.</summary>
    Private Function ZDeQ(ByVal q As Double, ByVal p As ParamNorm, ByVal med()() As Double, ByVal dt()() As Double, ByVal i As Integer, ByVal m As Integer) As Double
        Return Tipif(Normalizar(q, p, i, m), med(i)(m), dt(i)(m))
    End Function

    Private Function Normal(ByVal rnd As Random) As Double
        Return Math.Sqrt(-2 * Math.Log(1 - rnd.NextDouble())) * Math.Cos(2 * Math.PI * rnd.NextDouble())
    End Function

    ''' <summary>Matriz de 'filas' x 'cols' en las líneas que siguen a la línea i.</summary>
    Private Function LeerMatriz(ByVal L As List(Of String), ByVal i As Integer, ByVal filas As Integer, ByVal cols As Integer) As Double(,)
        Dim M(Math.Max(filas, 1) - 1, Math.Max(cols, 1) - 1) As Double
        For r = 0 To filas - 1
            Dim v = If(i + 1 + r < L.Count, Numeros(L(i + 1 + r)), New Double() {})
            If v.Length < cols Then Throw New ErrorMash("Matriz incompleta tras '" & L(i) & "'.")
            For c = 0 To cols - 1 : M(r, c) = v(c) : Next
        Next
        Return M
    End Function
End Module
