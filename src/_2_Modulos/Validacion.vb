' Collects the settings for a validation run of a synthetic-flow generator, writes the input files
' that mash.exe reads into the selected tree node's folder, runs the program, and records the run
' as a new child node and database row. On Load, the grid gets one row per entry of VectNames.
' With spatial disaggregation, the principal-station indices in _vectAuz are read from the node's
' database string. BT_Next_Click checks the inputs, writes mash.dat, Moa.dat, umbrales.dat,
' Datgen.dat, DatosGen.dat and DatosCalib.dat (plus datsmen.dat for "desag"), then launches the
' executable. InfoDesdeBd works the other way, refilling the grid and text boxes from stored rows
' and reopening a ResultValidacion control for each one. The writers share _apotable, _vectAuz and
' the statistics arrays, so Escala, ModeloArma, DesEspacial, IntCorr, VectNames and
' MyControlGlobal must be set before Load runs.
Namespace _2_Modulos
    Public Class Validacion
        ''' <summary>
        ''' Station names in display order; each one becomes a grid row, and its length is the
        ''' station count written to every data file. Position i corresponds to the 1-based index
        ''' i+1 used in _vectAuz.
        ''' </summary>
        Private _VectNames() As String
        ''' <summary>
        ''' Holds the Guid-to-folder and Guid-to-control dictionaries and the BdMash database
        ''' object; every folder is found by looking up a tree node's Tag here.
        ''' </summary>
        Private _MyControlGlobal As ControlGlobal
        Property VectNames() As String()
            Get
                Return Me._VectNames
            End Get
            Set(ByVal value As String())
                Me._VectNames = value
            End Set
        End Property
        Property MyControlGlobal() As ControlGlobal
            Get
                Return Me._MyControlGlobal
            End Get
            Set(ByVal value As ControlGlobal)
                Me._MyControlGlobal = value
            End Set
        End Property
        ''' <summary>
        ''' Compared with "mensual", "anual" and "desag" to choose branches and file names; any
        ''' other value, including this empty default, takes the non-monthly branches.
        ''' </summary>
        Private _Escala As String = ""
        Property Escala() As String
            Get
                Return Me._Escala
            End Get
            Set(ByVal value As String)
                Me._Escala = value
            End Set
        End Property
        ''' <summary>
        ''' Copied into TB_InterCorrel on Load and then written from that box as the number of
        ''' correlogram lags.
        ''' </summary>
        Private _IntCorr As Integer
        Property IntCorr() As Integer
            Get
                Return Me._IntCorr
            End Get
            Set(ByVal value As Integer)
                Me._IntCorr = value
            End Set
        End Property
        ''' <summary>
        ''' When True, the monthly branches read de-standardisation statistics through
        ''' LecturaFourier instead of LecturaEstad.
        ''' </summary>
        Private _Fourier As Boolean = False
        Property Fourier() As Boolean
            Get
                Return Me._Fourier
            End Get
            Set(ByVal value As Boolean)
                Me._Fourier = value
            End Set
        End Property
        ''' <summary>
        ''' Value 1 turns on spatial disaggregation: _vectAuz is loaded, generation type "1" is
        ''' written, and the principal/secondary sections appear; any other value writes type "2".
        ''' </summary>
        Private _DesEspacial As Integer
        Property DesEspacial() As Integer
            Get
                Return Me._DesEspacial
            End Get
            Set(ByVal value As Integer)
                Me._DesEspacial = value
            End Set
        End Property
        ''' <summary>
        ''' 1, 2 or 3, matching the AR(1)/AR(2)/ARMA(1,1) legend the writers print. Only 2 adds the
        ''' third grid column and the period -1 flow blocks.
        ''' </summary>
        Private _ModeloArma As Integer
        Property ModeloArma() As Integer
            Get
                Return Me._ModeloArma
            End Get
            Set(ByVal value As Integer)
                Me._ModeloArma = value
            End Set
        End Property
        ''' <summary>
        ''' Backs DG_caudales: column 0 holds the name, column 1 the period-0 flow, and column 2,
        ''' present only for AR(2), the period -1 flow. The field is ReadOnly, but its columns and
        ''' rows are still added on Load.
        ''' </summary>
        Private ReadOnly _apotable As New DataTable 'tabla para guardar datos
        ''' <summary>
        ''' 1-based principal-station indices kept as strings, for example {"1","3"}. It stays
        ''' Nothing unless DesEspacial is 1, and several loops test that to decide between all rows
        ''' and principal rows only.
        ''' </summary>
        Private _vectAuz() As String
        ''' <summary>
        ''' Twelve monthly lines per station, indexed (month, station). LecturaEstad or
        ''' LecturaFourier replaces this placeholder before the monthly writers read it.
        ''' </summary>
        Private _estadisticos(11, 0) As String
        ''' <summary>
        ''' One text line per station for non-monthly statistics, filled only by the non-monthly
        ''' branch of LecturaEstad.
        ''' </summary>
        Private _informaEsta() As String
        'SUB PARA RECUPERAR LA INFORMACION DE LA BASE DE DATOS
        Public Sub InfoDesdeBd()
            MyControlGlobal.BdMash.AbrirBda()
            ' The database is opened only for this query; the returned DataTable is used after the
            ' connection is closed.
            Dim dt As DataTable = MyControlGlobal.BdMash.DtConsultaBd("SELECT MW_Esquema.* FROM MW_Esquema WHERE (((MW_Esquema.Nivel)=10));", False)
            MyControlGlobal.BdMash.CerrarBda()
            Dim apoNodo As TreeNode = Form1.TreeView1.SelectedNode
            For Each row As DataRow In dt.Rows
                ' Id_nodo becomes the key of the restored control, route and tree node, so it must
                ' parse as a Guid.
                Dim apoGuid As Guid = Guid.Parse(row("Id_nodo"))
                Dim apoGuid2 As Guid = Guid.Parse(row("Id_parent"))
                ' apoNodo is captured before the loop, so selecting new nodes further down does
                ' not change which rows match.
                If apoGuid2 = apoNodo.Tag Then
                    'escritura y edicion de patrones

                    Dim apoString() As String = Split(row("Opc_Cadena"), "-")
                    ' Opc_Cadena has the layout BT_Next_Click builds: one comma list per grid
                    ' column separated by ";", then "-", the s/n flag, "-" and four settings. For
                    ' example "1.5,2;0.3-s-10,50,5,2000" gives groups "1.5,2" and "0.3", flag "s",
                    ' and settings 10, 50, 5 and 2000.
                    Dim apoStrGrupos() As String = Split(apoString(0), ";")
                    Dim apoStr() As String = Split(apoStrGrupos(0), ",")
                    For i = 0 To apoStr.Length - 1
                        ' The first group fills column 1 in row order, parsed with the invariant
                        ' culture to match how BT_Next_Click stored it; the rows must already
                        ' exist.
                        Me._apotable.Rows(i)(1) = Double.Parse(apoStr(i), Globalization.CultureInfo.InvariantCulture)
                    Next

                    ' A second group exists only when AR(2) values were saved. Because
                    ' BT_Next_Click skipped empty column-2 cells, it holds values only for the
                    ' rows that were filled.
                    If apoStrGrupos.Length = 2 Then
                        Dim apoStrAux() As String = Split(apoStrGrupos(1), ",")
                        Dim contapoAux As Integer = 0
                        ' Values go through the grid cells, which are bound to _apotable, so the
                        ' table receives them too.
                        For i = 0 To Me.DG_caudales.Rows.Count - 1
                            If Me._vectAuz IsNot Nothing Then
                                For j = 0 To Me._vectAuz.Length - 1
                                    If i = (Convert.ToInt32(Me._vectAuz(j)) - 1) Then
                                        ' With spatial disaggregation the stored month/year -1
                                        ' values contain only principal stations, in row order.
                                        ' contapoAux consumes them in the same row order in which
                                        ' BT_Next wrote them.
                                        Me.DG_caudales.Rows(i).Cells(2).Value = Double.Parse(apoStrAux(contapoAux), Globalization.CultureInfo.InvariantCulture)
                                        contapoAux = contapoAux + 1
                                    End If
                                Next
                            Else
                                ' Without principal indices, every row takes the value at its own
                                ' position.
                                Me.DG_caudales.Rows(i).Cells(2).Value = Double.Parse(apoStrAux(i), Globalization.CultureInfo.InvariantCulture)
                            End If
                        Next
                    End If

                    ' Any flag other than "n" selects RB_Si.
                    If apoString(1) = "n" Then
                        Me.RB_No.Checked = True
                    Else
                        Me.RB_Si.Checked = True
                    End If

                    ' The settings come back in the order BT_Next_Click joined them. TB_MesInicial
                    ' is not stored; Load sets it from caudalem.dat.
                    Dim apoNumSer() As String = Split(apoString(2), ",")
                    Me.TB_NumSeries.Text = apoNumSer(0)
                    Me.TB_LongSeries.Text = apoNumSer(1)
                    Me.TB_LongCalent.Text = apoNumSer(2)
                    Me.TB_AnyoInicial.Text = apoNumSer(3)

                    '1 creaamos nuevo control y lo metemos accediento a la variable global
                    Dim newFormControl As New ResultValidacion
                    ' The restored control fills Panel2 and inherits scale, names, disaggregation
                    ' and model. DesTemporal is 1 only for "desag".
                    newFormControl.Parent = Form1.SplitContainer1.Panel2
                    newFormControl.Dock = DockStyle.Fill
                    newFormControl.Escala = Me.Escala
                    newFormControl.VectNames = Me.VectNames
                    newFormControl.DesEspacial = Me.DesEspacial
                    If Me.Escala = "desag" Then
                        newFormControl.DesTemporal = 1
                    Else
                        newFormControl.DesTemporal = 0
                    End If
                    newFormControl.ModeloArma = Me.ModeloArma

                    ' The control is keyed by the stored Guid, and the route added next reuses the
                    ' selected node's folder, where that run's files were written. A fresh
                    ' ControlGlobal then shares the same dictionaries and database object.
                    MyControlGlobal.DiccionarioControles.Add(apoGuid, newFormControl)
                    'asignaqmos ruta
                    MyControlGlobal.DiccionarioRutas.Add(apoGuid, MyControlGlobal.DiccionarioRutas.Item(apoNodo.Tag))
                    'creamos control global 
                    Dim newControlGlobal As New ControlGlobal(MyControlGlobal.DiccionarioRutas, MyControlGlobal.DiccionarioControles, MyControlGlobal.BdMash)
                    'lo asignamos al campo de formControl
                    newFormControl.MyControlGlobal = newControlGlobal
                    ' Once a saved result is shown, this control is disabled so the run cannot be
                    ' resubmitted from it.
                    Me.Enabled = False
                    'creamos nuevo nodo en arbol e insertamos en array bidimesional
                    Dim nuevoNodo As TreeNode = apoNodo.Nodes.Add(row("Nombre_Nodo"))
                    ' The Guid tag links the node to its dictionary entries; image indices 20 and
                    ' 21 are its normal and selected icons.
                    nuevoNodo.Tag = apoGuid
                    nuevoNodo.SelectedImageIndex = 21
                    nuevoNodo.ImageIndex = 20
                    'seleccionamos nuevo nodo
                    Form1.TreeView1.ExpandAll()
                    ' The new node is selected before the result control loads and restores its
                    ' own data; with several matches, the last restored node stays selected.
                    Form1.TreeView1.SelectedNode = nuevoNodo
                    newFormControl.ResultValidacion_Load()
                    newFormControl.InfoDesdeBd()
                End If
            Next
        End Sub

        ''' <summary>
        ''' This writes Datgen.dat for the generator. The first branch is monthly scale and the
        ''' second covers every other scale. Inside each, spatial disaggregation decides between
        ''' principal/secondary station sections and a plain station count. It returns False when
        ''' a file it copies from is missing or the writing fails, leaving a partial or missing file.
        ''' </summary>
        Public Function CreaDatGenDat(ByVal rutaArc As String) As Boolean
            ' These lookups run before the Try, so a missing ancestor or route key raises an
            ' exception to the caller instead of returning False. The parent's folder holds the
            ' Arma and Dsgesp files, three levels up is the study folder with MDYDTFOU.$$$, and
            ' five levels up holds the statistics and Normalim/Normalia files.
            Dim aponodo As TreeNode = Form1.TreeView1.SelectedNode
            Dim rutaArcSalGarant As String = Me.MyControlGlobal.DiccionarioRutas.Item(aponodo.Parent.Tag)
            Dim rutaEstudio As String = Me.MyControlGlobal.DiccionarioRutas.Item(aponodo.Parent.Parent.Parent.Tag)
            Dim rutamasMDatosSin As String = Me.MyControlGlobal.DiccionarioRutas.Item(aponodo.Parent.Parent.Parent.Parent.Parent.Tag)
            ' This variable is reused, first holding a path and then that file's text.
            Dim apoCadenaEstad As String = String.Empty
            Try
                ' False overwrites any existing file; Encoding.Default writes in the system ANSI
                ' code page.
                Using sw As New IO.StreamWriter(rutaArc, False, System.Text.Encoding.Default)
                    sw.WriteLine("TÍTULO DEL TRABAJO")
                    ' The number is the current child count plus one, which equals the name
                    ' BT_Next_Click later gives the new result node, because the node is added
                    ' after this file is written.
                    sw.WriteLine("'Resultados Valid. " & aponodo.Nodes.Count + 1 & "'")
                    sw.WriteLine("SELECCIÓN DEL TIPO DE GENERACIÓN:")
                    sw.WriteLine("ARMA Y LANE ESPACIAL : 1 / SÓLO ARMA: 2 / SÓLO LANE ESPACIAL : 3")
                    ' Only "1" (ARMA with Lane) or "2" (ARMA only) is ever written here.
                    If Me.DesEspacial = 1 Then
                        sw.WriteLine("1")
                    Else
                        sw.WriteLine("2")
                    End If
                    sw.WriteLine("SELECCIÓN DEL MODELO PARA GENERACIÓN ARMA:")
                    sw.WriteLine("DISPONIBLES: AR(1):1 / AR(2) : 2 / ARMA(1,1) :3")
                    sw.WriteLine(Me.ModeloArma)
                    ' The monthly branch also writes the initial month and uses "mes" headers; the
                    ' other scales omit the month and say "año".
                    If Me.Escala = "mensual" Then
                        If Me.DesEspacial = 1 Then
                            sw.WriteLine("NÚMERO DE ESTACIONES PRINCIPALES(E.P)")
                            ' There is one disaggregation group per principal station, so the same
                            ' count is written twice.
                            sw.WriteLine(Me._vectAuz.Length)
                            sw.WriteLine("ORDEN DE LAS E.P")
                            Dim apoSrt As String = String.Empty
                            For i = 0 To Me._vectAuz.Length - 1
                                ' Each index is followed by a tab, including the last; {"1","3"}
                                ' becomes "1", tab, "3", tab.
                                apoSrt = apoSrt & Me._vectAuz(i) & vbTab
                            Next
                            sw.WriteLine(apoSrt)
                            sw.WriteLine("NÚMERO DE GRUPOS DE DESAGREGACIÓN ESPACIAL")
                            sw.WriteLine(Me._vectAuz.Length)
                            sw.WriteLine("NÚMERO DE ESTACIONES SECUNDARIAS (E.S) POR GRUPO -ORDEN DE LAS E.S")
                            ' This is the parent node's Opc_Cadena split on commas. The number of
                            ' space-separated items in field 3 gives the group count, and fields 4
                            ' onward give one space-separated list of secondary station indices
                            ' per group.
                            Dim apomasAUZ() As String = Split(MyControlGlobal.BdMash.StConsultaBd("SELECT MW_Esquema.Opc_Cadena FROM MW_Esquema WHERE (((MW_Esquema.Id_nodo)='" & aponodo.Parent.Tag.ToString() & "'));", False), ",")
                            For g = 0 To Split(apomasAUZ(3), " ").Length - 1
                                Dim apoVecMasAUZ() As String = apomasAUZ(g + 4).Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
                                ' Each group line is the count of its secondary stations followed
                                ' by their indices, tab-separated. For example, "2 4" is written
                                ' as "2", tab, "2", tab, "4", and an empty group as "0".
                                Dim apoStrVecMas As String = CStr(apoVecMasAUZ.Length)
                                For j = 0 To apoVecMasAUZ.Length - 1
                                    apoStrVecMas = apoStrVecMas & vbTab & apoVecMasAUZ(j)
                                Next
                                sw.WriteLine(apoStrVecMas)
                            Next

                            ' The text boxes are written as typed; BT_Next_Click checks only that
                            ' they are not empty and that the year is in range.
                            sw.WriteLine("NÚMERO DE SERIES A GENERAR")
                            sw.WriteLine(Me.TB_NumSeries.Text)
                            sw.WriteLine("LONGITUD DE CADA SERIE (EN AÑOS)")
                            sw.WriteLine(Me.TB_LongSeries.Text)
                            sw.WriteLine("LONGITUD DEL PERIODO DE CALENTAMIENTO(EN AÑOS ADICIONALES A LA SERIE)")
                            sw.WriteLine(Me.TB_LongCalent.Text)
                            sw.WriteLine("AÑO INICIAL DE LAS SERIES SINTÉTICAS")
                            sw.WriteLine(Me.TB_AnyoInicial.Text)
                            sw.WriteLine("MES INICIAL DE LAS SERIES SINTÉTICAS")
                            sw.WriteLine(Me.TB_MesInicial.Text)
                            sw.WriteLine("NÚMERO DE REZAGOS DE LOS CORRELOGRAMAS")
                            sw.WriteLine(Me.TB_InterCorrel.Text)
                            ' For AR(2) with spatial disaggregation, the month -1 block holds only
                            ' principal stations, in table row order. That matches what
                            ' InfoDesdeBd expects when it restores them.
                            Select Case Me.ModeloArma
                                Case 1
                                    sw.WriteLine("CAUDALES PREVIOS A LOS INICIALES (mes 0. AR(1))")
                                    ' Column 1 of every row is written, one value per line, in
                                    ' station order.
                                    For i = 0 To _apotable.Rows.Count - 1
                                        sw.WriteLine(_apotable.Rows(i)(1))
                                    Next
                                Case 2
                                    sw.WriteLine("CAUDALES PREVIOS A LOS INICIALES (mes 0. AR(2))")
                                    'caudales de estudio
                                    For i = 0 To _apotable.Rows.Count - 1
                                        sw.WriteLine(_apotable.Rows(i)(1))
                                    Next
                                    sw.WriteLine("CAUDALES PREVIOS A LOS INICIALES (mes -1. AR(2))")
                                    'caudales de anteriores
                                    For i = 0 To _apotable.Rows.Count - 1
                                        ' With _vectAuz {"1","3"} and three rows, rows 0 and 2 are
                                        ' written.
                                        For j = 0 To _vectAuz.Length - 1
                                            If i = (Convert.ToInt32(_vectAuz(j)) - 1) Then
                                                sw.WriteLine(_apotable.Rows(i)(2))
                                            End If
                                        Next
                                    Next
                                Case 3
                                    sw.WriteLine("CAUDALES PREVIOS A LOS INICIALES (mes 0. ARMA(1,1))")
                                    For i = 0 To _apotable.Rows.Count - 1
                                        sw.WriteLine(_apotable.Rows(i)(1))
                                    Next
                            End Select
                            ' Inside the monthly branch only the "mensual" case can match, so the
                            ' ARMA parameters come from Arma-mn.$$$.
                            Select Case Me.Escala
                                Case "mensual"
                                    apoCadenaEstad = IO.Path.Combine(rutaArcSalGarant, "Arma-mn.$$$")
                                Case "anual"
                                    apoCadenaEstad = IO.Path.Combine(rutaArcSalGarant, "Arma-an.$$$")
                                Case "Desag"
                                    apoCadenaEstad = IO.Path.Combine(rutaArcSalGarant, "Arma-mn.$$$")
                            End Select

                            ' When a required statistics file is missing, Datgen.dat is closed
                            ' with only the sections written so far and the method returns False.
                            If Not IO.File.Exists(apoCadenaEstad) Then
                                sw.Close()
                                Exit Function
                            End If
                            apoCadenaEstad = My.Computer.FileSystem.ReadAllText(apoCadenaEstad, System.Text.Encoding.Default)
                            ' A trailing line break is removed so WriteLine adds exactly one; for
                            ' "a" CR LF, stripping LF gives "a" CR, and stripping CR gives "a".
                            apoCadenaEstad = apoCadenaEstad.TrimEnd(vbLf)
                            apoCadenaEstad = apoCadenaEstad.TrimEnd(vbCr)
                            sw.WriteLine(apoCadenaEstad)

                            sw.WriteLine("PARÁMETROS DEL MODELO DE LANE(DESAGREGACIÓN ESPACIAL)")
                            Select Case Me.Escala
                                Case "mensual"
                                    ' Only Dsgespmn.res can be selected here, since Escala is
                                    ' "mensual" in this branch.
                                    apoCadenaEstad = IO.Path.Combine(rutaArcSalGarant, "Dsgespmn.res")
                                Case "anual"
                                    apoCadenaEstad = IO.Path.Combine(rutaArcSalGarant, "Dsgespan.res")
                            End Select

                            If Not IO.File.Exists(apoCadenaEstad) Then
                                sw.Close()
                                Exit Function
                            End If
                            apoCadenaEstad = My.Computer.FileSystem.ReadAllText(apoCadenaEstad, System.Text.Encoding.Default)
                            'partimos en trozos el string
                            Dim apoStrFinal() As String = Split(apoCadenaEstad, vbCrLf)
                            For i = 3 To apoStrFinal.Length - 2
                                sw.WriteLine(apoStrFinal(i))
                            Next i
                        Else 'no hay desagregacion espacial
                            ' Without spatial disaggregation, all stations count as principal and
                            ' the order and group sections are left out.
                            sw.WriteLine("NÚMERO DE ESTACIONES PRINCIPALES(E.P)")
                            sw.WriteLine(Me.VectNames.Length)
                            sw.WriteLine("NÚMERO DE SERIES A GENERAR")
                            sw.WriteLine(Me.TB_NumSeries.Text)
                            sw.WriteLine("LONGITUD DE CADA SERIE (EN AÑOS)")
                            sw.WriteLine(Me.TB_LongSeries.Text)
                            sw.WriteLine("LONGITUD DEL PERIODO DE CALENTAMIENTO(EN AÑOS ADICIONALES A LA SERIE)")
                            sw.WriteLine(Me.TB_LongCalent.Text)
                            sw.WriteLine("AÑO INICIAL DE LAS SERIES SINTÉTICAS")
                            sw.WriteLine(Me.TB_AnyoInicial.Text)
                            sw.WriteLine("MES INICIAL DE LAS SERIES SINTÉTICAS")
                            sw.WriteLine(Me.TB_MesInicial.Text)
                            sw.WriteLine("NÚMERO DE REZAGOS DE LOS CORRELOGRAMAS")
                            sw.WriteLine(Me.TB_InterCorrel.Text)
                            '------
                            Select Case Me.ModeloArma
                                Case 1
                                    sw.WriteLine("CAUDALES PREVIOS A LOS INICIALES (mes 0. AR(1))")
                                    For i = 0 To _apotable.Rows.Count - 1
                                        sw.WriteLine(_apotable.Rows(i)(1))
                                    Next
                                Case 2
                                    sw.WriteLine("CAUDALES PREVIOS A LOS INICIALES (mes 0. AR(2))")
                                    For i = 0 To _apotable.Rows.Count - 1
                                        sw.WriteLine(_apotable.Rows(i)(1))
                                    Next
                                    sw.WriteLine("CAUDALES PREVIOS A LOS INICIALES (mes -1. AR(2))")
                                    ' Here column 2 is written for every row, since all stations
                                    ' are modelled directly.
                                    For i = 0 To _apotable.Rows.Count - 1
                                        sw.WriteLine(_apotable.Rows(i)(2))
                                    Next
                                Case 3
                                    sw.WriteLine("CAUDALES PREVIOS A LOS INICIALES (mes 0. ARMA(1,1))")
                                    For i = 0 To _apotable.Rows.Count - 1
                                        sw.WriteLine(_apotable.Rows(i)(1))
                                    Next
                            End Select
                            '--------------------------

                            Select Case Me.Escala
                                ' Monthly scale picks Arma-mn.$$$; the text is appended after the
                                ' same trailing line-break trim as above.
                                Case "mensual"
                                    apoCadenaEstad = IO.Path.Combine(rutaArcSalGarant, "Arma-mn.$$$")
                                Case "anual"
                                    apoCadenaEstad = IO.Path.Combine(rutaArcSalGarant, "Arma-an.$$$")
                                Case "Desag"
                                    apoCadenaEstad = IO.Path.Combine(rutaArcSalGarant, "Arma-an.$$$")
                            End Select

                            If Not IO.File.Exists(apoCadenaEstad) Then
                                sw.Close()
                                Exit Function
                            End If
                            apoCadenaEstad = My.Computer.FileSystem.ReadAllText(apoCadenaEstad, System.Text.Encoding.Default)
                            apoCadenaEstad = apoCadenaEstad.TrimEnd(vbLf)
                            apoCadenaEstad = apoCadenaEstad.TrimEnd(vbCr)
                            sw.WriteLine(apoCadenaEstad)
                        End If 'cierra si hay escala mensual o anual
                        ' Both readers refill _estadisticos, which the loop below writes straight
                        ' away, so the choice must come first.
                        If Me.Fourier Then
                            sw.WriteLine("ESTADÍSTICOS PARA LA DESTIPIFICACIÓN(Con Fourier)")
                            Me.LecturaFourier(IO.Path.Combine(rutaEstudio, "MDYDTFOU.$$$"))
                        Else
                            sw.WriteLine("ESTADÍSTICOS PARA LA DESTIPIFICACIÓN")
                            ' Escala is "mensual" in this branch, so MDTNORMN.$$$ is always the
                            ' file read.
                            If Me.Escala = "mensual" Then
                                apoCadenaEstad = IO.Path.Combine(rutamasMDatosSin, "MDTNORMN.$$$")
                            Else
                                apoCadenaEstad = IO.Path.Combine(rutamasMDatosSin, "Estadqan.res")
                            End If
                            Me.LecturaEstad(apoCadenaEstad)
                        End If
                        ' Each station gets its name line, a column header, and then its twelve
                        ' monthly lines from _estadisticos column i.
                        For i = 0 To Me.VectNames.Length - 1
                            sw.WriteLine("ESTACIÓN" & vbTab & Me.VectNames(i))
                            sw.WriteLine("MES" & vbTab & "MEDIA" & vbTab & "DV.TIP.")
                            For j = 0 To 11
                                sw.WriteLine(Me._estadisticos(j, i))
                            Next
                        Next
                        ' Monthly runs copy Normalim.dat and other scales copy Normalia.dat;
                        ' either is appended whole after the trailing line break is trimmed.
                        If Me.Escala = "mensual" Then
                            apoCadenaEstad = IO.Path.Combine(rutamasMDatosSin, "Normalim.dat")
                        Else
                            apoCadenaEstad = IO.Path.Combine(rutamasMDatosSin, "Normalia.dat")
                        End If
                        If Not IO.File.Exists(apoCadenaEstad) Then
                            sw.Close()
                            Exit Function
                        End If
                        apoCadenaEstad = My.Computer.FileSystem.ReadAllText(apoCadenaEstad, System.Text.Encoding.Default)
                        apoCadenaEstad = apoCadenaEstad.TrimEnd(vbLf)
                        apoCadenaEstad = apoCadenaEstad.TrimEnd(vbCr)
                        sw.WriteLine(apoCadenaEstad)
                        sw.WriteLine("¿ANULAR LOS CAUDALES NEGATIVOS(s/n)?")
                        ' The answer to zeroing negative flows follows the form's radio buttons.
                        If Me.RB_Si.Checked Then
                            sw.WriteLine("s")
                        Else
                            sw.WriteLine("n")
                        End If
                        '------------------------------
                    Else 'no hay escala mensual
                        ' The non-monthly branch mirrors the monthly one but writes no initial
                        ' month and uses "año" headers.
                        If Me.DesEspacial = 1 Then
                            sw.WriteLine("NÚMERO DE ESTACIONES PRINCIPALES(E.P)")
                            sw.WriteLine(Me._vectAuz.Length)
                            sw.WriteLine("ORDEN DE LAS E.P")
                            Dim apoSrt As String = String.Empty
                            For i = 0 To Me._vectAuz.Length - 1
                                apoSrt = apoSrt & Me._vectAuz(i) & vbTab
                            Next
                            sw.WriteLine(apoSrt)
                            sw.WriteLine("NÚMERO DE GRUPOS DE DESAGREGACIÓN ESPACIAL")
                            sw.WriteLine(Me._vectAuz.Length)
                            sw.WriteLine("NÚMERO DE ESTACIONES SECUNDARIAS (E.S) POR GRUPO -ORDEN DE LAS E.S")
                            Dim apomasAUZ() As String = Split(MyControlGlobal.BdMash.StConsultaBd("SELECT MW_Esquema.Opc_Cadena FROM MW_Esquema WHERE (((MW_Esquema.Id_nodo)='" & aponodo.Parent.Tag.ToString() & "'));", False), ",")
                            ' The group lines use the same count-then-indices format as in the
                            ' monthly branch.
                            For g = 0 To Split(apomasAUZ(3), " ").Length - 1
                                Dim apoVecMasAUZ() As String = apomasAUZ(g + 4).Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
                                Dim apoStrVecMas As String = CStr(apoVecMasAUZ.Length)
                                For j = 0 To apoVecMasAUZ.Length - 1
                                    apoStrVecMas = apoStrVecMas & vbTab & apoVecMasAUZ(j)
                                Next
                                sw.WriteLine(apoStrVecMas)
                            Next
                            sw.WriteLine("NÚMERO DE SERIES A GENERAR")
                            sw.WriteLine(Me.TB_NumSeries.Text)
                            sw.WriteLine("LONGITUD DE CADA SERIE (EN AÑOS)")
                            sw.WriteLine(Me.TB_LongSeries.Text)
                            sw.WriteLine("LONGITUD DEL PERIODO DE CALENTAMIENTO(EN AÑOS ADICIONALES A LA SERIE)")
                            sw.WriteLine(Me.TB_LongCalent.Text)
                            sw.WriteLine("AÑO INICIAL DE LAS SERIES SINTÉTICAS")
                            sw.WriteLine(Me.TB_AnyoInicial.Text)
                            sw.WriteLine("NÚMERO DE REZAGOS DE LOS CORRELOGRAMAS")
                            sw.WriteLine(Me.TB_InterCorrel.Text)

                            Select Case Me.ModeloArma
                                Case 1
                                    sw.WriteLine("CAUDALES PREVIOS A LOS INICIALES (año 0. AR(1))")
                                    For i = 0 To _apotable.Rows.Count - 1
                                        sw.WriteLine(_apotable.Rows(i)(1))
                                    Next
                                Case 2
                                    sw.WriteLine("CAUDALES PREVIOS A LOS INICIALES (año 0. AR(2))")
                                    For i = 0 To _apotable.Rows.Count - 1
                                        sw.WriteLine(_apotable.Rows(i)(1))
                                    Next
                                    sw.WriteLine("CAUDALES PREVIOS A LOS INICIALES (año -1. AR(2))")
                                    ' As in the monthly case, the year -1 block holds principal
                                    ' rows only.
                                    For i = 0 To _apotable.Rows.Count - 1
                                        For j = 0 To _vectAuz.Length - 1
                                            If i = (Convert.ToInt32(_vectAuz(j)) - 1) Then
                                                sw.WriteLine(_apotable.Rows(i)(2))
                                            End If
                                        Next
                                    Next
                                Case 3
                                    sw.WriteLine("CAUDALES PREVIOS A LOS INICIALES (año 0. ARMA(1,1))")
                                    For i = 0 To _apotable.Rows.Count - 1
                                        sw.WriteLine(_apotable.Rows(i)(1))
                                    Next
                            End Select

                            ' Outside the monthly branch, both "anual" and "desag" read
                            ' Arma-an.$$$.
                            Select Case Me.Escala
                                Case "mensual"
                                    apoCadenaEstad = IO.Path.Combine(rutaArcSalGarant, "Arma-mn.$$$")
                                Case "anual"
                                    apoCadenaEstad = IO.Path.Combine(rutaArcSalGarant, "Arma-an.$$$")
                                Case "desag"
                                    apoCadenaEstad = IO.Path.Combine(rutaArcSalGarant, "Arma-an.$$$")
                            End Select

                            If Not IO.File.Exists(apoCadenaEstad) Then
                                sw.Close()
                                Exit Function
                            End If
                            apoCadenaEstad = My.Computer.FileSystem.ReadAllText(apoCadenaEstad, System.Text.Encoding.Default)
                            apoCadenaEstad = apoCadenaEstad.TrimEnd(vbLf)
                            apoCadenaEstad = apoCadenaEstad.TrimEnd(vbCr)
                            sw.WriteLine(apoCadenaEstad)
                            sw.WriteLine("PARÁMETROS DEL MODELO DE LANE(DESAGREGACIÓN ESPACIAL)")
                            ' Annual and disaggregated runs share Dsgespan.res, copied from its
                            ' fourth line to its next-to-last split element.
                            Select Case Me.Escala
                                Case "mensual"
                                    apoCadenaEstad = IO.Path.Combine(rutaArcSalGarant, "Dsgespmn.res")
                                Case "anual", "desag"
                                    apoCadenaEstad = IO.Path.Combine(rutaArcSalGarant, "Dsgespan.res")
                            End Select

                            If Not IO.File.Exists(apoCadenaEstad) Then
                                sw.Close()
                                Exit Function
                            End If
                            apoCadenaEstad = My.Computer.FileSystem.ReadAllText(apoCadenaEstad, System.Text.Encoding.Default)
                            'partimos en trozos el string
                            Dim apoStrFinal() As String = Split(apoCadenaEstad, vbCrLf)
                            For i = 3 To apoStrFinal.Length - 2
                                sw.WriteLine(apoStrFinal(i))
                            Next i
                        Else 'no hay desagregacion espacial
                            ' Station count without spatial disaggregation, followed by the series
                            ' settings and flows of every row.
                            sw.WriteLine("NÚMERO DE ESTACIONES PRINCIPALES(E.P)")
                            sw.WriteLine(Me.VectNames.Length)
                            sw.WriteLine("NÚMERO DE SERIES A GENERAR")
                            sw.WriteLine(Me.TB_NumSeries.Text)
                            sw.WriteLine("LONGITUD DE CADA SERIE (EN AÑOS)")
                            sw.WriteLine(Me.TB_LongSeries.Text)
                            sw.WriteLine("LONGITUD DEL PERIODO DE CALENTAMIENTO(EN AÑOS ADICIONALES A LA SERIE)")
                            sw.WriteLine(Me.TB_LongCalent.Text)
                            sw.WriteLine("AÑO INICIAL DE LAS SERIES SINTÉTICAS")
                            sw.WriteLine(Me.TB_AnyoInicial.Text)
                            sw.WriteLine("NÚMERO DE REZAGOS DE LOS CORRELOGRAMAS")
                            sw.WriteLine(Me.TB_InterCorrel.Text)

                            Select Case Me.ModeloArma
                                Case 1
                                    sw.WriteLine("CAUDALES PREVIOS A LOS INICIALES (año 0. AR(1))")
                                    For i = 0 To _apotable.Rows.Count - 1
                                        sw.WriteLine(_apotable.Rows(i)(1))
                                    Next
                                Case 2
                                    sw.WriteLine("CAUDALES PREVIOS A LOS INICIALES (año 0. AR(2))")
                                    For i = 0 To _apotable.Rows.Count - 1
                                        sw.WriteLine(_apotable.Rows(i)(1))
                                    Next
                                    sw.WriteLine("CAUDALES PREVIOS A LOS INICIALES (año -1. AR(2))")
                                    ' Column 2 is written for every station, since no principal
                                    ' subset applies.
                                    For i = 0 To _apotable.Rows.Count - 1
                                        sw.WriteLine(_apotable.Rows(i)(2))
                                    Next
                                Case 3
                                    sw.WriteLine("CAUDALES PREVIOS A LOS INICIALES (año 0. ARMA(1,1))")
                                    For i = 0 To _apotable.Rows.Count - 1
                                        sw.WriteLine(_apotable.Rows(i)(1))
                                    Next
                            End Select

                            ' In this branch "anual" and "desag" both map to Arma-an.$$$.
                            Select Case Me.Escala
                                Case "mensual"
                                    apoCadenaEstad = IO.Path.Combine(rutaArcSalGarant, "Arma-mn.$$$")
                                Case "anual"
                                    apoCadenaEstad = IO.Path.Combine(rutaArcSalGarant, "Arma-an.$$$")
                                Case "desag"
                                    apoCadenaEstad = IO.Path.Combine(rutaArcSalGarant, "Arma-an.$$$")
                            End Select

                            If Not IO.File.Exists(apoCadenaEstad) Then
                                sw.Close()
                                Exit Function
                            End If
                            apoCadenaEstad = My.Computer.FileSystem.ReadAllText(apoCadenaEstad, System.Text.Encoding.Default)
                            apoCadenaEstad = apoCadenaEstad.TrimEnd(vbLf)
                            apoCadenaEstad = apoCadenaEstad.TrimEnd(vbCr)
                            sw.WriteLine(apoCadenaEstad)
                        End If 'cierra si hay escala mensual o anual
                        ' Non-monthly runs always use Estadqan.res, whatever the Fourier setting,
                        ' and write one line per station from _informaEsta under a single header.
                        sw.WriteLine("ESTADÍSTICOS PARA LA DESTIPIFICACIÓN")
                        apoCadenaEstad = IO.Path.Combine(rutamasMDatosSin, "Estadqan.res")
                        Me.LecturaEstad(apoCadenaEstad)
                        sw.WriteLine("ESTACIÓN" & vbTab & "MEDIA" & vbTab & "DV.TIP.")
                        For i = 0 To Me.VectNames.Length - 1
                            sw.WriteLine(Me._informaEsta(i))
                        Next
                        If Me.Escala = "mensual" Then
                            apoCadenaEstad = IO.Path.Combine(rutamasMDatosSin, "Normalim.dat")
                        Else
                            apoCadenaEstad = IO.Path.Combine(rutamasMDatosSin, "Normalia.dat")
                        End If
                        ' A missing normalisation file leaves the output partial and the result
                        ' False.
                        If Not IO.File.Exists(apoCadenaEstad) Then
                            sw.Close()
                            Exit Function
                        End If
                        apoCadenaEstad = My.Computer.FileSystem.ReadAllText(apoCadenaEstad, System.Text.Encoding.Default)
                        apoCadenaEstad = apoCadenaEstad.TrimEnd(vbLf)
                        apoCadenaEstad = apoCadenaEstad.TrimEnd(vbCr)
                        sw.WriteLine(apoCadenaEstad)
                        sw.WriteLine("¿ANULAR LOS CAUDALES NEGATIVOS(s/n)?")
                        If Me.RB_Si.Checked Then
                            sw.WriteLine("s")
                        Else
                            sw.WriteLine("n")
                        End If
                    End If
                    '-------------------------------
                    sw.Close()
                End Using
                ' True is reached only after every section has been written.
                Return True
            Catch ex As Exception
                ' Any exception inside the Try, such as a bad index into a split string, also
                ' yields False.
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Writes only the scale label and value. BT_Next_Click calls it only for "desag", and any
        ''' write error is ignored.
        ''' </summary>
        Public Sub CreaDatSemDat(ByVal rutaArc As String)
            Try
                Using sw As New IO.StreamWriter(rutaArc, False, System.Text.Encoding.Default)
                    sw.WriteLine("ESCALA DE MODELACIÓN")
                    sw.WriteLine(Me.Escala)
                    sw.Close()
                End Using
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' This writes DatosGen.dat. It differs from Datgen.dat by adding the temporal
        ''' disaggregation and scale indicators and by omitting series settings and initial flows.
        ''' It always answers "s" to zeroing negative flows, regardless of RB_Si. Like CreaDatGenDat,
        ''' it returns False when the file is left partial or missing.
        ''' </summary>
        Public Function CrearDatosGen(ByVal rutaArc As String) As Boolean
            ' Resolves the same three ancestor folders as CreaDatGenDat and, like it, raises an
            ' exception outside the Try if one is missing.
            Dim aponodo As TreeNode = Form1.TreeView1.SelectedNode
            Dim rutaArcSalGarant As String = Me.MyControlGlobal.DiccionarioRutas.Item(aponodo.Parent.Tag)
            Dim rutaEstudio As String = Me.MyControlGlobal.DiccionarioRutas.Item(aponodo.Parent.Parent.Parent.Tag)
            Dim rutamasMDatosSin As String = Me.MyControlGlobal.DiccionarioRutas.Item(aponodo.Parent.Parent.Parent.Parent.Parent.Tag)
            Dim apoCadenaEstad As String = String.Empty
            Try
                Using sw As New IO.StreamWriter(rutaArc, False, System.Text.Encoding.Default)
                    sw.WriteLine("TÍTULO DEL TRABAJO")
                    sw.WriteLine("'Resultados Valid. " & aponodo.Nodes.Count + 1 & "'")
                    sw.WriteLine("INDICADOR DE SI HAY (S) O NO(N) DESAGREGACIÓN TEMPORAL(ANUAL A MENSUAL)")
                    ' For "desag" only "S" is written and the scale line is skipped; otherwise "N"
                    ' is followed by M or A.
                    If Me.Escala = "desag" Then
                        sw.WriteLine("S")
                    Else 'no hay desagregacon
                        sw.WriteLine("N")
                        sw.WriteLine("SELECCIÓN DE LA ESCALA DE MODELACIÓN:MENSUAL (M) /ANUAL (A)")
                        If Me.Escala = "mensual" Then
                            sw.WriteLine("M")
                        Else
                            sw.WriteLine("A")
                        End If
                    End If
                    sw.WriteLine("SELECCIÓN DEL TIPO DE GENERACIÓN:")
                    sw.WriteLine("ARMA Y LANE ESPACIAL : 1 / SÓLO ARMA: 2 / SÓLO LANE ESPACIAL : 3")
                    ' The generation type is written as the integer 1 or 2, the same values
                    ' CreaDatGenDat writes as text.
                    If Me.DesEspacial = 1 Then
                        sw.WriteLine(1)
                    Else
                        sw.WriteLine(2)
                    End If
                    sw.WriteLine("SELECCIÓN DEL MODELO PARA GENERACIÓN ARMA:")
                    sw.WriteLine("DISPONIBLES: AR(1):1 / AR(2) : 2 / ARMA(1,1) :3")
                    sw.WriteLine(Me.ModeloArma)
                    If Me.Escala = "mensual" Then
                        If Me.DesEspacial = 1 Then
                            sw.WriteLine("NÚMERO DE ESTACIONES PRINCIPALES(E.P)")
                            sw.WriteLine(Me._vectAuz.Length)
                            sw.WriteLine("ORDEN DE LAS E.P")
                            Dim apoSrt As String = String.Empty
                            For i = 0 To Me._vectAuz.Length - 1
                                apoSrt = apoSrt & Me._vectAuz(i) & vbTab
                            Next
                            sw.WriteLine(apoSrt)
                            sw.WriteLine("NÚMERO DE GRUPOS DE DESAGREGACIÓN ESPACIAL")
                            sw.WriteLine(Me._vectAuz.Length)
                            sw.WriteLine("NÚMERO DE ESTACIONES SECUNDARIAS (E.S) POR GRUPO -ORDEN DE LAS E.S")
                            Dim apomasAUZ() As String = Split(MyControlGlobal.BdMash.StConsultaBd("SELECT MW_Esquema.Opc_Cadena FROM MW_Esquema WHERE (((MW_Esquema.Id_nodo)='" & aponodo.Parent.Tag.ToString() & "'));", False), ",")
                            For g = 0 To Split(apomasAUZ(3), " ").Length - 1
                                Dim apoVecMasAUZ() As String = apomasAUZ(g + 4).Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
                                Dim apoStrVecMas As String = CStr(apoVecMasAUZ.Length)
                                For j = 0 To apoVecMasAUZ.Length - 1
                                    apoStrVecMas = apoStrVecMas & vbTab & apoVecMasAUZ(j)
                                Next
                                sw.WriteLine(apoStrVecMas)
                            Next
                            ' Within the monthly branch only "mensual" matches, so Arma-mn.$$$ is
                            ' read, and after it the Lane parameters from Dsgespmn.res.
                            Select Case Me.Escala
                                Case "mensual"
                                    apoCadenaEstad = IO.Path.Combine(rutaArcSalGarant, "Arma-mn.$$$")
                                Case "anual"
                                    apoCadenaEstad = IO.Path.Combine(rutaArcSalGarant, "Arma-an.$$$")
                                Case "Desag"
                                    apoCadenaEstad = IO.Path.Combine(rutaArcSalGarant, "Arma-an.$$$")
                            End Select

                            If Not IO.File.Exists(apoCadenaEstad) Then
                                sw.Close()
                                Exit Function
                            End If
                            apoCadenaEstad = My.Computer.FileSystem.ReadAllText(apoCadenaEstad, System.Text.Encoding.Default)
                            apoCadenaEstad = apoCadenaEstad.TrimEnd(vbLf)
                            apoCadenaEstad = apoCadenaEstad.TrimEnd(vbCr)
                            sw.WriteLine(apoCadenaEstad)
                            sw.WriteLine("PARÁMETROS DEL MODELO DE LANE(DESAGREGACIÓN ESPACIAL)")
                            Select Case Me.Escala
                                Case "mensual"
                                    apoCadenaEstad = IO.Path.Combine(rutaArcSalGarant, "Dsgespmn.res")
                                Case "anual"
                                    apoCadenaEstad = IO.Path.Combine(rutaArcSalGarant, "Dsgespan.res")
                            End Select

                            If Not IO.File.Exists(apoCadenaEstad) Then
                                sw.Close()
                                Exit Function
                            End If
                            apoCadenaEstad = My.Computer.FileSystem.ReadAllText(apoCadenaEstad, System.Text.Encoding.Default)
                            'partimos en trozos el string
                            Dim apoStrFinal() As String = Split(apoCadenaEstad, vbCrLf)
                            For i = 3 To apoStrFinal.Length - 2
                                sw.WriteLine(apoStrFinal(i))
                            Next i
                        Else 'no hay desagregacion espacial
                            ' Unlike Datgen.dat, this file goes straight from the station count to
                            ' the ARMA parameters, with no series settings or initial flows.
                            sw.WriteLine("NÚMERO DE ESTACIONES PRINCIPALES(E.P)")
                            sw.WriteLine(Me.VectNames.Length)
                            Select Case Me.Escala
                                Case "mensual"
                                    apoCadenaEstad = IO.Path.Combine(rutaArcSalGarant, "Arma-mn.$$$")
                                Case "anual"
                                    apoCadenaEstad = IO.Path.Combine(rutaArcSalGarant, "Arma-an.$$$")
                                Case "Desag"
                                    apoCadenaEstad = IO.Path.Combine(rutaArcSalGarant, "Arma-an.$$$")
                            End Select

                            If Not IO.File.Exists(apoCadenaEstad) Then
                                sw.Close()
                                Exit Function
                            End If
                            apoCadenaEstad = My.Computer.FileSystem.ReadAllText(apoCadenaEstad, System.Text.Encoding.Default)
                            apoCadenaEstad = apoCadenaEstad.TrimEnd(vbLf)
                            apoCadenaEstad = apoCadenaEstad.TrimEnd(vbCr)
                            sw.WriteLine(apoCadenaEstad)
                        End If 'cierra si hay escala mensual o anual
                        ' The statistics source and the per-station twelve-line blocks follow the
                        ' same rules as the monthly part of CreaDatGenDat.
                        If Me.Fourier Then
                            sw.WriteLine("ESTADÍSTICOS PARA LA DESTIPIFICACIÓN(Con Fourier)")
                            Me.LecturaFourier(IO.Path.Combine(rutaEstudio, "MDYDTFOU.$$$"))
                        Else
                            sw.WriteLine("ESTADÍSTICOS PARA LA DESTIPIFICACIÓN")
                            If Me.Escala = "mensual" Then
                                apoCadenaEstad = IO.Path.Combine(rutamasMDatosSin, "MDTNORMN.$$$")
                            Else
                                apoCadenaEstad = IO.Path.Combine(rutamasMDatosSin, "Estadqan.res")
                            End If
                            Me.LecturaEstad(apoCadenaEstad)
                        End If
                        For i = 0 To Me.VectNames.Length - 1
                            sw.WriteLine("ESTACIÓN" & vbTab & Me.VectNames(i))
                            sw.WriteLine("MES" & vbTab & "MEDIA" & vbTab & "DV.TIP.")
                            For j = 0 To 11
                                sw.WriteLine(Me._estadisticos(j, i))
                            Next
                        Next
                        If Me.Escala = "mensual" Then
                            apoCadenaEstad = IO.Path.Combine(rutamasMDatosSin, "Normalim.dat")
                        Else
                            apoCadenaEstad = IO.Path.Combine(rutamasMDatosSin, "Normalia.dat")
                        End If
                        If Not IO.File.Exists(apoCadenaEstad) Then
                            sw.Close()
                            Exit Function
                        End If
                        apoCadenaEstad = My.Computer.FileSystem.ReadAllText(apoCadenaEstad, System.Text.Encoding.Default)
                        apoCadenaEstad = apoCadenaEstad.TrimEnd(vbLf)
                        apoCadenaEstad = apoCadenaEstad.TrimEnd(vbCr)
                        sw.WriteLine(apoCadenaEstad)
                        sw.WriteLine("¿ANULAR LOS CAUDALES SINTÉTICOS NEGATIVOS(s/n)?")
                        sw.WriteLine("s")
                        '-------------------------------
                    Else
                        ' Non-monthly branch; "anual" and "desag" both read the annual ARMA and
                        ' Lane files.
                        If Me.DesEspacial = 1 Then
                            sw.WriteLine("NÚMERO DE ESTACIONES PRINCIPALES(E.P)")
                            sw.WriteLine(Me._vectAuz.Length)
                            sw.WriteLine("ORDEN DE LAS E.P")
                            Dim apoSrt As String = String.Empty
                            For i = 0 To Me._vectAuz.Length - 1
                                apoSrt = apoSrt & Me._vectAuz(i) & vbTab
                            Next
                            sw.WriteLine(apoSrt)
                            sw.WriteLine("NÚMERO DE GRUPOS DE DESAGREGACIÓN ESPACIAL")
                            sw.WriteLine(Me._vectAuz.Length)
                            sw.WriteLine("NÚMERO DE ESTACIONES SECUNDARIAS (E.S) POR GRUPO -ORDEN DE LAS E.S")
                            Dim apomasAUZ() As String = Split(MyControlGlobal.BdMash.StConsultaBd("SELECT MW_Esquema.Opc_Cadena FROM MW_Esquema WHERE (((MW_Esquema.Id_nodo)='" & aponodo.Parent.Tag.ToString() & "'));", False), ",")
                            For g = 0 To Split(apomasAUZ(3), " ").Length - 1
                                Dim apoVecMasAUZ() As String = apomasAUZ(g + 4).Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
                                Dim apoStrVecMas As String = CStr(apoVecMasAUZ.Length)
                                For j = 0 To apoVecMasAUZ.Length - 1
                                    apoStrVecMas = apoStrVecMas & vbTab & apoVecMasAUZ(j)
                                Next
                                sw.WriteLine(apoStrVecMas)
                            Next
                            Select Case Me.Escala
                                Case "mensual"
                                    apoCadenaEstad = IO.Path.Combine(rutaArcSalGarant, "Arma-mn.$$$")
                                Case "anual"
                                    apoCadenaEstad = IO.Path.Combine(rutaArcSalGarant, "Arma-an.$$$")
                                Case "desag"
                                    apoCadenaEstad = IO.Path.Combine(rutaArcSalGarant, "Arma-an.$$$")
                            End Select

                            If Not IO.File.Exists(apoCadenaEstad) Then
                                sw.Close()
                                Exit Function
                            End If
                            apoCadenaEstad = My.Computer.FileSystem.ReadAllText(apoCadenaEstad, System.Text.Encoding.Default)
                            apoCadenaEstad = apoCadenaEstad.TrimEnd(vbLf)
                            apoCadenaEstad = apoCadenaEstad.TrimEnd(vbCr)
                            sw.WriteLine(apoCadenaEstad)
                            sw.WriteLine("PARÁMETROS DEL MODELO DE LANE(DESAGREGACIÓN ESPACIAL)")
                            Select Case Me.Escala
                                Case "mensual"
                                    apoCadenaEstad = IO.Path.Combine(rutaArcSalGarant, "Dsgespmn.res")
                                Case "anual", "desag"
                                    apoCadenaEstad = IO.Path.Combine(rutaArcSalGarant, "Dsgespan.res")
                            End Select

                            If Not IO.File.Exists(apoCadenaEstad) Then
                                sw.Close()
                                Exit Function
                            End If
                            apoCadenaEstad = My.Computer.FileSystem.ReadAllText(apoCadenaEstad, System.Text.Encoding.Default)
                            'partimos en trozos el string
                            Dim apoStrFinal() As String = Split(apoCadenaEstad, vbCrLf)
                            For i = 3 To apoStrFinal.Length - 2
                                sw.WriteLine(apoStrFinal(i))
                            Next i
                        Else 'no hay desagregacion espacial
                            sw.WriteLine("NÚMERO DE ESTACIONES PRINCIPALES(E.P)")
                            sw.WriteLine(Me.VectNames.Length)
                            Select Case Me.Escala
                                Case "mensual"
                                    apoCadenaEstad = IO.Path.Combine(rutaArcSalGarant, "Arma-mn.$$$")
                                Case "anual"
                                    apoCadenaEstad = IO.Path.Combine(rutaArcSalGarant, "Arma-an.$$$")
                                Case "desag"
                                    apoCadenaEstad = IO.Path.Combine(rutaArcSalGarant, "Arma-an.$$$")
                            End Select

                            If Not IO.File.Exists(apoCadenaEstad) Then
                                sw.Close()
                                Exit Function
                            End If
                            apoCadenaEstad = My.Computer.FileSystem.ReadAllText(apoCadenaEstad, System.Text.Encoding.Default)
                            apoCadenaEstad = apoCadenaEstad.TrimEnd(vbLf)
                            apoCadenaEstad = apoCadenaEstad.TrimEnd(vbCr)
                            sw.WriteLine(apoCadenaEstad)
                        End If 'cierra si hay escala mensual o anual
                        ' Non-monthly statistics come from Estadqan.res as one line per station,
                        ' as in CreaDatGenDat.
                        sw.WriteLine("ESTADÍSTICOS PARA LA DESTIPIFICACIÓN")
                        apoCadenaEstad = IO.Path.Combine(rutamasMDatosSin, "Estadqan.res")
                        Me.LecturaEstad(apoCadenaEstad)
                        sw.WriteLine("ESTACIÓN" & vbTab & "MEDIA" & vbTab & "DV.TIP.")
                        For i = 0 To Me.VectNames.Length - 1
                            sw.WriteLine(Me._informaEsta(i))
                        Next

                        If Me.Escala = "mensual" Then
                            apoCadenaEstad = IO.Path.Combine(rutamasMDatosSin, "Normalim.dat")
                        Else
                            apoCadenaEstad = IO.Path.Combine(rutamasMDatosSin, "Normalia.dat")
                        End If
                        If Not IO.File.Exists(apoCadenaEstad) Then
                            sw.Close()
                            Exit Function
                        End If
                        apoCadenaEstad = My.Computer.FileSystem.ReadAllText(apoCadenaEstad, System.Text.Encoding.Default)
                        apoCadenaEstad = apoCadenaEstad.TrimEnd(vbLf)
                        apoCadenaEstad = apoCadenaEstad.TrimEnd(vbCr)
                        sw.WriteLine(apoCadenaEstad)
                        sw.WriteLine("¿ANULAR LOS CAUDALES NEGATIVOS(s/n)?")
                        sw.WriteLine("s")
                    End If '--------------------------
                    sw.Close()
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Writes the calibration description: scale, model, S/N for Lane, all station names, and
        ''' with spatial disaggregation the principal stations by name and by index. Write errors
        ''' are ignored.
        ''' </summary>
        Public Sub CreaDatCalib(ByVal rutaArc As String)
            Try
                Using sw As New IO.StreamWriter(rutaArc, False, System.Text.Encoding.Default)
                    sw.WriteLine("ESCALA DE MODELACIÓN")
                    sw.WriteLine(Me.Escala)
                    sw.WriteLine("SELECCIÓN DEL MODELO PARA GENERACIÓN ARMA:AR(1):1/AR(2):2/ARMA(1,1):3")
                    sw.WriteLine(Me.ModeloArma)
                    sw.WriteLine("DESAGREGACIÓN ESPACIAL DE LANE (S/N)")
                    If Me.DesEspacial = 1 Then
                        sw.WriteLine("S")
                    Else
                        sw.WriteLine("N")
                    End If
                    sw.WriteLine("NÚMERO DE ESTACIONES SELECCIONADAS")
                    sw.WriteLine(Me.VectNames.Length)
                    sw.WriteLine("NOMBRE DE LAS ESTACIONES SELECCIONADAS")
                    For i = 0 To Me.VectNames.Length - 1
                        sw.WriteLine(Me.VectNames(i))
                    Next
                    If Me.DesEspacial = 1 Then
                        sw.WriteLine("NÚMERO DE ESTACIONES PRINCIPALES")
                        sw.WriteLine(Me._vectAuz.Length)
                        sw.WriteLine("NOMBRE DE LAS ESTACIONES SELECCIONADAS")
                        For i = 0 To Me._vectAuz.Length - 1
                            ' The index string is converted implicitly before subtracting one, so
                            ' "3" selects VectNames(2).
                            sw.WriteLine(Me.VectNames(Me._vectAuz(i) - 1))
                        Next
                        sw.WriteLine("INDICE DE LAS ESTACIONES PRINCIPALES")
                        For i = 0 To Me._vectAuz.Length - 1
                            sw.WriteLine(Me._vectAuz(i))
                        Next
                    End If

                    sw.Close()
                End Using
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' With a monthly scale it fills _estadisticos from the MDTNORMN.$$$ layout; otherwise it
        ''' fills _informaEsta. The matrix is reallocated even when the file is missing, which
        ''' leaves empty entries that the writers print as blank lines.
        ''' </summary>
        Public Sub LecturaEstad(ByVal archivo As String)
            Me._estadisticos = New String(11, Me.VectNames.Length - 1) {}
            If IO.File.Exists(archivo) Then
                If Escala = "mensual" Then
                    archivo = My.Computer.FileSystem.ReadAllText(archivo, System.Text.Encoding.Default)
                    Dim apoSplit() As String = Split(archivo, vbCrLf)
                    For i = 0 To Me.VectNames.Length - 1
                        For j = 0 To 11
                            ' MDTNORMN.$$$ holds one 14-line block per station: two header lines,
                            ' then twelve monthly lines. The index 2*(i+1) + j + 12*i reduces to
                            ' 14*i + 2 + j. For example, station 0 reads split elements 2 to 13
                            ' and station 1 reads elements 16 to 27.
                            Me._estadisticos(j, i) = apoSplit(2 * (i + 1) + j + (i * 12))
                        Next
                    Next
                Else
                    archivo = My.Computer.FileSystem.ReadAllText(archivo, System.Text.Encoding.Default)
                    Dim apoSplit() As String = Split(archivo, vbCrLf)
                    ' This array is resized only when a non-monthly file exists; otherwise it
                    ' keeps its earlier contents.
                    ReDim Me._informaEsta(Me.VectNames.Length - 1)
                    ' The station lines start after seven fixed lines plus one line per station,
                    ' so with three stations ConLec is 10 and elements 10 to 12 are read.
                    Dim ConLec As Integer = 3 + Me.VectNames.Length + 4
                    For i = ConLec To ConLec + Me.VectNames.Length - 1
                        Me._informaEsta(i - ConLec) = apoSplit(i)
                    Next i
                End If
            End If
        End Sub

        ''' <summary>
        ''' Reads the Fourier statistics file, whose per-station blocks are one line further down
        ''' than in MDTNORMN.$$$: index 14*i + 3 + j, so station 0 reads elements 3 to 14. When the
        ''' file is missing, _estadisticos is left unchanged.
        ''' </summary>
        Public Sub LecturaFourier(ByVal ruta As String)
            If IO.File.Exists(ruta) Then
                ruta = My.Computer.FileSystem.ReadAllText(ruta, System.Text.Encoding.Default)
                Me._estadisticos = New String(11, Me.VectNames.Length - 1) {}
                Dim apoSplit() As String = Split(ruta, vbCrLf)
                For i = 0 To Me.VectNames.Length - 1
                    For j = 0 To 11
                        Me._estadisticos(j, i) = apoSplit(2 * (i + 1) + j + (i * 12) + 1)
                    Next
                Next
            End If
        End Sub

        'SUB CORRESPONDIENTE AL LOAD DE LA forma
        Private Sub Validacion_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
            ' The temporal disaggregation group stays enabled only for "desag".
            If Me.Escala <> "desag" Then
                Me.GB_DesTemporal.Enabled = False
            End If

            ' The integer lag count is converted implicitly to text.
            Me.TB_InterCorrel.Text = Me.IntCorr

            ' The table gets two columns, or three for AR(2); BT_Next_Click loops over whatever
            ' columns exist, so the column count follows ModeloArma.
            Me._apotable.Columns.Add("Name", Type.GetType("System.String"))
            Me._apotable.Columns.Add("Value1", Type.GetType("System.Double"))
            If Me.ModeloArma = 2 Then Me._apotable.Columns.Add("Value2", Type.GetType("System.Double"))
            ' Binding creates the grid columns in table order, so grid columns 1 and 2 match table
            ' columns Value1 and Value2.
            Me.DG_caudales.DataSource = Me._apotable
            Me.DG_caudales.Columns(0).ReadOnly = True
            Me.DG_caudales.RowHeadersVisible = False
            Me.DG_caudales.Columns(0).HeaderText = "Nombre"
            ' Headers say "mes" only for monthly scale; every other scale shows "año".
            Select Case Me.Escala
                Case "mensual"
                    Select Case Me.ModeloArma
                        Case 1
                            Me.DG_caudales.Columns(1).HeaderText = "mes 0, AR(1)"
                        Case 2
                            Me.DG_caudales.Columns(1).HeaderText = "mes 0, AR(2)"
                        Case 3
                            Me.DG_caudales.Columns(1).HeaderText = "mes 0, ARMA(1,1)"
                    End Select
                Case Else
                    Select Case Me.ModeloArma
                        Case 1
                            Me.DG_caudales.Columns(1).HeaderText = "año 0, AR(1)"
                        Case 2
                            Me.DG_caudales.Columns(1).HeaderText = "año 0, AR(2)"
                        Case 3
                            Me.DG_caudales.Columns(1).HeaderText = "año 0, ARMA(1,1)"
                    End Select
            End Select

            ' Column 2 exists only for AR(2) and starts grey. CellFormatting whitens the rows that
            ' need a month/year -1 value; the others are locked once _vectAuz is known.
            If Me.ModeloArma = 2 Then
                If Me.Escala = "mensual" Then
                    Me.DG_caudales.Columns(2).HeaderText = "mes -1, AR(2)"
                Else
                    Me.DG_caudales.Columns(2).HeaderText = "año -1, AR(2)"
                End If

                Me.DG_caudales.Columns(2).DefaultCellStyle.BackColor = Color.LightGray
            End If

            ' Row i holds VectNames(i), so it is the station whose 1-based index is i+1 in
            ' _vectAuz.
            For i = 0 To Me.VectNames.Length - 1
                Me._apotable.Rows.Add()
                Me._apotable.Rows(i).Item("Name") = Me.VectNames(i)
            Next
            'obtencion de _vectAuz, apartir de dato en bd
            Dim apoNodo As TreeNode = Form1.TreeView1.SelectedNode
            ' The principal indices are field 3 of the selected node's Opc_Cadena, split on single
            ' spaces; a field "1 3" gives {"1","3"}.
            If Me.DesEspacial = 1 Then
                MyControlGlobal.BdMash.AbrirBda()
                Dim resultAUX As String = MyControlGlobal.BdMash.StConsultaBd("SELECT MW_Esquema.Opc_Cadena, MW_Esquema.Id_nodo FROM MW_Esquema WHERE (((MW_Esquema.Id_nodo)='" & apoNodo.Tag.ToString() & "'));", False)
                MyControlGlobal.BdMash.CerrarBda()
                Dim apoStrAux() As String = resultAUX.Split(",")
                Me._vectAuz = Split(apoStrAux(3), " ")
            End If
            ' Mono's grid keeps every cell of a read-only column read-only, so column 2 stays
            ' editable and only the rows of stations that are not principal are locked.
            If Me.ModeloArma = 2 AndAlso Me._vectAuz IsNot Nothing Then
                For i = 0 To Me.DG_caudales.Rows.Count - 1
                    ' IndexOf matches whole strings, so row 2 stays editable only if "3" is in
                    ' _vectAuz; all other rows of column 2 are locked.
                    Me.DG_caudales.Item(2, i).ReadOnly = Array.IndexOf(Me._vectAuz, CStr(i + 1)) < 0
                Next
            End If

            ' The folder six levels up holds caudalem.dat, and the initial month is the second
            ' tab-separated field of its sixth line.
            Dim aponodoDes As String = MyControlGlobal.DiccionarioRutas.Item(apoNodo.Parent.Parent.Parent.Parent.Parent.Parent.Tag)
            Dim rutaCaudMenFIL As String = IO.Path.Combine(aponodoDes, "caudalem.dat")
            If IO.File.Exists(rutaCaudMenFIL) Then
                rutaCaudMenFIL = My.Computer.FileSystem.ReadAllText(rutaCaudMenFIL, System.Text.Encoding.Default)
                Dim apoSplit() As String = Split(rutaCaudMenFIL, vbCrLf)
                Dim apoQval() As String = Split(apoSplit(5), vbTab)
                Me.TB_MesInicial.Text = apoQval(1)
            End If
            'cambiamos fuentes mensaje table character error
            DG_caudales.ColumnHeadersDefaultCellStyle.Font = New Font("Microsoft Sans Serif", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
            ' The grid's header, cell and row-header fonts are all set to the same 8.25-point
            ' font.
            DG_caudales.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
            DG_caudales.RowHeadersDefaultCellStyle.Font = New Font("Microsoft Sans Serif", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        End Sub

        ''' <summary>
        ''' Runs each time a cell is formatted. For AR(2), it whitens and unlocks column-2 cells of
        ''' principal rows, or of every row when there are no principal indices. It never re-locks
        ''' cells, so the locking done on Load stays in place.
        ''' </summary>
        Private Sub DG_caudales_CellFormatting(sender As System.Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG_caudales.CellFormatting
            If Me.ModeloArma = 2 Then
                If e.ColumnIndex = 2 Then
                    If Me._vectAuz IsNot Nothing Then
                        For i = 0 To Me._vectAuz.Length - 1
                            If e.RowIndex = (Convert.ToInt32(Me._vectAuz(i)) - 1) Then
                                e.CellStyle.BackColor = Color.White
                                Me.DG_caudales.Item(2, e.RowIndex).ReadOnly = False
                            End If
                        Next
                    Else
                        e.CellStyle.BackColor = Color.White
                        Me.DG_caudales.Item(2, e.RowIndex).ReadOnly = False
                    End If
                End If
            End If
        End Sub
        ' metodo llamado cuando se lanza evento por error en datagrid
        Private Sub DG_caudales_DataError(sender As System.Object, e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles DG_caudales.DataError
            ' Raised when typed text cannot be stored in a Double column; this message replaces
            ' the grid's default error dialog.
            MsgBox("El contenido debe ser un valor.")
        End Sub

        'metodo lanzado al pinchar el boton siguiente
        Private Sub BT_Next_Click(sender As System.Object, e As System.EventArgs) Handles BT_Next.Click
            ' Each required box must be non-empty; the first empty one shows its message and stops
            ' the run.
            If Me.TB_NumSeries.Text = "" Then
                MsgBox("Introduzca un nº de series sintéticas.")
                Exit Sub
            End If
            If Me.TB_LongSeries.Text = "" Then
                MsgBox("Introduzca la longitud de cada serie.")
                Exit Sub
            End If
            If Me.TB_LongCalent.Text = "" Then
                MsgBox("Introduzca la longitud del periodo de calentamiento.")
                Exit Sub
            End If
            If Me.TB_AnyoInicial.Text = "" Then
                MsgBox("Introduzca el mes inicial.")
                Exit Sub
            End If

            ' The year text must be a number between 1000 and 9999, that is, four digits.
            If Not IsNumeric(Me.TB_AnyoInicial.Text) OrElse Me.TB_AnyoInicial.Text < 1000 OrElse Me.TB_AnyoInicial.Text > 9999 Then
                MsgBox("Ha introducido un  año inicial no válido.")
                Exit Sub
            End If

            ' Only editable empty cells block the run, so locked column-2 cells of non-principal
            ' stations may stay empty.
            For i = 1 To Me.DG_caudales.Columns.Count - 1
                For Each row As DataGridViewRow In Me.DG_caudales.Rows
                    If row.Cells(i).Value.GetType() Is GetType(DBNull) AndAlso Not row.Cells(i).ReadOnly Then
                        MsgBox("Hay alguna estación sin valor.")
                        Exit Sub
                    End If
                Next
            Next
            Dim apoNodo As TreeNode = Form1.TreeView1.SelectedNode
            ' The output folder is the selected node's route, created if it does not exist.
            Dim rutaNodo As String = MyControlGlobal.DiccionarioRutas.Item(apoNodo.Tag)

            If Not IO.Directory.Exists(rutaNodo) Then
                System.IO.Directory.CreateDirectory(rutaNodo)
            End If
            Try
                ' Each small input file is written in turn; if any write fails, the handler stops
                ' without a message.
                Using sw As New IO.StreamWriter(IO.Path.Combine(rutaNodo, "mash.dat"), False, System.Text.Encoding.Default)
                    sw.WriteLine("05")
                    sw.Close()
                End Using
            Catch ex As Exception
                Exit Sub
            End Try
            Try
                Using sw As New IO.StreamWriter(IO.Path.Combine(rutaNodo, "Moa.dat"), False, System.Text.Encoding.Default)
                    ' Moa.dat holds "s" for temporal disaggregation; otherwise it holds "n"
                    ' followed by M or A.
                    If Me.Escala = "desag" Then
                        sw.WriteLine("s")
                    Else
                        sw.WriteLine("n")
                        If Me.Escala = "mensual" Then
                            sw.WriteLine("M")
                        Else
                            sw.WriteLine("A")
                        End If
                    End If

                    sw.Close()
                End Using
            Catch ex As Exception
                Exit Sub
            End Try
            ' Thresholds are the comma-separated Opc_Cadena of the ancestor seven levels up. An
            ' empty first element means none, so the count is 0; "0.5,0.8" writes 2 and then each
            ' value on its own line.
            Dim apoUmbrales() As String = Split(MyControlGlobal.BdMash.StConsultaBd("SELECT  MW_Esquema.Opc_Cadena FROM MW_Esquema WHERE MW_Esquema.Id_nodo = '" & apoNodo.Parent.Parent.Parent.Parent.Parent.Parent.Parent.Tag.ToString() & "'", False), ",")
            Try
                Using sw As New IO.StreamWriter(IO.Path.Combine(rutaNodo, "umbrales.dat"), False, System.Text.Encoding.Default)
                    sw.WriteLine("NÚMERO DE UMBRALES")
                    If Not apoUmbrales(0) = "" Then
                        sw.WriteLine(apoUmbrales.Length)
                    Else
                        sw.WriteLine(0)
                    End If
                    sw.WriteLine("UMBRALES COMO FRACCIÓN DEL CAUDAL MEDIO")
                    If Not apoUmbrales(0) = "" Then
                        For i = 0 To apoUmbrales.Length - 1
                            sw.WriteLine(apoUmbrales(i))
                        Next i
                    End If
                    sw.Close()
                End Using
            Catch ex As Exception
                Exit Sub
            End Try

            'creacion datos generales datos.dat y moas.dat
            If Not CreaDatGenDat(IO.Path.Combine(rutaNodo, "Datgen.dat")) Then
                MsgBox("No se ha podido escribir el archivo Datgen.dat.")
                Exit Sub
            End If
            If Me.Escala = "desag" Then
                CreaDatSemDat(IO.Path.Combine(rutaNodo, "datsmen.dat"))
            End If

            If Not CrearDatosGen(IO.Path.Combine(rutaNodo, "DatosGen.dat")) Then
                MsgBox("No se ha podido escribir el archivo DatosGen.dat.")
                Exit Sub
            End If
            CreaDatCalib(IO.Path.Combine(rutaNodo, "DatosCalib.dat"))
            'colocamos en current path = carpeta del estudio, para donde lanzar el programa y se creen los datos del programa
            Dim directory As String = IO.Directory.GetCurrentDirectory()
            ' mash.exe runs with the node folder as the current directory, so it reads and writes
            ' there. Shell waits up to 30000 ms with the window hidden, and the previous directory
            ' is restored afterwards.
            IO.Directory.SetCurrentDirectory(rutaNodo)
            Shell("""" + Application.StartupPath + "\mash.exe""", AppWinStyle.Hide, True, 30000)
            'restauramos el current path
            IO.Directory.SetCurrentDirectory(directory)
            '------------------------------------
            'PRIMER PASO:OBTENER DATOS DESDE EL DATAGRID
            Dim datosCaudales As String = String.Empty
            ' Serialises the table column by column: values joined by commas, columns separated by
            ' ";", empty column-2 cells skipped. For two AR(2) rows 1.5 and 2 with only row 0 at
            ' -1 equal to 0.3, this gives "1.5,2;0.3".
            For j = 1 To _apotable.Columns.Count - 1
                For i = 0 To _apotable.Rows.Count - 1
                    If Not (j = 2 And _apotable.Rows(i)(j).GetType() Is GetType(DBNull)) Then
                        datosCaudales = datosCaudales & Convert.ToString(_apotable.Rows(i)(j), Globalization.CultureInfo.InvariantCulture) & ","
                    End If
                Next
                datosCaudales = datosCaudales.TrimEnd(",") & ";"
            Next
            datosCaudales = datosCaudales.TrimEnd(";")
            If Me.RB_Si.Checked Then
                datosCaudales = datosCaudales & "-" & "s" & "-"
            Else
                datosCaudales = datosCaudales & "-" & "n" & "-"
            End If
            ' The flag and settings are appended to make the full string InfoDesdeBd parses, for
            ' example "1.5,2;0.3-s-10,50,5,2000".
            datosCaudales = datosCaudales & Me.TB_NumSeries.Text & "," & Me.TB_LongSeries.Text & "," & Me.TB_LongCalent.Text & "," & Me.TB_AnyoInicial.Text
            'determinamos si es mensual
            Dim apoOpcIndice As Integer
            ' Opc_Indice is stored as 0 for monthly runs and 1 for every other scale.
            If Me.Escala = "mensual" Then
                apoOpcIndice = 0
            Else
                apoOpcIndice = 1
            End If
            '1 creaamos nuevo control y lo metemos accediento a la variable global
            Dim newFormControl As New ResultValidacion
            newFormControl.Parent = Form1.SplitContainer1.Panel2
            newFormControl.Dock = DockStyle.Fill
            newFormControl.Escala = Me.Escala
            newFormControl.VectNames = Me.VectNames
            newFormControl.DesEspacial = Me.DesEspacial
            If Me.Escala = "desag" Then
                newFormControl.DesTemporal = 1
            Else
                newFormControl.DesTemporal = 0
            End If
            newFormControl.ModeloArma = Me.ModeloArma
            ' One new Guid keys the control, the route, the database row and the tree node; the
            ' route is the same folder the files were written to.
            Dim apoNuevoGuid As Guid = Guid.NewGuid
            MyControlGlobal.DiccionarioControles.Add(apoNuevoGuid, newFormControl)
            'creamos ruta
            MyControlGlobal.DiccionarioRutas.Add(apoNuevoGuid, rutaNodo)
            'creamos control global 
            Dim newControlGlobal As New ControlGlobal(MyControlGlobal.DiccionarioRutas, MyControlGlobal.DiccionarioControles, MyControlGlobal.BdMash)
            'lo asignamos al campo de formControl
            newFormControl.MyControlGlobal = newControlGlobal
            '2 escribimos datos en la base de datos
            MyControlGlobal.BdMash.AbrirBda()
            Dim consultaSql As String = "INSERT INTO MW_Esquema(Id_nodo, Id_Parent, Nivel, Opc_Indice, Opc_Cadena, Nombre_Nodo) VALUES "
            ' Single quotes in the data are doubled for the SQL literal. Level 10 is the level
            ' InfoDesdeBd later queries, and the name uses the child count from before the node is
            ' added.
            consultaSql = consultaSql & "('" & apoNuevoGuid.ToString & "','" & apoNodo.Tag.ToString & "', 10, " & apoOpcIndice & ", '" & datosCaudales.Replace("'", "''") & "', 'Resultados Valid. " & apoNodo.Nodes.Count + 1 & "')"
            MyControlGlobal.BdMash.InsertSql2(consultaSql)
            MyControlGlobal.BdMash.CerrarBda()

            'creamosnuevo en arbol e insertamos en array bidimesional
            Me.Enabled = False
            ' Nodes.Count is read before Add runs, so this name matches the title written in
            ' Datgen.dat and the stored Nombre_Nodo.
            Dim nuevonodo As TreeNode = apoNodo.Nodes.Add("Resultados Valid. " & apoNodo.Nodes.Count + 1)
            nuevonodo.Tag = apoNuevoGuid
            nuevonodo.SelectedImageIndex = 21
            nuevonodo.ImageIndex = 20
            'seleccionamos nuevo nodo
            Form1.TreeView1.ExpandAll()
            Form1.TreeView1.SelectedNode = nuevonodo
            ' Only the result control's load runs here; InfoDesdeBd calls the same load and then
            ' restores its saved data.
            newFormControl.ResultValidacion_Load()
        End Sub
    End Class
End Namespace
