Imports System.IO

Namespace _2_Modulos
Public Class NormalizacionAnual
    Inherits System.Windows.Forms.UserControl

    Public Property VectNames As String()

#Region "Métodos del IMetodosInfo"

    Public Property MyControlGlobal As ControlGlobal

    Public Sub InfoDesdeBd()

        Dim MyDatatable As DataTable
        MyControlGlobal.BdMash.AbrirBda()
        MyDatatable = MyControlGlobal.BdMash.DtConsultaBd("SELECT MW_Esquema.* " & _
                              "FROM MW_Esquema WHERE (((MW_Esquema.Nivel)=4));", False)
        MyControlGlobal.BdMash.CerrarBda()

        Dim NodoSelec As TreeNode = Form1.TreeView1.SelectedNode

        Dim ResulNorm As TreeNode

        For Each _Row As DataRow In MyDatatable.Rows

            Dim _IdHijo As Guid = Guid.Parse(_Row("Id_nodo"))
            Dim _IdParent As Guid = Guid.Parse(_Row("Id_parent"))

            ' NodoSelec is read before the loop, so every row is matched against the original
            ' parent even though each match selects the new child node.
            If _IdParent = NodoSelec.Tag Then
                ' Opc_Cadena holds one entry per station in VectNames order, e.g.
                ' "1,4(7.2:0.5),5". Entry i fills row i, so VectNames must keep the order used
                ' when the string was saved.
                Dim Rango() As String = Split(_Row("Opc_Cadena"), ",")

                Dim FuncInd As String
                For i As Integer = 0 To Rango.Length - 1
                    Dim RangoInd() As String = Split(Rango(i), "(") 'Separa primera condición
                    FuncInd = RangoInd(0)
                    ' Rows are replaced by index, so this needs the "Ninguna" rows added in Load;
                    ' an index past the station count throws.
                    If FuncInd = "1" Then : LB_funciones.Items(i) = "Q^0.5"
                    ElseIf FuncInd = "2" Then : LB_funciones.Items(i) = "Ln(Q+1)"
                    ElseIf FuncInd = "3" Then : LB_funciones.Items(i) = "Ln(Ln(Q+1)+1)"
                    ElseIf FuncInd = "4" Then
                        Dim SegCond As String = RangoInd(1)
                        ' Drops the closing parenthesis: "7.2:0.5)" becomes "7.2:0.5", which is
                        ' then split into a and b.
                        SegCond = SegCond.Substring(0, SegCond.Length - 1)
                        Dim Parametros() As String = Split(SegCond, ":")
                        LB_funciones.Items(i) = "(Q-a)^b" & " (a:" & Parametros(0) & " b:" & Parametros(1) & ")"
                    ElseIf FuncInd = "5" Then : LB_funciones.Items(i) = "Q"
                    End If
                Next

                'se construyen los datos para el result
                Dim NuevaNormal As New ResultNormalizacion

                NuevaNormal.VectNames = VectNames
                NuevaNormal.Escala = "anual"
                NuevaNormal.Parent = Form1.SplitContainer1.Panel2
                NuevaNormal.Dock = DockStyle.Fill

                'Guarda result en el diccionario de controlglobal

                MyControlGlobal.DiccionarioControles.Add(_IdHijo, NuevaNormal)
                ' The result node maps to its parent's folder, where BT_Next writes the model
                ' files. Dictionary.Add throws on a duplicate key, so loading the same node twice
                ' fails.
                MyControlGlobal.DiccionarioRutas.Add(_IdHijo, MyControlGlobal.DiccionarioRutas.Item(NodoSelec.Tag))

                Dim ThisControlGlobal As New ControlGlobal(MyControlGlobal.DiccionarioRutas, MyControlGlobal.DiccionarioControles, _
                                                                                                        MyControlGlobal.BdMash)

                NuevaNormal.MyControlGlobal = ThisControlGlobal

                Me.Enabled = False

                ResulNorm = NodoSelec.Nodes.Add(_Row("Nombre_Nodo"))
                ResulNorm.Tag = _IdHijo
                ResulNorm.SelectedImageIndex = 9
                ResulNorm.ImageIndex = 8
                Form1.TreeView1.ExpandAll()
                Form1.TreeView1.SelectedNode = ResulNorm

                NuevaNormal.ResultNormMens_Load()
                NuevaNormal.InfoDesdeBd()

            End If
        Next

    End Sub

