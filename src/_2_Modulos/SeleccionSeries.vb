' Loads a tab-separated inflow file into a checklist of series, lets the user pick some of them,
' and turns the pick into a new modelling branch. Inicializa must run first: it reads the
' project's saved text encoding, fills the list through Lectura and parses the numeric rows into
' _matrixAll. BT_Next_Click later cuts that matrix down into a caudalem.dat file in a new folder,
' registers the branch under a new Guid in the dictionaries of MyControlGlobal, writes it to
' MW_DatosGenerales and MW_Esquema, and adds it under the selected tree node. InfoDesdeBd rebuilds
' such branches from those tables by re-checking the saved series indices. Guid.Empty keys the
' project itself, both in the path dictionary and in MW_DatosGenerales.
Option Explicit On

Imports System.IO
Imports MASHwin2_0._1_Principal

Namespace _2_Modulos
Public Class SeleccionSeries
    ''' <summary>
    ''' Indexed as (file column, data row): columns 0 and 1 hold the two date fields, column k+2
    ''' holds series k, and there is one row per line from the sixth line of the file on.
    ''' </summary>
    Dim _matrixAll(,) As Double
    ''' <summary>
    ''' Whole text of the inflow file as last read by Lectura; it stays empty when the file is
    ''' missing.
    ''' </summary>
    Dim _sLine As String = ""
    ''' <summary>
    ''' The two date column labels from the header line, each quoted and joined by a tab; every
    ''' header that BT_Next_Click writes starts with them.
    ''' </summary>
    Dim _textFechas As String = ""
    Dim _ArchAporta As String
    Dim _NomProyecto As String
    Dim _MyControlGlobal As ControlGlobal
    Public Property ArchAporta() As String
        Get
            Return _ArchAporta
        End Get
        Set(ByVal value As String)
            _ArchAporta = value
        End Set
    End Property
    Public Property NomProyecto() As String
        Get
            Return _NomProyecto
        End Get
        Set(ByVal value As String)
            _NomProyecto = value
        End Set
    End Property
    Public Property MyControlGlobal() As ControlGlobal
        Get
            Return _MyControlGlobal
        End Get
        Set(ByVal value As ControlGlobal)
            _MyControlGlobal = value
        End Set
    End Property

    ''' <summary>
    ''' Fills the labels and the series list, then checks the data block against the declared series
    ''' count before BT_Next is usable; any format error clears the count and period labels and
    ''' disables BT_Next.
    ''' </summary>
    Public Sub Inicializa()
        CLB_Series.Items.Clear()

        LB_NomProy.Text = NomProyecto
        LB_path.Text = MyControlGlobal.DiccionarioRutas.Item(Guid.Empty)
        LB_Aporta.Text = ArchAporta

        MyControlGlobal.BdMash.AbrirBda()
        ' Formato 0 means UTF-8 and 1 means ANSI, the same codes the radio buttons store; any
        ' other value falls back to UTF-8.
        Dim formatoArch As Integer = CInt(MyControlGlobal.BdMash.StConsultaBd("SELECT MW_DatosGenerales.Formato FROM MW_DatosGenerales WHERE (((MW_DatosGenerales.Id)='" & Guid.Empty.ToString & "'));", False))
        MyControlGlobal.BdMash.CerrarBda()

        Select Case formatoArch
            Case 0
                Lectura("UTF8")
                RB_UTF8.Checked = True
            Case 1
                Lectura("ANSI")
                RB_ANSI.Checked = True
            Case Else
                Lectura("UTF8")
                RB_UTF8.Checked = True
        End Select

        Dim vect() As Object

        vect = Split(_sLine, vbCrLf)

        ' Final CRLFs leave empty last elements, which would otherwise be read as data rows.
        Do While vect.Length > 0 AndAlso vect(vect.Length - 1) = ""
            ReDim Preserve vect(vect.Length - 2)
        Loop

        Dim Nseries As Integer
        Try
            ' The fourth line holds the series count; a missing line or a non-number ends up in
            ' the Catch, which shows the raw text.
            Nseries = CInt(vect(3))
        Catch ex As Exception
            MsgBox("El archivo seleccionado no tiene el formato correcto.")
            LB_NumSeries.Text = ""
            LB_Periodo.Text = ""
            TB_Aportaciones.Text = _sLine
            BT_Next.Enabled = False
            Exit Sub
        End Try

        LB_NumSeries.Text = CStr(Nseries)

        Try
            For i As Integer = 0 To vect.Length - 1
                Dim linea As String = CStr(vect(i))
                ' Trailing tabs and spaces are removed so that Split yields exactly the filled
                ' columns.
                linea = linea.TrimEnd(ControlChars.Tab)
                linea = linea.TrimEnd(" "c)
                vect(i) = linea
            Next
            Dim dato() As String = Split(CStr(vect(5)), vbTab)
            ' Only the sixth line is checked: with Nseries = 3 it must have 5 fields, two dates
            ' plus three series.
            If dato.Length <> Nseries + 2 Then
                MsgBox("El número de columnas con resultados es inferior al número de series que se ha indicado.", MsgBoxStyle.Critical, "¡Atención!")
                LB_NumSeries.Text = ""
                LB_Periodo.Text = ""
                BT_Next.Enabled = False
                Exit Sub
            End If
            ReDim _matrixAll(dato.Length - 1, vect.Length - 6)
            For i As Integer = 5 To vect.Length - 1
                dato = Nothing
                dato = Split(CStr(vect(i)), vbTab)
                For j As Integer = 0 To dato.Length - 1
                    _matrixAll(j, i - 5) = CDbl(dato(j))
                Next
            Next

            ' Shows the first column of the first and last data rows, joined by a dash, as the
            ' period covered.
            LB_Periodo.Text = CStr(_matrixAll(0, 0)) & "-" & CStr(_matrixAll(0, _matrixAll.GetLongLength(1) - 1))

        Catch ex As Exception
            ' A value that is not a number or a row with more columns stops the reading, as above.
            MsgBox("El archivo seleccionado no tiene el formato correcto.")
            LB_NumSeries.Text = ""
            LB_Periodo.Text = ""
            BT_Next.Enabled = False
        End Try

    End Sub


    ''' <summary>
    ''' Re-reads the file with another encoding while keeping the checked series, then stores the
    ''' encoding code for the project.
    ''' </summary>
    Private Sub CambioFormatoArchivo(ByVal formato As String, ByVal cod As Integer)
        Dim CountSeries As Integer = CLB_Series.CheckedItems.Count
        Dim check(CountSeries - 1) As Integer
        Dim aux_ini As Integer
        For i As Integer = 0 To CountSeries - 1
            ' The search resumes after the previous match, so each checked item maps to the next
            ' list position holding its text and check stays in list order.
            For j As Integer = aux_ini To CLB_Series.Items.Count - 1
                If CLB_Series.Items.Item(j) = CLB_Series.CheckedItems.Item(i) Then
                    check(i) = j
                    aux_ini = j + 1
                    Exit For
                End If
            Next
        Next

        CLB_Series.Items.Clear()
        TB_Aportaciones.Text = ""

        ' Lectura refills the list in file order, so the saved positions are re-checked by index
        ' on the new items.
        Lectura(formato)

        For i As Integer = 0 To CountSeries - 1
            CLB_Series.SetItemChecked(check(i), True)
        Next

        MyControlGlobal.BdMash.AbrirBda()
        MyControlGlobal.BdMash.InsertSql("UPDATE MW_DatosGenerales SET MW_DatosGenerales.Formato = " _
                                         & cod & " WHERE (((MW_DatosGenerales.Id)='" & Guid.Empty.ToString & "'));")
        MyControlGlobal.BdMash.CerrarBda()

    End Sub

    ''' <summary>
    ''' Reads the whole file, takes the series names from the fifth line and puts them in the list,
    ''' after making repeated names distinct; it leaves _sLine set for Inicializa and BT_Next_Click.
    ''' </summary>
    Public Sub Lectura(ByVal codif As String)

        _sLine = ""
        'Si el archivo está en el disco
        If IO.File.Exists(ArchAporta) = True Then
            ' Abrimos el archivo para leer la informacion
            If codif = "ANSI" Then
                _sLine = My.Computer.FileSystem.ReadAllText(ArchAporta, System.Text.Encoding.Default)
            Else
                _sLine = My.Computer.FileSystem.ReadAllText(ArchAporta)
            End If
        Else
            MsgBox("No se encuentra el archivo " & ArchAporta & ".", MsgBoxStyle.Critical, "¡Atención!")
            Exit Sub
        End If

        Dim vect() As Object = Split(_sLine, vbCrLf)
        ' At least four lines are needed and the fourth must be numeric; otherwise the list stays
        ' empty.
        If vect.Length < 4 OrElse IsNumeric(vect(3)) = False Then
            MsgBox("Error en el archivo de aportaciones. Formato incorrecto.")
            Exit Sub
        End If

        Dim textFechas As String = vect(4)
        Dim nombresSeries() As String

        ReDim nombresSeries(0)
        Dim vFechas() As Object = Split(textFechas, ControlChars.Quote)
        ' A header without quotes splits into a single piece, so it is split by tabs instead.
        If vFechas.Length = 1 Then
            vFechas = Split(textFechas, vbTab)
            ' For Año<Tab>Mes<Tab>S1<Tab>S2, fields 0 and 1 become the quoted date labels and
            ' fields 2 and 3 the names S1 and S2.
            _textFechas = ControlChars.Quote & vFechas(0) & ControlChars.Quote & vbTab & ControlChars.Quote & vFechas(1) & ControlChars.Quote
            For i As Integer = 2 To vFechas.Length - 1
                nombresSeries(i - 2) = CStr(vFechas(i))
                ReDim Preserve nombresSeries(nombresSeries.Length)
            Next
            ' The array is always one slot ahead of the names written, so the final ReDim drops
            ' that spare slot.
            ReDim Preserve nombresSeries(nombresSeries.Length - 2)
        Else
            ' Splitting by quotes alternates outside and inside text:
            ' "Año"<Tab>"Mes"<Tab>"S1"<Tab>"S2" gives 9 pieces, with the labels at 1 and 3.
            _textFechas = ControlChars.Quote & vFechas(1) & ControlChars.Quote & vbTab & ControlChars.Quote & vFechas(3) & ControlChars.Quote
            ' With 9 pieces the bound is 9/2 - 3.5 = 1, so i takes 0 and 1 and reads the names at
            ' pieces 5 and 7.
            For i As Double = 0 To vFechas.Length / 2 - 3.5
                nombresSeries(CInt(i)) = CStr(vFechas(CInt(5 + (i * 2))))
                ReDim Preserve nombresSeries(nombresSeries.Length)
            Next
            ReDim Preserve nombresSeries(nombresSeries.Length - 2)
        End If

        ' Each later copy of a name gets "_(1)" appended; three names A, A, A become A, A_(1),
        ' A_(1)_(1), because the second pass now finds A_(1) repeated.
        For i As Integer = 0 To nombresSeries.Length - 1
            Dim j As Integer = i + 1
            For j = i + 1 To nombresSeries.Length - 1
                If nombresSeries(j) = nombresSeries(i) Then
                    nombresSeries(j) = nombresSeries(i) & "_(1)"
                End If
            Next
        Next

        For i As Integer = 0 To nombresSeries.Length - 1
            CLB_Series.Items.Add(nombresSeries(i))
        Next

        TB_Aportaciones.Text = _sLine

    End Sub

    ''' <summary>
    ''' Restores the saved branches under the selected tree node, one for each level-1 MW_Esquema
    ''' row whose parent is that node. It relies on CLB_Series already being filled, because the
    ''' saved selection is stored as list indices.
    ''' </summary>
    Public Sub InfoDesdeBd()


        'Este es una lectura en la tabla de MW_Esquema para obtener la estructura de bases de datos.
        MyControlGlobal.BdMash.AbrirBda()
        Dim esquema As DataTable = MyControlGlobal.BdMash.DtConsultaBd("SELECT MW_Esquema.* FROM MW_Esquema WHERE (((MW_Esquema.Nivel)=1));", False)
        MyControlGlobal.BdMash.CerrarBda()

        ' The parent is taken once, so selecting each new node inside the loop does not change
        ' which rows match.
        Dim padre As TreeNode = Form1.TreeView1.SelectedNode

        For Each rowhijos As DataRow In esquema.Rows
            Dim id_node As Guid = Guid.Parse(CStr(rowhijos.Item("Id_nodo")))
            Dim id_parent As Guid = Guid.Parse(CStr(rowhijos.Item("Id_parent")))
            Dim PadreGuid As Guid = CType(padre.Tag, Guid)

            'Preguntar si el Id_parent corresponde al nodo que se eligió
            If id_parent = PadreGuid Then
                Dim arrayElementos() As String = Split(CStr(rowhijos.Item("Opc_Cadena")), ",")

                For k As Integer = 0 To arrayElementos.Length - 1
                    ' Opc_Cadena holds the comma-separated indices written by BT_Next_Click, such
                    ' as "0,2".
                    CLB_Series.SetItemChecked(CInt(arrayElementos(k)), True)
                Next

                Dim CountSeries As Integer = CLB_Series.CheckedItems.Count
                Dim check(CountSeries - 1) As Integer
                Dim aux_ini As Integer = 0
                Dim SelectName(CountSeries - 1) As String
                For i As Integer = 0 To CountSeries - 1
                    For j As Integer = aux_ini To CLB_Series.Items.Count - 1
                        If CLB_Series.Items.Item(j) = CLB_Series.CheckedItems.Item(i) Then
                            check(i) = j
                            SelectName(i) = CStr(CLB_Series.Items(j))
                            aux_ini = j + 1
                            Exit For
                        End If
                    Next
                Next


                MyControlGlobal.BdMash.AbrirBda()
                Dim dt_DatosGenerales As DataTable = MyControlGlobal.BdMash.DtConsultaBd("SELECT MW_DatosGenerales.* FROM MW_DatosGenerales WHERE (((MW_DatosGenerales.Id)='" & id_node.ToString & "'));", False)
                MyControlGlobal.BdMash.CerrarBda()

                ' A branch without its MW_DatosGenerales row is skipped, and its re-checked items
                ' are cleared so they do not carry over to the next row.
                If dt_DatosGenerales.Rows.Count = 0 Then
                    MsgBox("Error en alguna rama.")
                    For i As Integer = 0 To CLB_Series.Items.Count - 1
                        CLB_Series.SetItemChecked(i, False)
                    Next
                Else
                    'Preparar los elementos del control
                    Dim ruta As String = System.IO.Path.Combine(MyControlGlobal.DiccionarioRutas.Item(Guid.Empty), dt_DatosGenerales.Rows(0)("Directorio").ToString.Trim("\"c))

                    ' The stored Directorio is trimmed of backslashes, because Path.Combine
                    ' returns the second part alone when that part starts with one.
                    Dim control As New OpModelacion With {.VectNames = SelectName,
                        .Parent = Form1.SplitContainer1.Panel2,
                        .Dock = DockStyle.Fill}

                    MyControlGlobal.DiccionarioControles.Add(id_node, control)
                    MyControlGlobal.DiccionarioRutas.Add(id_node, ruta)

                    Dim globalControl As New ControlGlobal(MyControlGlobal.DiccionarioRutas, MyControlGlobal.DiccionarioControles, MyControlGlobal.BdMash)
                    control.MyControlGlobal = globalControl

                    ' Items are unchecked before the next row so the CheckedItems count only
                    ' reflects that row's indices.
                    For i As Integer = 0 To CLB_Series.Items.Count - 1
                        CLB_Series.SetItemChecked(i, False)
                    Next

                    Dim newnode As TreeNode = padre.Nodes.Add(rowhijos.Item("Nombre_Nodo"))
                    newnode.Tag = id_node
                    newnode.SelectedImageIndex = 3
                    newnode.ImageIndex = 2
                    Form1.TreeView1.ExpandAll()

                    Form1.TreeView1.SelectedNode = newnode


                    ' The new control then loads its own saved state, with its folder already
                    ' registered under id_node.
                    control.InfoDesdeBd()
                End If

            End If

        Next

    End Sub
#Region "Procesos en Formulario"
    ''' <summary>
    ''' The code passed here is the Formato value that Inicializa reads back.
    ''' </summary>
    Private Sub RB_ANSI_MouseClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_ANSI.MouseClick
        CambioFormatoArchivo("ANSI", 1)
    End Sub

    Private Sub RB_UTF8_MouseClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_UTF8.MouseClick
        CambioFormatoArchivo("utf8", 0)
    End Sub

    ''' <summary>
    ''' Writes the selected series to a new folder, then creates and records the branch; nothing is
    ''' registered if the file cannot be written.
    ''' </summary>
    Private Sub BT_Next_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BT_Next.Click
        If CLB_Series.CheckedItems.Count = 0 Then
            MsgBox("Es necesario seleccionar al menos una estación.")
            Exit Sub
        End If
        'Obtener los indice de serie seleccionados y ordenados
        Dim CountSeries As Integer = CLB_Series.CheckedItems.Count
        Dim check(CountSeries - 1) As Integer
        Dim aux_ini As Integer
        Dim SelectName(CountSeries - 1) As String
        For i As Integer = 0 To CountSeries - 1
            For j As Integer = aux_ini To CLB_Series.Items.Count - 1
                ' Same forward search as in CambioFormatoArchivo; it also collects the selected
                ' names in list order.
                If CLB_Series.Items.Item(j) = CLB_Series.CheckedItems.Item(i) Then
                    check(i) = j
                    SelectName(i) = CStr(CLB_Series.Items(j))
                    aux_ini = j + 1
                    Exit For
                End If
            Next
        Next

        'Crear la nueva ruta en el disco duro para esta serie
        ' The folder is the first free "RamaN" of the project folder, so a new branch never takes
        ' the folder of a surviving one.
        Dim newFolderName As String = CarpetaLibre(MyControlGlobal.DiccionarioRutas.Item(Guid.Empty), "Rama")
        Dim newFolderPath As String = Path.Combine(MyControlGlobal.DiccionarioRutas.Item(Guid.Empty), newFolderName)
        If IO.Directory.Exists(newFolderPath) = False Then
            IO.Directory.CreateDirectory(newFolderPath)
        End If
        Dim newArchAporta As String = Path.Combine(newFolderPath, "caudalem.dat")
        Try
            Using sw_aport As New System.IO.StreamWriter(newArchAporta, False, System.Text.Encoding.Default)
                sw_aport.NewLine = vbCrLf

                Dim vect() As Object = Split(_sLine, vbCrLf)

                ' The first three lines of the source file are copied unchanged; the fourth
                ' becomes the new series count.
                For i As Integer = 0 To 2
                    sw_aport.WriteLine(vect(i))
                Next

                sw_aport.WriteLine(CountSeries)

                Dim textFechas As String = Me._textFechas & vbTab
                For i As Integer = 0 To CountSeries - 1
                    ' The header repeats the two date labels followed by the chosen names, each
                    ' quoted, matching the quoted form Lectura accepts.
                    textFechas &= ControlChars.Quote & CLB_Series.Items(check(i)) & ControlChars.Quote & vbTab
                Next
                textFechas = textFechas.TrimEnd(ControlChars.Tab)

                sw_aport.WriteLine(textFechas)

                For i As Integer = 0 To Me._matrixAll.GetLength(1) - 1
                    Dim line As String = CStr(_matrixAll(0, i)) & vbTab & CStr(Me._matrixAll(1, i)) & vbTab

                    For j As Integer = 0 To CountSeries - 1
                        ' Series columns are offset by the two date columns: with check = {0, 2}
                        ' each row writes matrix columns 0, 1, 2 and 4.
                        line &= CStr(Me._matrixAll(check(j) + 2, i)) & vbTab
                    Next
                    line = line.TrimEnd(ControlChars.Tab)

                    sw_aport.WriteLine(line)
                Next
                sw_aport.Close()
            End Using
        Catch ex As Exception
            MsgBox("No se ha podido escribir el archivo " & newArchAporta & ".")
            Exit Sub
        End Try

        'Preparar los elementos del control
        Dim control As New OpModelacion With {.VectNames = SelectName,
             .Parent = Form1.SplitContainer1.Panel2,
             .Dock = DockStyle.Fill}
        Dim padre As TreeNode = Form1.TreeView1.SelectedNode

        Dim UnId As Guid = Guid.NewGuid

        MyControlGlobal.DiccionarioControles.Add(UnId, control)
        MyControlGlobal.DiccionarioRutas.Add(UnId, newFolderPath)

        Dim globalControl As New ControlGlobal(MyControlGlobal.DiccionarioRutas, MyControlGlobal.DiccionarioControles, MyControlGlobal.BdMash)
        control.MyControlGlobal = globalControl


        Dim IndexCheck As String = String.Empty
        For i As Integer = 0 To check.Length - 1
            ' The list indices are saved so that InfoDesdeBd can re-check the same series; they
            ' only make sense against this same file's list.
            IndexCheck &= CStr(check(i)) & ","
        Next
        IndexCheck = IndexCheck.TrimEnd(","c)

        'Insertar nodo nuevo en treeview
        'Agregar nombre y fecha a la bdmash
        MyControlGlobal.BdMash.AbrirBda()
        Dim consulta As String = "INSERT INTO MW_DatosGenerales(ID, Nombre, Directorio, Arch_estaciones, Formato) VALUES "
        consulta &= "('" & UnId.ToString & "', '', '" & newFolderName & "', '', 0)"
        MyControlGlobal.BdMash.InsertSql2(consulta)

        consulta = "INSERT INTO MW_Esquema(Id_nodo, Id_Parent, Nivel, Opc_Indice, Opc_Cadena, Nombre_Nodo) VALUES "
        ' The name uses the parent's child count plus one, taken before the node is added: with
        ' two children it is "Opc. Modelación 3", the same text as the tree node below.
        consulta &= "('" & UnId.ToString & "','" & padre.Tag.ToString & "', 1, 0, '" & IndexCheck & "', '" & "Opc. Modelación " & CStr(padre.Nodes.Count + 1) & "')"

        MyControlGlobal.BdMash.InsertSql2(consulta)
        MyControlGlobal.BdMash.CerrarBda()

        'Borrar los checkeds del checklist box
        For i As Integer = 0 To CLB_Series.Items.Count - 1
            CLB_Series.SetItemChecked(i, False)
        Next

        ' Counted again before Add, so the node text matches the name stored in MW_Esquema.
        Dim newnode As TreeNode = padre.Nodes.Add("Opc. Modelación " & CStr(padre.Nodes.Count + 1))
        newnode.Tag = UnId
        newnode.SelectedImageIndex = 3
        newnode.ImageIndex = 2
        Form1.TreeView1.ExpandAll()


        ' Selecting the new node makes it the parent for any later branch created from this form.
        Form1.TreeView1.SelectedNode = newnode

    End Sub

    ''' <summary>
    ''' Checks every series in the list.
    ''' </summary>
    Private Sub BT_SeleccTodo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BT_SeleccTodo.Click
        For i As Integer = 0 To CLB_Series.Items.Count - 1
            CLB_Series.SetItemChecked(i, True)
        Next
    End Sub

    Private Sub BT_DeselTodo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BT_DeselTodo.Click
        For i As Integer = 0 To CLB_Series.Items.Count - 1
            CLB_Series.SetItemChecked(i, False)
        Next
    End Sub
#End Region
End Class
End Namespace
