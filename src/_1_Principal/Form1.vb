Imports System.Diagnostics.Process
Imports System.Text
Imports System.Windows.Forms.DialogResult
Imports System.Globalization
Imports Microsoft.Win32


Namespace _1_Principal
Public Class Form1

    ''' <summary>
    ''' Project folder: rutaTrabajo plus the project name for a new project, or the folder holding
    ''' the .msw file for an opened one.
    ''' </summary>
    Dim _directorioTrabajo As String = ""
    ''' <summary>
    ''' Node Guid to directory; the root entry is Guid.Empty mapped to the project folder.
    ''' BorrarElemento compares a node's entry with its parent's to decide what to delete.
    ''' </summary>
    Private _diccionarioRutas As Dictionary(Of Guid, String)
    ''' <summary>
    ''' Node Guid to its panel control, stored as Object and cast to Control whenever it is shown,
    ''' hidden or removed.
    ''' </summary>
    Private _diccionarioControles As Dictionary(Of Guid, Object)
    Private _bdMash As EditorBda
    ''' <summary>
    ''' Always ends up pointing to the copy inside the project folder, never to the file the user
    ''' originally chose.
    ''' </summary>
    Private _archivoAportaciones As String = ""
    Private _pathBdMash As String = ""
    ''' <summary>
    ''' Set by CreaModuloSeleccionSeries and cleared by PreguntaCerrarAbierto, so it tells whether a
    ''' tree is currently loaded.
    ''' </summary>
    Private _openBool As Boolean = False
    Private _versionIncorrecta As Boolean = False   'True cuando el usuario selecciona un archivo que no corresponde a una BdMash

    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        'Compruebo el separador decimal
        If CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator = "," Then
            ' Only a warning; loading goes on with the comma separator in place.
            MsgBox("El símbolo decimal ha de ser el punto (.). Actualmente no es así y puede que MASHwin2.0 genere errores.")
        End If

        RTB_Info.Text = My.Resources.Info_Inicio

        'Si me llaman con una Bd desde línea de command
        Dim argument As String
        ' Command() returns all arguments as one string. Quotes are stripped so a quoted path such
        ' as "my proj.msw" becomes my proj.msw. If extra arguments are present, the string is not
        ' an existing file and nothing is loaded.
        argument = Command()

        If My.Computer.FileSystem.FileExists(argument.Replace("""", "")) Then
            _pathBdMash = argument.Replace("""", "")
            CargarProyecto()
        End If
    End Sub

    Private Sub NuevoProyectoToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles NuevoProyectoToolStripMenuItem.Click

        Dim pathComprueba As String

        ' Stops here if the user keeps the currently open project.
        If Not PreguntaCerrarAbierto() Then Exit Sub

        RTB_Info.Text = My.Resources.Info_NuevoProy

        PictureBox2.Visible = False

        NuevoProy.ShowDialog()

        ' A cancelled dialog restores the start screen and leaves the current state untouched.
        If Not NuevoProy.Cargado Then
            RTB_Info.Text = My.Resources.Info_Inicio
            PictureBox2.Visible = True
            Exit Sub
        End If

        _archivoAportaciones = NuevoProy.rutaAportaciones
        _directorioTrabajo = IO.Path.Combine(NuevoProy.rutaTrabajo, NuevoProy.NomProyec)

        If Not IO.Directory.Exists(_directorioTrabajo) Then
            IO.Directory.CreateDirectory(_directorioTrabajo)
        Else
            ' Yes wipes the folder. If the delete fails, work continues inside the existing folder
            ' and files are overwritten as needed.
            If MsgBox("El directorio " & NuevoProy.NomProyec & " ya existe en el directorio de trabajo. ¿Desea reemplazarlo? Se perderá todo su contenido.", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Try
                    IO.Directory.Delete(_directorioTrabajo, True)
                    IO.Directory.CreateDirectory(_directorioTrabajo)
                Catch ex As Exception
                    MsgBox("No se ha podido eliminar el directorio por algún motivo. Se reemplazarán los archivos conforme se requiera.")
                End Try
            Else
                ' No first backs the folder up as name_year_month_day-hour_minute_second, with
                ' unpadded numbers, and then empties it.
                My.Computer.FileSystem.CopyDirectory(_directorioTrabajo, _directorioTrabajo & "_" & Now.Date.Year & "_" & Now.Date.Month & "_" & Now.Date.Day & "-" & Now.Hour & "_" & Now.Minute & "_" & Now.Second, True)

                IO.Directory.Delete(_directorioTrabajo, True)
                IO.Directory.CreateDirectory(_directorioTrabajo)
            End If
        End If

        _pathBdMash = IO.Path.Combine(_directorioTrabajo, NuevoProy.NomProyec & ".msw")

        ' After the folder has just been recreated, the file can only exist here if the earlier
        ' delete failed.
        If IO.File.Exists(_pathBdMash) Then
            If MsgBox("La Base de Datos donde va a guardar la información ya existe, ¿Desea reemplazarla?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Try
                    IO.File.Delete(_pathBdMash)
                Catch ex As Exception
                    MsgBox(ex.Message)
                    Exit Sub
                End Try
            Else
                ' Keeping the old file means the new database gets a name with an
                ' hour_minute_second suffix instead.
                _pathBdMash = IO.Path.Combine(_directorioTrabajo, NuevoProy.NomProyec & "_" & Now.Hour & "_" & Now.Minute & "_" & Now.Second & ".msw")
            End If
        End If

        ' New projects always start as a copy of the template shipped next to the executable.
        If IO.File.Exists(IO.Path.Combine(Application.StartupPath, "mw_bd.mdb")) Then
            IO.File.Copy(IO.Path.Combine(Application.StartupPath, "mw_bd.mdb"), _pathBdMash)
        Else
            MsgBox("La base de datos de MASHwin no se encuentra. Inténtelo reinstalando la aplicación.")
            Exit Sub
        End If

        ' Validates the freshly copied template; _versionIncorrecta decides whether the project
        ' setup below runs.
        CargaBd(_pathBdMash)

        If Not _versionIncorrecta Then  'Completo operaciones sólo si la Bd no es de versión incorrecta
            pathComprueba = IO.Path.Combine(_directorioTrabajo, IO.Path.GetFileName(_archivoAportaciones))
            ' Overwrites any previous copy, so CompruebaInicioSeries trims this copy and never the
            ' user's source file.
            IO.File.Copy(_archivoAportaciones, pathComprueba, True)
            _archivoAportaciones = pathComprueba

            CompruebaInicioSeries()

            _bdMash.AbrirBda()

            Dim instruccionSql As String
            instruccionSql = "INSERT INTO MW_DatosGenerales(ID, Nombre, Directorio, Arch_estaciones, Formato) VALUES "
            ' Only the file name is stored, so CargarProyecto can rebuild the path from wherever
            ' the .msw file lives. Single quotes are doubled to keep the SQL literal valid. The
            ' general-data row uses Guid.Empty as its Id, the same key the root node uses.
            instruccionSql &= "('" & Guid.Empty.ToString() & "', '" & NuevoProy.NomProyec.Replace("'", "''") & "', '" & _directorioTrabajo.Replace("'", "''") & "', '" & IO.Path.GetFileName(_archivoAportaciones).Replace("'", "''") & "', 0)"
            _bdMash.InsertSql2(instruccionSql)

            ' The database is closed before the module is built; the module gets the editor
            ' through ControlGlobal.
            _bdMash.CerrarBda()

            ' False: a new project has nothing stored yet, so InfoDesdeBd is not run.
            CreaModuloSeleccionSeries(NuevoProy.NomProyec, False)

        End If

    End Sub

    Private Sub AbrirProyectoToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AbrirProyectoToolStripMenuItem.Click

        If Not PreguntaCerrarAbierto() Then Exit Sub

        Dim dialogoOpen As OpenFileDialog = New OpenFileDialog()
        dialogoOpen.Title = My.Resources.Ofd_BaseDatoMash_Titulo
        dialogoOpen.Filter = My.Resources.Ofd_BaseDatoMash_Filtro

        If dialogoOpen.ShowDialog() = DialogResult.OK Then
            _pathBdMash = dialogoOpen.FileName
            dialogoOpen = Nothing

            CargarProyecto()
        End If
    End Sub

    Private Sub SalirToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SalirToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub CompruebaInicioSeries()
        'Compruebo si la primera observación empieza en octubre y la última termina en septiembre

        Dim contenidoArchivo As String
        Dim arrayLineas As List(Of String)
        Dim cambios As Boolean = False

        If IO.File.Exists(_archivoAportaciones) Then
            contenidoArchivo = My.Computer.FileSystem.ReadAllText(_archivoAportaciones, Encoding.Default)
        Else
            MsgBox("No se encuentra el archivo " & _archivoAportaciones & ".", MsgBoxStyle.Critical, "¡Atención!")
            Exit Sub
        End If

        ' Splits on CRLF, so a trailing newline leaves empty entries at the end of the list.
        arrayLineas = Split(contenidoArchivo, vbNewLine).ToList      'Convierte string a lista de string
        ' A file with no data row is left as it is; SeleccionSeries then reports its format.
        If arrayLineas.Count < 6 Then Exit Sub

        '***** //Compruebo la primera observación y la borro si es diferente de octubre (hasta que la observación sea de octubre)

        Dim mes As Integer
        ' mes starts at 0, so the first row is always read. Example: if the first rows have months
        ' 8, 9 and 10, the rows for 8 and 9 are removed and the loop stops at 10.
        Do Until mes = 10 '(Mes de octubre)
            mes = CInt(arrayLineas(5).Split(vbTab)(1)) 'Obtengo la posición 1 de la muestra (el mes)
            If Not mes = 10 Then '(Mes de octubre)
                arrayLineas.RemoveAt(5)
                cambios = True
            End If
        Loop


        '***** //Compruebo la última observación y la borro si es diferente de septiembre (hasta que la observación sea de septiembre)

        Dim l As Integer = arrayLineas.Count - 1
        ' Skips trailing blank entries so l points at the last real observation.
        Do While arrayLineas(l).Equals("")
            l = l - 1
        Loop

        'Compruebo la última observación

        mes = CInt(arrayLineas(l).Split(vbTab)(1))
        ' mes already holds the last row's month, so a file ending in September removes nothing.
        ' Example: if the file ends with months 9, 10 and 11, the rows for 11 and 10 are removed
        ' and the loop stops at 9.
        Do Until mes = 9 ' "9" Es el mes de septiembre
            mes = CInt(arrayLineas(l).Split(vbTab)(1)) 'Obtengo la posición 1 de la muestra (el mes)
            If Not mes = 9 Then '(Mes de septiembre)
                arrayLineas.RemoveAt(l)
                l = l - 1
                cambios = True
            End If
        Loop

        '***** //Reemplazo todas las líneas de las que he borrado observaciones (si hay cambios)

        IO.File.WriteAllText(_archivoAportaciones, String.Join(vbCrLf, arrayLineas), Encoding.Default)

        If cambios Then MsgBox("Borrados registros en el archivo de aportaciones para comenzar en octubre y finalizar en septiembre.")

    End Sub

    ''' <summary>
    ''' Loads an existing project from _pathBdMash, which the caller must set first.
    ''' </summary>
    Private Sub CargarProyecto()

        PictureBox2.Visible = False

        CargaBd(_pathBdMash)

        If Not _versionIncorrecta Then  'Completo operaciones sólo si la Bd no es de versión incorrecta

            ' The project folder is wherever the .msw file is now, which lets a moved project
            ' still find its files.
            _directorioTrabajo = My.Computer.FileSystem.GetParentPath(_pathBdMash)

            _bdMash.AbrirBda()
            _archivoAportaciones = _bdMash.StConsultaBd("SELECT MW_DatosGenerales.Arch_estaciones FROM MW_DatosGenerales WHERE (((MW_DatosGenerales.Id)='" & Guid.Empty.ToString() & "'));", False)
            ' Re-roots the stored file name in the current project folder.
            _archivoAportaciones = IO.Path.Combine(_directorioTrabajo, IO.Path.GetFileName(_archivoAportaciones))

            Dim nomProyecto = _bdMash.StConsultaBd("SELECT MW_DatosGenerales.Nombre FROM MW_DatosGenerales WHERE (((MW_DatosGenerales.Id)='" & Guid.Empty.ToString() & "'));", False)

            _bdMash.CerrarBda()

            ' True makes SeleccionSeries load its saved state from the database.
            CreaModuloSeleccionSeries(nomProyecto, True)
        End If


    End Sub

    ''' <summary>
    ''' Builds the single root node and its module. The tree must be empty, as PreguntaCerrarAbierto
    ''' leaves it, so that Nodes(0) is the new root.
    ''' </summary>
    Private Sub CreaModuloSeleccionSeries(ByVal nombreNodo As String, ByVal cargar As Boolean)
        Dim idNuevo As Guid

        _diccionarioRutas = New Dictionary(Of Guid, String)
        _diccionarioControles = New Dictionary(Of Guid, Object)
        idNuevo = Guid.Empty

        Dim selecSeries = New _2_Modulos.SeleccionSeries()
        selecSeries.NomProyecto = nombreNodo
        selecSeries.ArchAporta = _archivoAportaciones
        _diccionarioRutas.Add(idNuevo, _directorioTrabajo)
        ' Both dictionaries are filled before SelectedNode is set, because setting it fires
        ' AfterSelect, which looks up this Guid.
        _diccionarioControles.Add(idNuevo, selecSeries)
        Dim controlGlobal = New _2_Modulos.ControlGlobal(_diccionarioRutas, _diccionarioControles, _bdMash)
        selecSeries.MyControlGlobal = controlGlobal
        TreeView1.Nodes.Add(nombreNodo)
        TreeView1.Nodes(0).Tag = idNuevo
        TreeView1.SelectedNode = TreeView1.Nodes(0)
        selecSeries.Inicializa()
        selecSeries.Parent = SplitContainer1.Panel2
        selecSeries.Dock = System.Windows.Forms.DockStyle.Fill
        PictureBox1.Visible = False
        Label2.Visible = False
        Label3.Visible = False
        _openBool = True

        If cargar Then
            ' Centres a 400 by 100 window on the form. Example: a form at X=100 and 800 wide gives
            ' X = 100 + 400 - 200 = 300.
            Cargando.Location = New System.Drawing.Point(CInt(Me.Location.X + Me.Width / 2 - 200), CInt(Me.Location.Y + Me.Height / 2 - 50))
            Cargando.Height = 100
            Cargando.Width = 400
            Cargando.Show()

            ' The form is disabled while InfoDesdeBd runs; DoEvents lets the Cargando window paint
            ' first.
            Me.Enabled = False
            Application.DoEvents()
            selecSeries.InfoDesdeBd()
            Me.Enabled = True

            Cargando.Close()
        End If

    End Sub

    ''' <summary>
    ''' Returns True when no project is open or the user agrees to close it. Agreeing removes every
    ''' module control from the panel, clears the tree and replaces both dictionaries.
    ''' </summary>
    Private Function PreguntaCerrarAbierto() As Boolean
        If _openBool Then
            If MsgBox("¿Desea salir del proyecto actual y crear uno nuevo?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                For Each kvp As KeyValuePair(Of Guid, Object) In _diccionarioControles
                    SplitContainer1.Panel2.Controls.Remove(CType(kvp.Value, Control))
                Next
                TreeView1.Nodes.Clear()
                _diccionarioRutas = New Dictionary(Of Guid, String)
                _diccionarioControles = New Dictionary(Of Guid, Object)
                RTB_Info.Text = My.Resources.Info_Inicio
                Label2.Visible = True
                Label3.Visible = True
                _openBool = False
            Else
                PreguntaCerrarAbierto = False
                Exit Function
            End If
        End If

        PreguntaCerrarAbierto = True
    End Function

    ''' <summary>
    ''' A new editor is created for every database path, and the flag is reset on each call so an
    ''' earlier failure does not carry over.
    ''' </summary>
    Private Sub CargaBd(ByVal rutaBd As String)
        _bdMash = New EditorBda(rutaBd, 0)
        _versionIncorrecta = False

        Try
            Select Case _bdMash.CompruebaVersionMashwin()
                ' 1 means the tables were updated, and loading continues after the message. 2
                ' marks the file as unusable without any message here.
                Case 1
                    MsgBox("Se han actualizado las tablas de la Base de Datos para la nueva versión.", MsgBoxStyle.Information)
                Case 2
                    _versionIncorrecta = True
            End Select

            _bdMash.CerrarBda()
        Catch ex As Exception
            MsgBox("El archivo seleccionado no es una Base de Datos válida.")
            _versionIncorrecta = True
        End Try

    End Sub

    ''' <summary>
    ''' Depth-first: each child's descendants are removed before the child's own MW_Esquema rows and
    ''' its control entry. The given node's rows go last, and its own control entry is left in
    ''' place. The caller must open the database first.
    ''' </summary>
    Private Sub BorrarNodosBaseDatos(ByVal nodoSeleccionado As TreeNode)
        ' Para borrar nodos de forma recursiva y, además, eliminar la información
        '  correspondiente en el fichero MASHwin

        Dim NodoActual As TreeNode

        ' ***** //Borro los ficheros de salida relacionados con la selección
        ' ***** //realizada. Para datos de entrada no.

        For Each NodoActual In nodoSeleccionado.Nodes
            BorrarNodosBaseDatos(NodoActual) 'Hago recursividad hasta el último nivel
            '***** //Borrado en el archivo MASHwin
            _bdMash.InsertSql2("DELETE MW_Esquema.*, MW_Esquema.Id_nodo FROM MW_Esquema WHERE (((MW_Esquema.Id_nodo)='" & NodoActual.Tag.ToString & "'));")
            _diccionarioControles.Remove(CType(NodoActual.Tag, Guid))
        Next

        _bdMash.InsertSql2("DELETE MW_Esquema.*, MW_Esquema.Id_nodo FROM MW_Esquema WHERE (((MW_Esquema.Id_nodo)='" & nodoSeleccionado.Tag.ToString & "'));")
    End Sub

    Private Sub TreeView1_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect

        Dim Nivel As Integer

        Nivel = TreeView1.SelectedNode.Level

        ' Hides every visible module control so that only the selected node's control stays
        ' visible.
        Dim visibles = _diccionarioControles.Values.Where(Function(o) TryCast(o, Control).Visible)
        For Each ctrl As Control In visibles
            ctrl.Visible = False
        Next

        If Not e.Node.Tag Is Nothing Then
            Dim mostrar = _diccionarioControles(CType(e.Node.Tag, Guid))
            If Not mostrar Is Nothing Then
                TryCast(mostrar, Control).Visible = True
            End If

            ' Levels 0 to 12 choose the help text; deeper levels leave the current text unchanged.
            Select Case Nivel
                Case 0 'raiz
                    RTB_Info.Text = My.Resources.Info_Seleccion
                Case 1 'hidrologia (selecc, opc, norm, tipif, calib, valid, generac)
                    RTB_Info.Text = My.Resources.Info_Opc
                Case 2 'opciones
                    RTB_Info.Text = My.Resources.Info_ResulEstad
                Case 3 'Selección - Normalización
                    RTB_Info.Text = My.Resources.Info_Normaliz
                Case 4 'Normalización - Resultados
                    RTB_Info.Text = My.Resources.Info_ResultNorm
                Case 5 'Visualizac - Tipificación
                    RTB_Info.Text = My.Resources.Info_Tipifica
                Case 6 'Tipificación - Resultados 
                    RTB_Info.Text = My.Resources.Info_ResultTipif
                Case 7 'Visualizac - Calibración
                    RTB_Info.Text = My.Resources.Info_Calibra
                Case 8 'Calibración - Resultados
                    RTB_Info.Text = My.Resources.Info_ResultCalib
                Case 9 'Visualizac - Validación
                    RTB_Info.Text = My.Resources.Info_Valida
                Case 10 'Validación - Resultados
                    RTB_Info.Text = My.Resources.Info_ResultValid
                Case 11 'Visualizac - Generador
                    RTB_Info.Text = My.Resources.Info_Generacion
                Case 12 'Resultados generador
                    RTB_Info.Text = My.Resources.Info_ResultGenerac
            End Select
        End If

    End Sub

    Private Sub TreeView1_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles TreeView1.AfterLabelEdit

        Dim Nivel As Integer

        ' A blank label, or an edit that changed nothing, cancels the edit and restores the old
        ' text.
        If e.Label = vbNullString Then 'Lo ha dejado en blanco
            e.CancelEdit = True
        ElseIf e.Label.Length = 0 Then
            e.CancelEdit = True 'No se permite la edición y se restaura el valor anterior
        Else
            Nivel = TreeView1.SelectedNode.Level
            If Not e.Node.Tag Is Nothing Then
                ' The root node's name is kept in MW_DatosGenerales; every other node's name is in
                ' MW_Esquema, keyed by its Guid.
                If Nivel = 0 Then
                    _bdMash.AbrirBda()
                    _bdMash.InsertSql2("UPDATE MW_DatosGenerales SET MW_DatosGenerales.Nombre = '" & e.Label.Replace("'", "''") & "' WHERE (((MW_DatosGenerales.Id)='" & Guid.Empty.ToString() & "'));")
                    _bdMash.CerrarBda()
                Else
                    _bdMash.AbrirBda()
                    _bdMash.InsertSql2("UPDATE MW_Esquema SET MW_Esquema.Nombre_Nodo = '" & e.Label.Replace("'", "''") & "' WHERE (((MW_Esquema.Id_nodo)='" & e.Node.Tag.ToString & "'));")
                    _bdMash.CerrarBda()
                End If
            End If
        End If
    End Sub

    Private Sub BorrarElementoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BorrarElementoToolStripMenuItem.Click

        Dim nodoSeleccionado As TreeNode

        nodoSeleccionado = TreeView1.SelectedNode

        ' The root cannot be deleted; MouseUp shows no menu for it either.
        If nodoSeleccionado.Level = 0 Then
            MsgBox("No se puede eliminar este nodo.")
            Exit Sub
        End If

        If MsgBox("¿Desea borrar el elemento: '" & nodoSeleccionado.Text & "'?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then

            ' One open and close covers the whole recursive delete in BorrarNodosBaseDatos.
            _bdMash.AbrirBda()

            BorrarNodosBaseDatos(nodoSeleccionado)

            ' Level 1 nodes also have their own MW_DatosGenerales row, keyed by their Guid.
            If nodoSeleccionado.Level = 1 Then
                _bdMash.InsertSql2("DELETE MW_DatosGenerales.*, MW_DatosGenerales.Id FROM MW_DatosGenerales WHERE (((MW_DatosGenerales.Id)='" & nodoSeleccionado.Tag.ToString & "'));")
            End If

            _bdMash.CerrarBda()

            ' These lookups run before Remove() so that Parent is still set.
            Dim padreDir = _diccionarioRutas(CType(nodoSeleccionado.Parent.Tag, Guid))
            Dim directorioBorrar = _diccionarioRutas(CType(nodoSeleccionado.Tag, Guid))

            ' If a node has its own folder, the whole folder is deleted. If it shares its parent's
            ' folder, only subfolders are deleted, so the parent's files stay.
            If Not padreDir.Equals(directorioBorrar) Then
                IO.Directory.Delete(directorioBorrar, True)
            Else
                Dim arrayDirectorios = IO.Directory.GetDirectories(directorioBorrar).ToList
                For Each dirBorrar In arrayDirectorios
                    IO.Directory.Delete(dirBorrar, True)
                Next
            End If

            nodoSeleccionado.Remove()
        End If


    End Sub

    Private Sub TreeView1_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView1.MouseUp

        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim punto As Point
            punto = New Point(e.X, e.Y)    'Nodo sobre el que se clica

            '***** //Compruebo si existe o no un nodo en las coordenadas de este punto
            Dim ElNodo As TreeNode
            ElNodo = TreeView1.GetNodeAt(punto)

            If ElNodo Is Nothing Then                   'No hay nodo
                Exit Sub
            Else
                ' Right-clicking selects the node under the pointer, so the context menu acts on
                ' that node.
                TreeView1.SelectedNode = ElNodo         'Para que se vea seleccionado
            End If

            If ElNodo.Level = 0 Then Exit Sub

            ContextMenuStrip1.Show(TreeView1, punto)
        End If
    End Sub


End Class
End Namespace
