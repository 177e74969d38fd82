Imports System.IO.Compression
Imports System.Text
Imports MASHwin2_0._2_Modulos

''' <summary>
''' Trabajos del proyecto: arranque, proyecto nuevo, apertura, selección de series, renombrar y
''' borrar nodos, y exportación a Excel de una pantalla de resultados.
''' </summary>
Public Class PruebasProyecto

    <Fact>
    Public Sub ArrancaConElTextoDeInicio()
        Dim f = Arranca()
        Assert.Equal(MASHwin2_0.My.Resources.Info_Inicio, f.RTB_Info.Text)
        ' The second check keeps the equality from passing when both the resource and the info box
        ' are empty.
        Assert.False(String.IsNullOrEmpty(f.RTB_Info.Text))
    End Sub

    <Fact>
    Public Sub NuevoProyectoCreaCarpetaBaseDeDatosYRecortaLasAportaciones()
        Dim trabajo = CarpetaNueva()
        ' The source gets three series. The later count shows it has 5 header lines plus 38 data
        ' rows, two more than the three full years kept in the project copy.
        Dim aport = EscribeAportaciones(trabajo, {"Rio A", "Rio B", "Rio C"}, 3)
        Arranca()
        ' The dialog is filled with the name Demo, the work folder and the source file. It must
        ' create a folder named after the project that holds Demo.msw and a copy of the series.
        Dim textos = ConDialogos(Sub() Principal.NuevoProyectoToolStripMenuItem.PerformClick(), Proyecto("Demo", trabajo, aport))

        Dim carpeta = Path.Combine(trabajo, "Demo")
        Dim msw = Path.Combine(carpeta, "Demo.msw")
        Assert.True(File.Exists(msw))
        Dim datos = Consulta(msw, "SELECT Nombre, Arch_estaciones FROM MW_DatosGenerales WHERE Id='" & Guid.Empty.ToString & "'")
        Assert.Equal("Demo", datos.Rows(0)("Nombre"))
        ' Arch_estaciones stores only the file name of the copy inside the project folder, not the
        ' path of the source.
        Assert.Equal("aportaciones.txt", datos.Rows(0)("Arch_estaciones"))
        ' CompruebaVersionMashwin deja la versión 2.1 y MW_Esquema con Id_parent.
        Assert.Equal(2.1, CDbl(Consulta(msw, "SELECT Version FROM Modelos WHERE CodModelo=12").Rows(0)(0)), 3)
        Assert.True(Consulta(msw, "SELECT * FROM MW_Esquema").Columns.Contains("Id_parent"))

        ' La copia del proyecto va de octubre a septiembre; el original queda igual.
        Assert.Contains(textos, Function(t) t.StartsWith("Borrados registros"))
        ' The text is read with Encoding.Default and its trailing newline is trimmed, so Split
        ' gives no empty last element. Index 5 is the first data row after five header lines, and
        ' column 1 is the month.
        Dim lineas = Split(File.ReadAllText(Path.Combine(carpeta, "aportaciones.txt"), Encoding.Default).TrimEnd(vbCr, vbLf), vbCrLf)
        ' 41 = 5 header lines + 36 months. The copy is cut to three whole years that run from
        ' month 10 to month 9.
        Assert.Equal(5 + 36, lineas.Length)
        Assert.Equal("10", lineas(5).Split(vbTab)(1))
        Assert.Equal("9", lineas.Last.Split(vbTab)(1))
        ' The source keeps all of its rows, so only the copy is trimmed.
        Assert.Equal(5 + 38, File.ReadAllLines(aport).Length)

        ' After creation the series selection lists the station names in source order, and the
        ' tree holds only the root at level 0.
        Dim sel = Pantalla(Of SeleccionSeries)()
        Assert.Equal({"Rio A", "Rio B", "Rio C"}, sel.CLB_Series.Items.Cast(Of String).ToArray)
        Assert.Equal("0 Demo", Arbol().Single)
    End Sub

    <Fact>
    Public Sub NuevoProyectoSinNombreSeRechaza()
        Dim trabajo = CarpetaNueva()
        Dim aport = EscribeAportaciones(trabajo, {"S1"}, 1)
        Arranca()
        ' This closes the form instead of filling it a second time, so the flow ends right after
        ' the rejection.
        Dim cancela As Action(Of Form) = Sub(f) f.Close()
        Dim textos = ConDialogos(Sub() Principal.NuevoProyectoToolStripMenuItem.PerformClick(),
                                 Proyecto("", trabajo, aport), Nothing, cancela)
        ' The rejection is the second captured text. No folder is created, the tree stays empty
        ' and the start text remains.
        Assert.Equal("Es obligatorio indicar un nombre para el proyecto.", textos(1))
        Assert.Empty(Directory.GetDirectories(trabajo))
        Assert.Equal(0, Principal.TreeView1.Nodes.Count)
        Assert.Equal(MASHwin2_0.My.Resources.Info_Inicio, Principal.RTB_Info.Text)
    End Sub

    <Fact>
    Public Sub SeleccionarSeriesEscribeCaudalemYAnadeOpcion()
        Dim carpeta = CreaProyecto("Sel")
        ' Sin ninguna marcada se rechaza.
        Dim textos = ConDialogos(Sub() SeleccionaSeries())
        ' With no station ticked the only message is the rejection, and no branch folder appears.
        Assert.Equal({"Es necesario seleccionar al menos una estación."}, textos)
        Assert.False(Directory.Exists(Path.Combine(carpeta, "Rama1")))

        ' Ticking items 0 and 2 (S1 and S3) adds the level-1 node "Opc. Modelación 1" and writes
        ' Rama1/caudalem.dat.
        ConDialogos(Sub() SeleccionaSeries(0, 2))
        Assert.Equal({"0 Sel", "1 Opc. Modelación 1"}, Arbol())
        Dim caudalem = File.ReadAllText(Path.Combine(carpeta, "Rama1", "caudalem.dat"), Encoding.Default)
        Dim lineas = Split(caudalem.TrimEnd(vbCr, vbLf), vbCrLf)
        Assert.Equal("2", lineas(3))
        Assert.Equal("""AÑO""" & vbTab & """MES""" & vbTab & """S1""" & vbTab & """S3""", lineas(4))
        Dim origen = File.ReadAllLines(Path.Combine(carpeta, "aportaciones.txt"), Encoding.Default)(5).Split(vbTab)
        Dim fila = lineas(5).Split(vbTab)
        ' A row keeps the year and month text but passes each value through CDbl and then CStr.
        ' Source column 2 is S1 and column 4 is S3, so S2 in column 3 is left out.
        Assert.Equal({origen(0), origen(1), CStr(CDbl(origen(2))), CStr(CDbl(origen(4)))}, fila)
        Assert.Equal(5 + 36, lineas.Length)
        Dim esquema = Consulta(Path.Combine(carpeta, "Sel.msw"), "SELECT Nivel, Opc_Cadena, Nombre_Nodo FROM MW_Esquema")
        ' Opc_Cadena stores the chosen indices as a comma list, here "0,2", and this list is what
        ' reopening reads back.
        Assert.Equal("0,2", esquema.Rows(0)("Opc_Cadena"))

        ' Las líneas en blanco de más al final no dan filas; un valor que no es un número, o un
        ' archivo sin datos, se rechazan con su mensaje.
        Dim trabajo = CarpetaNueva()
        Dim aport = EscribeAportaciones(trabajo, {"S1", "S2"}, 3)
        ' Two extra blank lines at the end of the source must not become empty rows in
        ' caudalem.dat.
        File.AppendAllText(aport, vbCrLf & vbCrLf, Encoding.Default)
        Arranca()
        ConDialogos(Sub() Principal.NuevoProyectoToolStripMenuItem.PerformClick(), Proyecto("Blancos", trabajo, aport))
        ConDialogos(Sub() SeleccionaSeries(0))
        ' The text is split on vbLf because it is not split on CRLF here. The count is still 5 +
        ' 36.
        Assert.Equal(5 + 36, File.ReadAllText(Path.Combine(trabajo, "Blancos", "Rama1", "caudalem.dat")).TrimEnd(vbCr, vbLf).Split(vbLf).Length)
        Dim copia = Path.Combine(trabajo, "Blancos", "aportaciones.txt")
        Dim filas = Split(File.ReadAllText(copia, Encoding.Default), vbCrLf)
        ' Row 9 of the project copy gets "n/d" as its last value. After reopening, the Next button
        ' of the series selection stays disabled.
        filas(9) = filas(9).Substring(0, filas(9).LastIndexOf(vbTab)) & vbTab & "n/d"
        File.WriteAllText(copia, String.Join(vbCrLf, filas), Encoding.Default)
        AbreProyecto(Path.Combine(trabajo, "Blancos", "Blancos.msw"))
        Principal.TreeView1.SelectedNode = Principal.TreeView1.Nodes(0)
        Assert.False(Pantalla(Of SeleccionSeries)().BT_Next.Enabled)
        ' A source with only a title line and no data is rejected at creation with two messages,
        ' after the first captured text.
        File.WriteAllText(aport, "Aportaciones" & vbCrLf, Encoding.Default)
        Arranca()
        textos = ConDialogos(Sub() Principal.NuevoProyectoToolStripMenuItem.PerformClick(), Proyecto("Corto", trabajo, aport))
        Assert.Equal({"Error en el archivo de aportaciones. Formato incorrecto.", "El archivo seleccionado no tiene el formato correcto."}, textos.Skip(1))
        Assert.False(Pantalla(Of SeleccionSeries)().BT_Next.Enabled)
    End Sub

    <Fact>
    Public Sub AbrirProyectoReconstruyeElArbol()
        Dim carpeta = CreaProyecto("Abrir")
        ' The first branch keeps only S2 and the second keeps all three stations.
        ConDialogos(Sub() SeleccionaSeries(1))
        ConDialogos(Sub() SeleccionaSeries(0, 1, 2))
        Dim antes = Arbol()

        AbreProyecto(Path.Combine(carpeta, "Abrir.msw"))
        Assert.Equal(antes, Arbol())
        ' Each branch shows its own stored selection: three stations for child 1 and only S2 for
        ' child 0.
        Principal.TreeView1.SelectedNode = Principal.TreeView1.Nodes(0).Nodes(1)
        Assert.Equal(3, Pantalla(Of OpModelacion)().LB_Estac.Items.Count)
        Principal.TreeView1.SelectedNode = Principal.TreeView1.Nodes(0).Nodes(0)
        Assert.Equal({"S2"}, Pantalla(Of OpModelacion)().LB_Estac.Items.Cast(Of String).ToArray)
    End Sub

    <Fact>
    Public Sub RenombrarYBorrarNodosQuedanEnLaBaseDeDatos()
        Dim carpeta = CreaProyecto("Nodos")
        Dim msw = Path.Combine(carpeta, "Nodos.msw")
        ConDialogos(Sub() SeleccionaSeries(0))
        ' This leaves a results node under the first branch, which is the first node deleted
        ' below.
        Estadisticos(False)
        ConDialogos(Sub() SeleccionaSeries(1))
        Dim tv = Principal.TreeView1

        Renombra(tv.Nodes(0).Nodes(1), "Cuenca alta")
        ' The apostrophe in the new name must reach the database unchanged.
        Renombra(tv.Nodes(0), "Proyecto 'Nodos'")
        ' A node's Tag holds the Id_nodo of its MW_Esquema row.
        Assert.Equal("Cuenca alta", Consulta(msw, "SELECT Nombre_Nodo FROM MW_Esquema WHERE Id_nodo='" & tv.Nodes(0).Nodes(1).Tag.ToString & "'").Rows(0)(0))
        Assert.Equal("Proyecto 'Nodos'", Consulta(msw, "SELECT Nombre FROM MW_DatosGenerales WHERE Id='" & Guid.Empty.ToString & "'").Rows(0)(0))

        ' Borrar sale del árbol con sus hijos. Los resultados, que comparten la carpeta de su
        ' padre, no se la llevan; la rama se lleva sus filas y su carpeta.
        Dim borra = Sub(nodo As TreeNode)
                        tv.SelectedNode = nodo
                        ConDialogos(Sub() Principal.BorrarElementoToolStripMenuItem.PerformClick(), Si)
                    End Sub
        borra(tv.Nodes(0).Nodes(0).Nodes(0))
        Assert.Equal({"0 Proyecto 'Nodos'", "1 Opc. Modelación 1", "1 Cuenca alta"}, Arbol())
        Assert.True(File.Exists(Path.Combine(carpeta, "Rama1", "caudalem.dat")))
        ' The Id is read before deletion, because the node leaves the tree afterwards.
        Dim id1 = tv.Nodes(0).Nodes(0).Tag.ToString
        borra(tv.Nodes(0).Nodes(0))
        Assert.Equal({"0 Proyecto 'Nodos'", "1 Cuenca alta"}, Arbol())
        Assert.False(Directory.Exists(Path.Combine(carpeta, "Rama1")))
        Assert.True(Directory.Exists(Path.Combine(carpeta, "Rama2")))
        ' The branch's MW_DatosGenerales row goes with it, and only one MW_Esquema row remains.
        Assert.Equal(0, Consulta(msw, "SELECT * FROM MW_DatosGenerales WHERE Id='" & id1 & "'").Rows.Count)
        Assert.Equal(1, Consulta(msw, "SELECT * FROM MW_Esquema").Rows.Count)
        tv.SelectedNode = tv.Nodes(0).Nodes(0)
        ' The remaining branch, now at index 0, still shows S2, so deleting its sibling did not
        ' touch its stored selection.
        Assert.Equal({"S2"}, Pantalla(Of OpModelacion)().LB_Estac.Items.Cast(Of String))

        ' Una rama nueva toma la primera carpeta libre, no la de la que queda.
        Dim caudalem2 = File.ReadAllText(Path.Combine(carpeta, "Rama2", "caudalem.dat"))
        ' Selecting S3 makes a new branch. Rama1 is free again and is reused, and Rama2's file
        ' stays exactly the same.
        ConDialogos(Sub() SeleccionaSeries(2))
        Assert.Equal(caudalem2, File.ReadAllText(Path.Combine(carpeta, "Rama2", "caudalem.dat")))
        Assert.Contains("""S3""", File.ReadAllText(Path.Combine(carpeta, "Rama1", "caudalem.dat")))

        ' La raíz no se borra.
        tv.SelectedNode = tv.Nodes(0)
        ' Deleting the root gives only the refusal message.
        Assert.Equal({"No se puede eliminar este nodo."}, ConDialogos(Sub() Principal.BorrarElementoToolStripMenuItem.PerformClick()))

        AbreProyecto(msw)
        ' After reopening, the new branch shows as "Opc. Modelación 2", listed after "Cuenca
        ' alta".
        Assert.Equal({"0 Proyecto 'Nodos'", "1 Cuenca alta", "1 Opc. Modelación 2"}, Arbol())
    End Sub

    <Fact>
    Public Sub ExportarAExcelGuardaUnaHojaPorInforme()
        Dim carpeta = CreaProyecto("Excel")
        Dim msw = Path.Combine(carpeta, "Excel.msw")
        ConDialogos(Sub() SeleccionaSeries(0, 1))
        ' Un nodo de resultados de estadísticos guardado, que se reconstruye al abrir el proyecto.
        Dim bd As New MASHwin2_0._1_Principal.EditorBda(msw, 0)
        bd.AbrirBda()
        ' InsertSql2 binds the two ? marks in order: a new node Id, then the Tag of the first
        ' branch as parent, at level 2.
        bd.InsertSql2("INSERT INTO MW_Esquema(Id_nodo, Id_Parent, Nivel, Opc_Indice, Opc_Cadena, Nombre_Nodo) VALUES (?, ?, 2, 0, '', 'Resultados Est. 1')",
                      Guid.NewGuid.ToString, Principal.TreeView1.Nodes(0).Nodes(0).Tag.ToString)
        bd.CerrarBda()
        ' Each of the two .res files in the branch folder is expected to become one worksheet. The
        ' first supplies the text shown on the results screen.
        File.WriteAllText(Path.Combine(carpeta, "Rama1", "Estqmhis.res"), "ESTADISTICOS" & vbCrLf & "OCT" & vbTab & "12.5" & vbTab & "3.25" & vbCrLf, Encoding.Default)
        File.WriteAllText(Path.Combine(carpeta, "Rama1", "Atcqmhis.res"), "CORRELOGRAMA" & vbCrLf & "1" & vbTab & "0.5" & vbCrLf, Encoding.Default)

        AbreProyecto(msw)
        Assert.Equal({"0 Excel", "1 Opc. Modelación 1", "2 Resultados Est. 1"}, Arbol())
        Dim res = Pantalla(Of ResultEstadisticos)()
        Assert.StartsWith("ESTADISTICOS", res.RichTextBox1.Text)
        ' Un libro que no se puede guardar se avisa, y el intento siguiente lo guarda.
        Dim destino = Path.Combine(carpeta, "Rama1", "Result_Estadísticos.xlsx")
        ' A folder with the workbook's name blocks the save and yields exactly one message.
        ' Removing it lets the second click save the workbook.
        Directory.CreateDirectory(destino)
        Assert.Single(ConDialogos(Sub() res.BT_Excel.PerformClick()))
        Directory.Delete(destino)
        Dim textos = ConDialogos(Sub() res.BT_Excel.PerformClick())

        ' The .xlsx is a zip. workbook.xml must name sheets after both .res files, and exactly two
        ' worksheet parts must exist.
        Dim libro = Directory.GetFiles(Path.Combine(carpeta, "Rama1"), "*.xlsx").Single
        Using zip As New ZipArchive(File.OpenRead(libro))
            Dim hojas = New StreamReader(zip.GetEntry("xl/workbook.xml").Open).ReadToEnd
            Assert.Contains("Estqmhis.res", hojas)
            Assert.Contains("Atcqmhis.res", hojas)
            Assert.Equal(2, zip.Entries.Where(Function(e) e.FullName.StartsWith("xl/worksheets/")).Count)
            ' The cell XML of both sheets is joined, so a value from either file can be found in
            ' one search.
            Dim celdas = String.Join("", zip.Entries.Where(Function(e) e.FullName.StartsWith("xl/worksheets/")).Select(Function(e) New StreamReader(e.Open).ReadToEnd))
            Assert.Contains("12.5", celdas)
            Assert.Contains("CORRELOGRAMA", celdas)
        End Using
        ' The successful save shows at most one message.
        Assert.True(textos.Count <= 1)
    End Sub

End Class
