' Configures and launches a calibration run. The user picks a model type, optional temporal
' disaggregation and optional spatial disaggregation, in which each checked principal station
' heads a group of secondary stations. While the user edits, _infotable holds one row per assigned
' secondary, giving the principal's VectNames index and the secondary's name. _vectNamesMod
' mirrors VectNames, with an empty string for every station that is a principal or an assigned
' secondary, and LB_Sin is rebuilt from its non-empty entries. BT_Next_Click validates the
' grouping, writes the input .dat files into the selected tree node's folder, runs mash.exe there,
' stores the choices as one MW_Esquema row and adds a result node; InfoDesdeBd reads those rows
' back to rebuild the same state. Calibracion_Load must run first, since it fills the lists and
' creates the table columns that the other methods use.
Imports System.IO
Imports System.Runtime.InteropServices


Namespace _2_Modulos
Public Class Calibracion
    ''' <summary>
    ''' Station names in input-file order. A name's index plus one is the position written to
    ''' Dglanes.dat and Opc_Cadena, and every list filled in Calibracion_Load follows this order, so
    ''' one index means one station across them.
    ''' </summary>
    Public Property VectNames() As String()
    Public Property MyControlGlobal() As ControlGlobal
    ''' <summary>
    ''' Only "mensual" is treated as monthly; every other value, including "desag", is written and
    ''' passed on as annual.
    ''' </summary>
    Public Property Escala() As String = ""
    Public Property IntCorr() As Integer
    Public Property Fourier() As Boolean = False
    ''' <summary>
    ''' Same length and order as VectNames; an entry is blanked when its station is taken and gets
    ''' its name back when the station is freed.
    ''' </summary>
    Private _vectNamesMod() As String
    ''' <summary>
    ''' Its columns are added in Calibracion_Load. Rows added here are never accepted, so Delete
    ''' removes a row from Rows at once, which the counts and index loops below rely on.
    ''' </summary>
    Private ReadOnly _infotable As New DataTable
    ''' <summary>
    ''' Starts as one space so the Remove in BT_Next_Click always has a character to drop when
    ''' EscrituraDglanes has not run.
    ''' </summary>
    Private _auxstrin As String = " "
    ''' <summary>
    ''' Rebuilds this form and one result node for each stored level 8 row whose Id_parent is the
    ''' selected node's tag, by parsing the Opc_Cadena written by BT_Next_Click. Example: "1,s,n,3
    ''' 5,1 2,4" gives model 1, spatial on, temporal off and principals at positions 3 and 5. Its
    ''' groups "1 2" and "4" become _infotable rows (2, first station), (2, second station) and (4,
    ''' fourth station).
    ''' </summary>
    Public Sub InfoDesdeBd()

        Dim Mybd As EditorBda = MyControlGlobal.BdMash
        Mybd.AbrirBda()
        ' Level 8 is the level BT_Next_Click inserts with; the parent filter is applied in the
        ' loop.
        Dim dt As DataTable = Mybd.DtConsultaBd("SELECT MW_Esquema.* FROM MW_Esquema WHERE (((MW_Esquema.Nivel)=8));", False)
        Mybd.CerrarBda()
        ' Captured once, so every matching row is attached under this node, even after
        ' SelectedNode moves to the new child further down.
        Dim nd As TreeNode = Form1.TreeView1.SelectedNode
        For Each row As DataRow In dt.Rows
            Dim Id_nodo As System.Guid = System.Guid.Parse(row("Id_nodo"))
            Dim IdPar As System.Guid = System.Guid.Parse(row("Id_parent"))
            'Si es el nodo que buscas pues adelante.
            If IdPar = nd.Tag Then
                'Proceso
                Dim strs() As String = Split(row("Opc_Cadena"), ",")
                ' The code is compared as a number, so "1", "2" and "3" pick AR, AR2 and ARMA; any
                ' other value leaves the radio buttons as they are.
                Select Case strs(0)
                    Case 1
                        RB_AR.Checked = True
                    Case 2
                        RB_AR2.Checked = True
                    Case 3
                        RB_ARMA.Checked = True
                End Select
                If strs(1) = "s" Then
                    CB_Espacial.Checked = True
                    Dim npi() As String = Split(strs(3), " ")
                    For j = 0 To npi.Length - 1
                        ' Stored positions are 1-based, so subtracting one gives the
                        ' CLB_Principales index, which equals the VectNames index because
                        ' Calibracion_Load filled the list in that order.
                        CLB_Principales.SetItemChecked(CDbl(npi(j)) - 1, True)
                        CB_principales.Items.Add(CLB_Principales.Items(CDbl(npi(j)) - 1))
                        ' Group fields follow position 3, one per principal; an empty field (or a
                        ' missing last one) is a group with no secondaries.
                        If strs.Length > 4 + j Then
                            Dim ns() As String = strs(4 + j).Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
                            For i = 0 To ns.Length - 1
                                ' ID_Principal holds the principal's index, not its name, matching
                                ' the rows Button1_Click adds.
                                _infotable.Rows.Add(CDbl(npi(j)) - 1, CLB_Principales.Items(CDbl(ns(i)) - 1))
                            Next
                        End If
                    Next
                    ' A stored spatial scheme passed the all-assigned check in BT_Next_Click, so
                    ' no station is left to list as unassigned.
                    LB_Sin.Items.Clear()

                End If
                If strs(2) = "s" Then CB_Temporal.Checked = True
                ' Same setup as in BT_Next_Click, driven by the checkboxes and radio buttons just
                ' restored.
                Dim control As New ResultCalibracion With {.VectNames = VectNames, .Parent = Form1.SplitContainer1.Panel2,
                                                           .Fourier = Fourier, .IntCorr = IntCorr, .Dock = DockStyle.Fill}
                If Escala = "mensual" Then
                    control.Escala = "mensual"
                Else
                    control.Escala = "anual"
                End If
                If CB_Espacial.Checked Then
                    control.DesEspacial = 1
                Else
                    control.DesEspacial = 0
                End If
                If CB_Temporal.Checked Then
                    control.DesTemporal = 1
                Else
                    control.DesTemporal = 0
                End If
                If RB_AR.Checked Then
                    control.ModeloArma = 1
                ElseIf RB_AR2.Checked Then
                    control.ModeloArma = 2
                Else
                    control.ModeloArma = 3
                End If
                ' The stored Id_nodo is the key, so the result control, its folder entry and the
                ' tree node share one GUID.
                MyControlGlobal.DiccionarioControles.Add(Id_nodo, control)
                ' A restored result reuses the parent node's folder, as BT_Next_Click does.
                MyControlGlobal.DiccionarioRutas.Add(Id_nodo, MyControlGlobal.DiccionarioRutas.Item(nd.Tag))
                ' The result gets its own ControlGlobal, built over the same dictionaries and
                ' database object.
                Dim mycontrolg As New ControlGlobal(MyControlGlobal.DiccionarioRutas, MyControlGlobal.DiccionarioControles, MyControlGlobal.BdMash)
                control.MyControlGlobal = mycontrolg
                ' Locks the form as BT_Next_Click does after a run, so a restored scheme cannot be
                ' run again from here.
                If CB_Espacial.Checked Then
                    GroupBox1.Enabled = False
                    GroupBox3.Enabled = False
                    BT_Next.Enabled = False
                    LB_Sin.Enabled = False
                    LB_Con.Enabled = False
                    Button1.Enabled = False
                    Button2.Enabled = False
                Else
                    Me.Enabled = False
                End If
                ' The stored node name keeps the numbering that BT_Next_Click gave it.
                Dim newN As TreeNode = nd.Nodes.Add(row("Nombre_Nodo"))
                newN.Tag = Id_nodo
                newN.SelectedImageIndex = 17
                newN.ImageIndex = 16
                Form1.TreeView1.ExpandAll()
                Form1.TreeView1.SelectedNode = newN
                control.ResultCalibracion_Load()
                control.InfoDesdeBd()
            End If
        Next row

    End Sub
    ''' <summary>
    ''' Writes Dglanes.dat, the spatial grouping as 1-based station positions with a label line
    ''' before each value, and rebuilds _auxstrin in the same order. Any exception returns False,
    ''' which stops BT_Next_Click. Example: with stations A to E, principals C and E, A and B
    ''' assigned to C and D to E, the principals line is "3&lt;tab&gt;5&lt;tab&gt;" and the group
    ''' lines are "2&lt;tab&gt;1&lt;tab&gt;2&lt;tab&gt;" and "1&lt;tab&gt;4&lt;tab&gt;".
    ''' </summary>
    Private Function EscrituraDglanes() As Boolean
        Dim nd As TreeNode = Form1.TreeView1.SelectedNode
        ' Same folder that BT_Next_Click writes its other input files to.
        Dim ruta As String = MyControlGlobal.DiccionarioRutas.Item(nd.Tag)
        If Not Directory.Exists(ruta) Then
            Directory.CreateDirectory(ruta)
        End If

        Try
            Using archivoDat As StreamWriter = New StreamWriter(Path.Combine(ruta, "Dglanes.dat"), False, System.Text.Encoding.Default)
                archivoDat.WriteLine("DATOS DEL ESQUEMA DE DESAGREGACIÓN ESPACIAL")
                archivoDat.WriteLine("Número de estaciones principales(E.P)")
                ' Each principal heads exactly one group, so the group count written below equals the
                ' principal count.
                archivoDat.WriteLine(CB_principales.Items.Count)
                archivoDat.WriteLine("Orden de las E.P em el archivo de aportaciones")
                Dim linea As String = String.Empty
                ' Principals are written in CB_principales order, and the group lines below use
                ' the same order, so the nth group belongs to the nth principal.
                For j = 0 To CB_principales.Items.Count - 1
                    For i = 0 To VectNames.Count - 1
                        If VectNames(i) = CB_principales.Items.Item(j) Then
                            linea += CStr(i + 1) & vbTab
                            Exit For
                        End If
                    Next i
                Next j
                archivoDat.WriteLine(linea)
                ' Seeds the saved string with the principals' 1-based positions. Example:
                ' "3<tab>5<tab>" becomes "3 5,". Group fields are appended below in the same
                ' order.
                _auxstrin = Replace(linea.TrimEnd(ControlChars.Tab) & ",", vbTab, " ")
                archivoDat.WriteLine("Número de grupos de desagregación")
                archivoDat.WriteLine(CB_principales.Items.Count)
                archivoDat.WriteLine("Número de estaciones secundarias (E.S.) por grupo - Orden de las E.S. en archivo de Aport.")
                Dim linea2 As String = String.Empty
                Dim nGrup As Integer
                Dim nes As Integer
                For j = 0 To CB_principales.Items.Count - 1
                    ' nGrup is the 0-based VectNames index, the value that ID_Principal holds.
                    For i = 0 To VectNames.Count - 1
                        If VectNames(i) = CB_principales.Items.Item(j) Then
                            nGrup = i
                            Exit For
                        End If
                    Next i
                    Dim cont As Integer = 0
                    ' A group's secondaries come out in the order their rows were added.
                    For Each row As DataRow In _infotable.Rows
                        If row("ID_Principal") = nGrup Then
                            cont += 1
                            For n = 0 To VectNames.Count - 1
                                If VectNames(n) = row("Name_Second") Then
                                    nes = n + 1
                                    Exit For
                                End If
                            Next n
                            linea2 += CStr(nes) & vbTab
                        End If

                    Next

                    ' The count goes first, so a reader knows how many positions follow on that
                    ' line.
                    archivoDat.WriteLine(CStr(cont) & vbTab & linea2)
                    _auxstrin += Replace(linea2.TrimEnd(ControlChars.Tab) & ",", vbTab, " ")
                    ' Reset so the next group's positions do not carry over.
                    linea2 = ""
                Next j
                archivoDat.Close()

            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Fills CLB_Principales and LB_Sin and copies _vectNamesMod, all in VectNames order, so one
    ''' index refers to one station in all three. It then gives _infotable its two columns. It must
    ''' run before InfoDesdeBd or any list handler.
    ''' </summary>
    Private Sub Calibracion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ReDim _vectNamesMod(VectNames.Length - 1)
        For i = 0 To VectNames.Length - 1
            CLB_Principales.Items.Add(VectNames(i))
            LB_Sin.Items.Add(VectNames(i))
            _vectNamesMod(i) = VectNames(i)
        Next

        ' Temporal disaggregation can only be changed here when Escala is "desag".
        If Escala <> "desag" Then
            CB_Temporal.Enabled = False
        End If
        'Table for items checked
        _infotable.Columns.Add("ID_Principal", System.Type.GetType("System.Int32"))
        _infotable.Columns.Add("Name_Second", System.Type.GetType("System.String"))

    End Sub

    Private Sub CB_Espacial_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Espacial.CheckedChanged
        If CB_Espacial.Checked Then
            GroupBox2.Enabled = True
        Else
            GroupBox2.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Keeps principals, groups and LB_Sin consistent after an item is selected in CLB_Principales.
    ''' If the selected item is not checked but is still listed as a principal, its group is
    ''' dissolved: each of its secondary rows is deleted and each secondary is returned to
    ''' _vectNamesMod. CB_principales is then rebuilt from the checked items, each newly checked
    ''' station is taken out of the free pool or out of any group, and LB_Sin is rebuilt.
    ''' </summary>
    Private Sub CLB_Principales_SelectedValueChanged(sender As Object, e As EventArgs) _
        Handles CLB_Principales.SelectedValueChanged
        'First of all, clear memory and combo
        LB_Sin.Items.Clear()
        LB_Con.Items.Clear()


        'If IsLastSelectedIndexAlreadyChecked
        Dim isselected As Boolean
        ' isselected stays False when the selected item is unchecked, the case handled below as a
        ' removed principal.
        For i = 0 To CLB_Principales.CheckedItems.Count - 1
            If CLB_Principales.SelectedItem = CLB_Principales.CheckedItems.Item(i) Then
                isselected = True
            End If
        Next
        'If is not selected this change come as new item to check, we have to delete
        If Not isselected Then
            ' Only a station already in CB_principales counts as a principal being unchecked; the
            ' first match is handled and the loop exits.
            For i = 0 To CB_principales.Items.Count - 1
                If CB_principales.Items.Item(i) = CLB_Principales.SelectedItem Then
                    Dim nGrup As Integer
                    For n = 0 To VectNames.Count - 1
                        If VectNames(n) = CLB_Principales.SelectedItem Then
                            nGrup = n
                            Exit For
                        End If
                    Next n
                    Try

                        'Loop dtatable so be carefull with the indexs
                        Dim nodeletes As Integer = 0
                        ' The bound is read once from the starting count. Each pass either deletes
                        ' the row at nodeletes, which shifts later rows down, or moves nodeletes
                        ' past it, so every original row is visited once and the index never
                        ' passes the end. Example: rows for groups 2, 4, 2 with nGrup 2 give
                        ' delete at 0, skip at 0, delete at 1.
                        For j = 0 To _infotable.Rows.Count - 1
                            If _infotable.Rows(nodeletes).Item("ID_Principal") = nGrup Then
                                'the row change when is deleted so nodeletes remains the same so we can force a loop from ind max anytime can change.
                                Dim nest As Integer = -1

                                For n = 0 To VectNames.Count - 1
                                    If VectNames(n) = _infotable.Rows(nodeletes).Item("Name_Second") Then
                                        nest = n
                                        Exit For
                                    End If
                                Next n
                                ' Giving back the name lets the secondary reappear in LB_Sin when
                                ' the list is rebuilt below.
                                _vectNamesMod(nest) = _infotable.Rows(nodeletes).Item("Name_Second")
                                _infotable.Rows(nodeletes).Delete()
                                'If i dont delete i have to add nodeletes=nodeletes+1
                            Else
                                nodeletes += 1
                            End If

                        Next j

                    Catch ex As Exception

                    End Try

                    CB_principales.Items.RemoveAt(i)
                    ' The unchecked principal itself becomes available again as a secondary. A
                    ' station that is only selected keeps its place, even as an assigned secondary.
                    _vectNamesMod(CLB_Principales.SelectedIndex) = CLB_Principales.SelectedItem
                    Exit For
                End If

            Next i
        End If

        ' Rebuilt from scratch so the combo matches the checked items and their order.
        CB_principales.Items.Clear()

        'Change or delete param o change
        For j = 0 To CLB_Principales.CheckedItems.Count - 1
            ' An empty entry means the checked station is already a principal or is an assigned
            ' secondary. In the second case its row is deleted, so it no longer sits in another
            ' group; a station with no row runs through the loop to the same label. A non-empty
            ' entry is a newly checked station and is just blanked.
            If _vectNamesMod(CLB_Principales.CheckedIndices.Item(j)) = "" Then
                For Each row As DataRow In _infotable.Rows

                    If row.Item("Name_Second") = CLB_Principales.CheckedItems.Item(j) Then
                        row.Delete()
                        ' Leaving the For Each right after Delete avoids enumerating Rows after it
                        ' has changed.
                        GoTo sigiter
                    End If

                Next
            Else
                _vectNamesMod(CLB_Principales.CheckedIndices.Item(j)) = ""
            End If
sigiter:
            CB_principales.Items.Add(CLB_Principales.CheckedItems.Item(j))
        Next

        ' Only free stations are listed, in station order.
        For j = 0 To _vectNamesMod.Length - 1
            If _vectNamesMod(j) <> "" Then
                LB_Sin.Items.Add(_vectNamesMod(j))
            End If
        Next

    End Sub
    '->--> BUTON is to move uncheked items to checked one
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Assigns the LB_Sin selection to the principal chosen in CB_principales. Each station
        ' gets an _infotable row under the principal's VectNames index, moves to LB_Con and is
        ' blanked in _vectNamesMod, so later rebuilds of LB_Sin leave it out.
        If CB_principales.SelectedIndex = -1 Then
            MsgBox("Seleccione primero la estación principal del desplegable.")
            Exit Sub
        End If
        If LB_Sin.SelectedItems.Count = 0 Then
            MsgBox("Seleccione primero alguna estación secundaria.")
            Exit Sub
        End If

        'Set Index to assing ES to one EP
        Dim ind As Integer
        ' The index, not the name, goes into ID_Principal, as CB_principales_SelectedIndexChanged
        ' and EscrituraDglanes expect.
        For i = 0 To VectNames.Count - 1
            If VectNames(i) = CB_principales.SelectedItem Then
                ind = i
                Exit For
            End If
        Next i

        ' The loop walks a copy of the selection taken before the first removal: Mono's ListBox
        ' leaves stale selected indexes after an item is removed.
        For Each seleccion In LB_Sin.SelectedItems.Cast(Of Object).ToArray
            LB_Con.Items.Add(seleccion)
            _infotable.Rows.Add(ind, seleccion)
            'Avoid _vector repited params
            For j = 0 To _vectNamesMod.Length - 1
                If _vectNamesMod(j) = seleccion Then
                    _vectNamesMod(j) = ""
                End If
            Next
            LB_Sin.Items.Remove(seleccion)
        Next
    End Sub


    '<---<-- BUTON is to move checked items to unchecked one
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Returns the LB_Con selection to the free pool. Each station's name goes back into
        ' _vectNamesMod at its VectNames index, its first matching _infotable row is deleted, and
        ' it leaves LB_Con.
        If LB_Con.SelectedItems.Count = 0 Then
            MsgBox("Seleccione primero alguna estación secundaria.")
            Exit Sub
        End If

        ' LB_Sin is rebuilt at the end from _vectNamesMod, so clearing it here loses nothing.
        LB_Sin.Items.Clear()

        ' A copy of the selection, as in Button1_Click.
        For Each seleccion In LB_Con.SelectedItems.Cast(Of Object).ToArray
            For i = 0 To VectNames.Length - 1

                If VectNames(i) = seleccion Then
                    _vectNamesMod(i) = seleccion
                    Exit For
                End If
            Next i
            For Each row As DataRow In _infotable.Rows

                ' Only the first row with this name is removed; the GoTo leaves the For Each so
                ' that Rows is not enumerated after Delete.
                If row.Item("Name_Second") = seleccion Then
                    row.Delete()
                    GoTo sigiter
                End If

            Next
sigiter:
            LB_Con.Items.Remove(seleccion)
        Next
        ' Rebuilding from _vectNamesMod, rather than appending the returned names, keeps LB_Sin in
        ' station order.
        For j = 0 To _vectNamesMod.Length - 1
            If _vectNamesMod(j) <> "" Then
                LB_Sin.Items.Add(_vectNamesMod(j))
            End If
        Next

    End Sub

    ''' <summary>
    ''' Shows in LB_Con the secondaries stored under the selected principal's index. With no
    ''' selection, LB_Con is left empty.
    ''' </summary>
    Private Sub CB_principales_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_principales.SelectedIndexChanged
        LB_Con.Items.Clear()
        Dim ind As Integer
        If CB_principales.SelectedIndex <> -1 Then
            For i = 0 To VectNames.Count - 1
                If VectNames(i) = CB_principales.SelectedItem Then
                    ind = i
                    Exit For
                End If
            Next i

            For Each row As DataRow In _infotable.Rows

                If row.Item("ID_Principal") = ind Then
                    LB_Con.Items.Add(row("Name_Second"))
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Runs one calibration. It checks the grouping, writes Dglanes.dat when spatial is on, then
    ''' mash.dat, Modelos.dat and Datos.dat into the node's folder, and runs mash.exe there. Only
    ''' after that does it create the ResultCalibracion, store the scheme in MW_Esquema and add the
    ''' tree node. A failed write ends the click before mash.exe starts and before anything is
    ''' stored.
    ''' </summary>
    Private Sub BT_Next_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BT_Next.Click

        'Now check is everithing is ok in Espacial Modeling

        If CB_Espacial.Checked Then
            ' Every station must be either a principal or exactly one assigned secondary. Example:
            ' 5 stations with 2 principals need 3 _infotable rows; with only 2 rows, one station
            ' is unassigned and the click stops here.
            If (CB_principales.Items.Count + _infotable.Rows.Count) <> VectNames.Length Then
                MsgBox("Todas las estaciones secundarias no están asignadas a alguna estación principal.")
                Exit Sub
            Else
                ' Besides writing Dglanes.dat, this sets _auxstrin, which the database record below
                ' depends on. If the file cannot be written the click ends here, as with the
                ' other input files.
                If Not EscrituraDglanes() Then Exit Sub
            End If
        End If

        Dim nd As TreeNode = Form1.TreeView1.SelectedNode
        Dim ruta As String = MyControlGlobal.DiccionarioRutas.Item(nd.Tag)
        If Not Directory.Exists(ruta) Then
            Directory.CreateDirectory(ruta)
        End If

        'Escritura de mash.dat
        Try
            Using archivoDat As StreamWriter = New StreamWriter(Path.Combine(ruta, "mash.dat"), False, System.Text.Encoding.Default)
                archivoDat.WriteLine("04")
                archivoDat.Close()
            End Using
        Catch ex As Exception
            Exit Sub
        End Try

        'Escritura del archivo Modelos.dat
        Dim strspat As String
        Dim strstemp As String
        Try
            Using archivoDat As StreamWriter = New StreamWriter(Path.Combine(ruta, "Modelos.dat"), False, System.Text.Encoding.Default)
                ' ARMA is always written as on; the two disaggregation flags are also kept in
                ' strspat and strstemp for the stored string.
                archivoDat.WriteLine("ARMA:" & vbTab & "s")
                If CB_Espacial.Checked Then
                    archivoDat.WriteLine("DSPL:" & vbTab & "s")
                    strspat = "s"
                Else
                    archivoDat.WriteLine("DSPL:" & vbTab & "n")
                    strspat = "n"
                End If

                If CB_Temporal.Checked Then
                    archivoDat.WriteLine("DTMP:" & vbTab & "s")
                    strstemp = "s"
                Else
                    archivoDat.WriteLine("DTMP:" & vbTab & "n")
                    strstemp = "n"
                End If
                archivoDat.Close()
            End Using
        Catch ex As Exception
            Exit Sub
        End Try
        'Escritura del archivo Datos.dat
        Dim AR As Integer
        Try
            Using archivoDat As StreamWriter = New StreamWriter(Path.Combine(ruta, "Datos.dat"), False, System.Text.Encoding.Default)
                ' Model code 1, 2 or 3 follows the radio choice and is kept in AR for the database
                ' record.
                If RB_AR.Checked Then
                    archivoDat.WriteLine("1")
                    AR = 1
                ElseIf RB_AR2.Checked Then
                    archivoDat.WriteLine("2")
                    AR = 2
                Else
                    archivoDat.WriteLine("3")
                    AR = 3
                End If
                archivoDat.WriteLine(IntCorr)
                ' Any Escala other than "mensual" is written as A.
                If Escala = "mensual" Then
                    archivoDat.WriteLine("M")
                Else
                    archivoDat.WriteLine("A")
                End If
                archivoDat.Close()

            End Using
        Catch ex As Exception
            Exit Sub
        End Try

        ' mash.exe is started with ruta, where the files above were written, as the working
        ' directory. The click waits up to 30000 milliseconds for it to exit before restoring the
        ' previous directory.
        Dim ruta0 As String = Directory.GetCurrentDirectory()

        Directory.SetCurrentDirectory(ruta)
        Shell(ControlChars.Quote & Application.StartupPath & "\mash.exe" & ControlChars.Quote, AppWinStyle.MinimizedFocus, True, 30000)
        Directory.SetCurrentDirectory(ruta0)
        '------------------------
        Dim control As New ResultCalibracion With {.VectNames = VectNames, .Parent = Form1.SplitContainer1.Panel2,
                                                   .Fourier = Fourier, .IntCorr = IntCorr, .Dock = DockStyle.Fill}
        Dim tipp As Integer
        ' tipp is stored as Opc_Indice: 0 for monthly, 1 otherwise.
        If Escala = "mensual" Then
            control.Escala = "mensual"
            tipp = 0
        Else
            control.Escala = "anual"
            tipp = 1
        End If
        If CB_Espacial.Checked Then
            control.DesEspacial = 1
        Else
            control.DesEspacial = 0
        End If
        If CB_Temporal.Checked Then
            control.DesTemporal = 1
        Else
            control.DesTemporal = 0
        End If
        If RB_AR.Checked Then
            control.ModeloArma = 1
        ElseIf RB_AR2.Checked Then
            control.ModeloArma = 2
        Else
            control.ModeloArma = 3
        End If
        ' A new GUID keys the result control, its folder and the database row; the result uses the
        ' parent node's folder ruta.
        Dim id As System.Guid = System.Guid.NewGuid()
        MyControlGlobal.DiccionarioControles.Add(id, control)
        MyControlGlobal.DiccionarioRutas.Add(id, ruta)
        Dim mycontrolg As New ControlGlobal(MyControlGlobal.DiccionarioRutas, MyControlGlobal.DiccionarioControles, MyControlGlobal.BdMash)
        control.MyControlGlobal = mycontrolg
        ' Opc_Cadena layout, read back by InfoDesdeBd after the model code is prefixed: model,
        ' spatial flag, temporal flag, principal positions, then one field of secondary positions
        ' per group. Example: _auxstrin "3 5,1 2,4," becomes "s,n,3 5,1 2,4", stored as "1,s,n,3
        ' 5,1 2,4". With no spatial grouping, the initial " " is dropped and the result is "n,n".
        ' With it, a group with no secondaries stays as an empty field.
        _auxstrin = strspat & "," & strstemp & "," & _auxstrin.Remove(_auxstrin.Length - 1)
        If Not CB_Espacial.Checked Then _auxstrin = _auxstrin.TrimEnd(","c)
        MyControlGlobal.BdMash.AbrirBda()

        ' Level 8 and the selected node's tag as Id_Parent are how InfoDesdeBd finds this row
        ' again; Opc_Cadena is AR followed by _auxstrin.
        Dim sqli As String =
            "INSERT INTO MW_Esquema(Id_nodo, Id_Parent, Nivel, Opc_Indice, Opc_Cadena, Nombre_Nodo) VALUES "
        ' The node name uses the child count before the node is added, so it matches the text of
        ' the node added below.
        sqli &=
            "('" & id.ToString() & "','" & nd.Tag.ToString() & "', 8, " & tipp & ", '" & AR & "," & _auxstrin & "', '" &
            "Resultados Calib. " & (nd.Nodes.Count + 1) & "')"
        MyControlGlobal.BdMash.InsertSql2(sqli)
        MyControlGlobal.BdMash.CerrarBda()

        ' Same lock that InfoDesdeBd applies to a restored scheme.
        If CB_Espacial.Checked Then
            GroupBox1.Enabled = False
            GroupBox3.Enabled = False
            BT_Next.Enabled = False
            LB_Sin.Enabled = False
            LB_Con.Enabled = False
            Button1.Enabled = False
            Button2.Enabled = False
        Else
            Me.Enabled = False
        End If

        ' Selecting the new node moves SelectedNode, which this form reads for its folder and
        ' parent, to the result.
        Dim newN As TreeNode = nd.Nodes.Add("Resultados Calib. " & (nd.Nodes.Count + 1))
        newN.Tag = id
        newN.SelectedImageIndex = 17
        newN.ImageIndex = 16
        Form1.TreeView1.ExpandAll()
        Form1.TreeView1.SelectedNode = newN
        ' The result is loaded last, after its dictionary entries and tree node exist.
        control.ResultCalibracion_Load()

    End Sub

End Class
End Namespace