#End Region

    Private Sub NormalizacionAnual_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' One "Ninguna" row per station keeps LB_funciones index-aligned with LB_Estac and
        ' VectNames.
        For i As Integer = 0 To VectNames.Length - 1
            LB_Estac.Items.Add(VectNames(i))
        Next
        For i As Integer = 0 To VectNames.Length - 1
            LB_funciones.Items.Add("Ninguna")
        Next
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        'Se muestra los parámetro "a" y "b"
        'cuando se selecciona la función 4: [Q-a]^b
        If ComboBox1.SelectedItem = "(Q-a)^b" Then
            Label3.Visible = True : Label2.Visible = True
            TB_a.Visible = True : TB_b.Visible = True
        Else : Label3.Visible = False : Label2.Visible = False
            TB_a.Visible = False : TB_b.Visible = False
        End If
    End Sub

    Private Sub BT_Asignar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BT_Asignar.Click
        'Control de posibles errores
        If LB_Estac.SelectedItems.Count = 0 Then
            MsgBox("Debe seleccionar almenos una estación.")
            Exit Sub
        ElseIf ComboBox1.SelectedIndex = -1 Then
            MsgBox("Debe seleccionar alguna función")
            Exit Sub
        ElseIf ComboBox1.SelectedIndex = 3 Then
            ' Index 3 is "(Q-a)^b" in the designer's item order. a and b must be numbers; they are
            ' kept with a decimal point, so the item and the saved string split as BT_Next expects.
            If Not IsNumeric(TB_a.Text) Or Not IsNumeric(TB_b.Text) Then
                MsgBox("Falta información de los parámetros 'a' o 'b' en alguno de los meses.")
                Exit Sub
            End If
        End If
        'Asignación de funciones
        Dim selInd As Integer
        For i As Integer = 0 To LB_Estac.SelectedItems.Count - 1
            For j As Integer = 0 To LB_Estac.Items.Count - 1
                ' The match is by value, so with duplicate station names every selection resolves
                ' to the first one.
                If LB_Estac.SelectedItems(i) = LB_Estac.Items(j) Then
                    selInd = j : Exit For
                End If
            Next
            If ComboBox1.SelectedIndex = 3 Then 'Función [Q-a]^b
                LB_funciones.Items(selInd) = ComboBox1.SelectedItem & " (a:" & CDbl(TB_a.Text).ToString(Globalization.CultureInfo.InvariantCulture) & " b:" & CDbl(TB_b.Text).ToString(Globalization.CultureInfo.InvariantCulture) & ")"
            Else : LB_funciones.Items(selInd) = ComboBox1.SelectedItem
            End If
        Next
    End Sub

    Private Sub BT_Next_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BT_Next.Click
        ' Column 0 holds the function code, column 1 holds a and column 2 holds b. Stations
        ' without function 4 get a = 0 and b = 1, for which (Q-a)^b equals Q.
        Dim FunNorm(VectNames.Length - 1, 2) As String
        Dim Fnormales As String = String.Empty
        'Se codifican las funciones de acuerdo al files de entrada
        For i As Integer = 0 To LB_funciones.Items.Count - 1
            ' One unassigned station aborts the run before any file is written.
            If LB_funciones.Items(i) = "Ninguna" Then
                MsgBox("Hay alguna estación a la que no se le ha asignado una función. No se puede continuar.")
                Exit Sub
            Else
                ' Items look like "(Q-a)^b (a:7.2 b:0.5)", so the first space-separated token is
                ' the function name; a and b are numbers with no space, as BT_Asignar writes them.
                Dim FuncInd As String : FuncInd = Split(LB_funciones.Items(i), " ")(0) 'primera parte del listbox: la función
                Select Case FuncInd
                    Case "Q^0.5"
                        FunNorm(i, 0) = 1 : Fnormales += "1,"
                    Case "Ln(Q+1)"
                        FunNorm(i, 0) = 2 : Fnormales += "2,"
                    Case "Ln(Ln(Q+1)+1)"
                        FunNorm(i, 0) = 3 : Fnormales += "3,"
                    Case "(Q-a)^b"
                        ' No comma here because "(a:b)," is appended below. Three stations give
                        ' "1,4(7.2:0.5),5," before the trailing comma is trimmed.
                        FunNorm(i, 0) = 4 : Fnormales += "4"
                    Case "Q"
                        FunNorm(i, 0) = 5 : Fnormales += "5,"
                End Select
                'Se guardan los parámetros "a" y "b" de la [Q-a]^b
                If FunNorm(i, 0) = 4 Then
                    ' Token 1 is "(a:7.2", giving "7.2"; token 2 is "b:0.5)", giving "0.5" once
                    ' the closing parenthesis is cut off.
                    FuncInd = Split(LB_funciones.Items(i), " ")(1)
                    FuncInd = Split(FuncInd, ":")(1)
                    FunNorm(i, 1) = FuncInd
                    Fnormales += "(" & FuncInd & ":"
                    FuncInd = Split(LB_funciones.Items(i), " ")(2)
                    FuncInd = Split(FuncInd, ":")(1)
                    FuncInd = Split(FuncInd, ")")(0)
                    FunNorm(i, 2) = FuncInd
                    Fnormales += FuncInd & "),"
                Else : FunNorm(i, 1) = "0" : FunNorm(i, 2) = "1" 'Valores dummys para la Q
                End If
            End If
        Next
        'Quita la última coma
        Fnormales = Fnormales.TrimEnd(",")
        'Declaración de directorios
        '-----------------------------------------------------------------------------------------------------
        Dim NodoSel As TreeNode = Form1.TreeView1.SelectedNode
        Dim Ruta As String

        Ruta = MyControlGlobal.DiccionarioRutas.Item(NodoSel.Tag)

        If Not Directory.Exists(Ruta) Then
            Directory.CreateDirectory(Ruta)
        End If

        Try
            ' caudalea.dat comes from the grandparent node's folder. File.Copy does not overwrite,
            ' so on a rerun the existing copy is kept and the exception is ignored, as is any
            ' other copy failure.
            File.Copy(System.IO.Path.Combine(MyControlGlobal.DiccionarioRutas.Item(NodoSel.Parent.Parent.Tag), "caudalea.dat"), _
                                    System.IO.Path.Combine(Ruta, "caudalea.dat"))
        Catch ex As Exception

        End Try

        Try
            ' False overwrites mash.dat on every run. If the write fails, the method returns
            ' without running the model.
            Using SW As New StreamWriter(Path.Combine(Ruta, "mash.dat"), False, System.Text.Encoding.Default)
                SW.WriteLine("2A")
                SW.Close()
            End Using
        Catch ex As Exception
            Exit Sub
        End Try

        Try
            ' Preparar datos del archivo Normalia.dat
            'FN: Funciones de normalización : Indicativo del tipo de transformación
            '1)  X=Q**0.5
            '2)  X=Ln(Q+1)
            '3)  X=Ln[Ln(Q+1)+1]
            '4)  X=(Q-a)**b
            '5)  X=Q (No se hace normalización)
            '*************************************************************
            'ESTACIÓN   FUN.NORM
            '"40017020" 1
            '"40017050" 2
            '"40017610" 1
            '*************************************************************
            'PARÁMETROS a Y b DE LA NORMALIZACIÓN POTENCIAL (4)
            'ESTACIÓN   a    b
            '"40017020" 0.0  1.0
            '"40017050" 7.2  0.5
            '"40017610" 9.2  0.2
            Using SW As New StreamWriter(Path.Combine(Ruta, "Normalia.dat"), False, System.Text.Encoding.Default)
                SW.WriteLine("Funciones de normalización (FN) disponibles:")
                SW.WriteLine("1)  X=Q**0.5")
                SW.WriteLine("2)  X=Ln(Q+1)")
                SW.WriteLine("3)  X=Ln[Ln(Q+1)+1]")
                SW.WriteLine("4)  X=(Q-a)**b")
                SW.WriteLine("5)  X=Q (No se hace normalización)")
                SW.WriteLine("*************************************************************")
                SW.WriteLine("ESTACIÓN" & vbTab & "FUN.NORM")
                For i As Integer = 0 To VectNames.Length - 1
                    SW.WriteLine("""" & VectNames(i) & """" & vbTab & FunNorm(i, 0))
                Next
                SW.WriteLine("*************************************************************")
                SW.WriteLine("PARÁMETROS a Y b DE LA NORMALIZACIÓN POTENCIAL (4)")
                SW.WriteLine("ESTACIÓN" & vbTab & "a" & vbTab & "b")
                For i As Integer = 0 To VectNames.Length - 1
                    SW.WriteLine("""" & VectNames(i) & """" & vbTab & FunNorm(i, 1) & vbTab & FunNorm(i, 2))
                Next
                SW.Close()
            End Using
        Catch ex As Exception
            Exit Sub
        End Try

        ' mash.exe runs with the result folder as working directory, and the previous directory is
        ' restored afterwards. Shell waits at most 30000 ms; if the model is still running then,
        ' the click ends without a result.
        Dim CurDir As String = Directory.GetCurrentDirectory

        ' Establecer el directorio temporal
        Directory.SetCurrentDirectory(Ruta)

        ' Ejecutar el proceso shell y esperar
        Dim IdMash As Integer = Shell("""" & Application.StartupPath & "\mash.exe" & """", AppWinStyle.Hide, True, 30000)

        Directory.SetCurrentDirectory(CurDir)
        If IdMash <> 0 Then
            MsgBox("El programa de cálculo MASH.EXE no ha terminado en 30 segundos.")
            Exit Sub
        End If

        Dim NuevaNormal As New ResultNormalizacion

        '-----------------------------------------------------------------------------------------------------
        'se construyen los datos para el result
        NuevaNormal.VectNames = VectNames
        NuevaNormal.Escala = "anual"
        NuevaNormal.Parent = Form1.SplitContainer1.Panel2
        NuevaNormal.Dock = DockStyle.Fill

        'Aquí definimos el Id que daremos al
        'reusult y actualizamos el diccionario
        '-----------------------------------------------------------------------------------------------------
        Dim _Guid As Guid = Guid.NewGuid

        'Guardamos resultados y control global en el diccionario

        MyControlGlobal.DiccionarioControles.Add(_Guid, NuevaNormal)
        MyControlGlobal.DiccionarioRutas.Add(_Guid, Ruta)


        Dim ThisControlGlobal As New ControlGlobal(MyControlGlobal.DiccionarioRutas, MyControlGlobal.DiccionarioControles, _
                                                                                                MyControlGlobal.BdMash)

        NuevaNormal.MyControlGlobal = ThisControlGlobal

        'Introducimos Dato en la  base de datos

        MyControlGlobal.BdMash.AbrirBda()

        Dim SqlInsert As String = "INSERT INTO MW_Esquema(Id_nodo, Id_Parent, Nivel, Opc_Indice, Opc_Cadena, Nombre_Nodo) VALUES "
        ' Single quotes in Fnormales are doubled for the SQL literal. The name uses Nodes.Count +
        ' 1 before the tree node is added, so it matches the label below.
        SqlInsert += "('" + _Guid.ToString + "','" + NodoSel.Tag.ToString + "', 4, 1, '" + Fnormales.Replace("'", "''") + "', 'Resultados Norm. " + CStr(NodoSel.Nodes.Count + 1) + "'" + ")"

        MyControlGlobal.BdMash.InsertSql2(SqlInsert)

        MyControlGlobal.BdMash.CerrarBda()


        ' The assignment panel stays disabled once a result node exists.
        Me.Enabled = False
        ' Count is read before Add, giving the same number as the name stored in the database.
        Dim ResulNorm = NodoSel.Nodes.Add("Resultados Norm. " + CStr(NodoSel.Nodes.Count + 1))
        ResulNorm.Tag = _Guid
        ResulNorm.SelectedImageIndex = 9
        ResulNorm.ImageIndex = 8
        Form1.TreeView1.ExpandAll()
        Form1.TreeView1.SelectedNode = ResulNorm

        'Carga las series generadas en datagrid view
        NuevaNormal.ResultNormMens_Load()

    End Sub
    
End Class
End Namespace
