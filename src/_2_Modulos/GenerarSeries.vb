' Sets up a form where the user enters starting values for each named series and the lengths of
' the synthetic series, then writes those inputs to a tab-separated text file. On load, a support
' table of names and one or two numeric columns is bound to the grid. Its headers and default
' lengths follow Escala ("mensual" or otherwise) and ModeloArma (1, 2 or 3). The load handler must
' run before DatosIni, since it creates the table columns that the writer reads. For model 2, the
' second value is editable only in rows listed by a database lookup, or in every row if no list
' was read.
Imports System.IO
Imports MASHControlBasico

Namespace _2_Modulos
Public Class GenerarSeries

    'Declaraciones iniciales del procedimiento para generar series 
    Public Property VectNames() As String()
    'Objeto con las variables globales
    Public Property MyControlGlobal() As ControlGlobal
    'Tipo de escala: testa si es desagregación, mensual o anual.
    Public Property Escala() As String = ""

#Region "Declaraciones"
    ''' <summary>
    ''' Backing store for DG_Caudales: column 0 holds the names from VectNames, column 1 the first
    ''' starting value, and column 2 exists only when ModeloArma is 2.
    ''' </summary>
    Private ReadOnly _apotable As New DataTable
    Public Property DesEspacial As Integer
    ''' <summary>
    ''' Selects the column layout and the output format: 1 and 3 use one starting value per row, 2
    ''' uses two.
    ''' </summary>
    Public Property ModeloArma As Integer
    Public Sub InfoDesdeBd()

    End Sub
    ''' <summary>
    ''' Writes a first line of settings from the text boxes, then one line per table row with its
    ''' starting values; any existing file at ruta is overwritten.
    ''' </summary>
    Private Sub DatosIni(ByVal ruta As String)
        Try
            Using writer As New StreamWriter(ruta, False, System.Text.Encoding.Default)

                'Datos iniciales
                Select Case Escala
                    ' Only the exact lowercase "anual" drops the month field, giving four fields
                    ' instead of five. With the yearly load defaults this line holds the series
                    ' count, the year, 4 and 1.
                    Case "anual"
                        writer.WriteLine(TB_NumSeries.Text & vbTab & TB_Anyo.Text & vbTab & TB_LonSeries.Text & vbTab & TB_LongCalen.Text)
                    Case Else
                        writer.WriteLine(TB_NumSeries.Text & vbTab & TB_Anyo.Text & vbTab & TB_mes.Text & vbTab & TB_LonSeries.Text & vbTab & TB_LongCalen.Text)
                End Select

                Select Case ModeloArma
                    Case 1
                        For m = 0 To _apotable.Rows.Count - 1
                            writer.WriteLine(_apotable.Rows(m).Item(1)) 'Todos los meses/años el mismo
                        Next
                    ' Reads Item(2), which relies on the Value2 column that the load handler adds
                    ' only when ModeloArma is 2.
                    Case 2
                        For m = 0 To _apotable.Rows.Count - 1
                            writer.WriteLine(_apotable.Rows(m).Item(1) & vbTab & _apotable.Rows(m).Item(2)) 'Todos los meses/años el mismo
                        Next
                    Case 3
                        For m = 0 To _apotable.Rows.Count - 1
                            writer.WriteLine(_apotable.Rows(m).Item(1)) 'Todos los meses/años el mismo
                        Next
                End Select
                Select Case Escala
                    Case "Desag"

                End Select
                writer.Close()
            End Using
        Catch ex As Exception
        End Try

    End Sub
    Private Sub DatosGenMens(ByVal ruta As String)

    End Sub

#End Region

#Region "Datos para Generar"

    ''' <summary>
    ''' Columns are added to _apotable before binding so the grid builds matching columns; Value2 is
    ''' added later, so grid column 2 exists only after that step.
    ''' </summary>
    Private Sub GenerarSeries_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Habilitar grupo de desagregación temporal
        If Escala <> "desag" Then GB_DesTemporal.Enabled = False
        'Creamos tabla de apoyo
        _apotable.Columns.Add("Name", Type.GetType("System.String"))
        _apotable.Columns.Add("Value1", Type.GetType("System.Double"))
        DG_Caudales.DataSource = _apotable
        DG_Caudales.Columns(0).ReadOnly = True
        DG_Caudales.RowHeadersVisible = False
        DG_Caudales.Columns(0).HeaderText = "Nombre"
        Select Case Escala
            Case "mensual"
                Select Case ModeloArma
                    Case 1
                        DG_Caudales.Columns(1).HeaderText = "mes 0, AR(1)"
                    Case 2
                        DG_Caudales.Columns(1).HeaderText = "mes 0, AR(2)"
                    Case 3
                        DG_Caudales.Columns(1).HeaderText = "mes 0, ARMA(1,1)"
                End Select
            Case Else
                Select Case ModeloArma
                    Case 1
                        DG_Caudales.Columns(1).HeaderText = "año 0, AR(1)"
                    Case 2
                        DG_Caudales.Columns(1).HeaderText = "año 0, AR(2)"
                    Case 3
                        DG_Caudales.Columns(1).HeaderText = "año 0, ARMA(1,1)"
                End Select
        End Select

        ' Any scale other than "mensual" gets the yearly labels and defaults, including the
        ' disaggregation case.
        If Escala = "mensual" Then
            Me.Label2.Text = "Longitud de cada serie sintética de aportaciones (en meses):"
            Me.Label3.Text = "Longitud del periodo de calentamiento (en meses):"
            Me.TB_LonSeries.Text = 48
            Me.TB_LongCalen.Text = 12
        Else
            Me.Label2.Text = "Longitud de cada serie sintética de aportaciones (en años):"
            Me.Label3.Text = "Longitud del periodo de calentamiento (en años):"
            Me.TB_LonSeries.Text = 4
            Me.TB_LongCalen.Text = 1
        End If

        If ModeloArma = 2 Then
            _apotable.Columns.Add("Value2", Type.GetType("System.Double"))
            If Me.Escala = "mensual" Then
                Me.DG_Caudales.Columns(2).HeaderText = "mes -1, AR(2)"
            Else
                Me.DG_Caudales.Columns(2).HeaderText = "año -1, AR(2)"
            End If

            ' Column 2 starts read-only and grey; the CellFormatting handler unlocks individual
            ' cells.
            DG_Caudales.Columns(2).ReadOnly = True
            DG_Caudales.Columns(2).DefaultCellStyle.BackColor = Color.LightGray

        End If

        ' One row per name, filled by index, so the order of VectNames fixes both the row order
        ' and the meaning of the row numbers held in _vectAuz.
        For n = 0 To Me.VectNames.Length - 1
            Me._apotable.Rows.Add()
            Me._apotable.Rows(n).Item("Name") = Me.VectNames(n)
        Next

        ' When DesEspacial is 1, reads a comma-separated string from MW_Esquema for the node three
        ' levels above the tree selection, doubling any single quotes in its tag before building
        ' the query.
        If Me.DesEspacial = 1 Then
            Dim aportnode = Form1.TreeView1.SelectedNode

            MyControlGlobal.BdMash.AbrirBda()
            Dim strecuperada As String = MyControlGlobal.BdMash.StConsultaBd("SELECT MW_Esquema.Opc_Cadena, MW_Esquema.Id_nodo FROM MW_Esquema WHERE (((MW_Esquema.Id_nodo)='" & Replace(CStr(aportnode.Parent.Parent.Parent.Tag), "'", "''") & "'));", False)
            MyControlGlobal.BdMash.CerrarBda()

            ' The fourth comma-separated field is split on spaces into 1-based row numbers.
            Dim valsstr As String() = strecuperada.Split(",")
            _vectAuz = Strings.Split(valsstr(3))

        End If


        'Formato
        DG_Caudales.ColumnHeadersDefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DG_Caudales.DefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DG_Caudales.RowHeadersDefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))

    End Sub
    ''' <summary>
    ''' Row numbers, as text, whose second starting value may be edited; Nothing means every row may
    ''' be edited.
    ''' </summary>
    Private _vectAuz As String()
    ''' <summary>
    ''' Runs each time a cell is formatted for display, so the unlock is reapplied whenever a column
    ''' 2 cell is drawn.
    ''' </summary>
    Private Sub DG_Caudales_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG_Caudales.CellFormatting
        If ModeloArma = 2 Then 'Dos valores de partida
            If e.ColumnIndex = 2 Then
                If _vectAuz IsNot Nothing Then
                    For m = 0 To _vectAuz.Length - 1
                        ' Converts the 1-based entry to a grid row index: an entry "3" unlocks row
                        ' index 2, the third name.
                        If e.RowIndex = Convert.ToInt32(_vectAuz(m)) - 1 Then
                            e.CellStyle.BackColor = Color.White
                            DG_Caudales.Item(2, e.RowIndex).ReadOnly = False
                        End If
                    Next
                Else
                    e.CellStyle.BackColor = Color.White
                    DG_Caudales.Item(2, e.RowIndex).ReadOnly = False
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Raised when typed text cannot be stored in a Double column; only a message is shown.
    ''' </summary>
    Private Shared Sub DG_caudales_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles DG_Caudales.DataError
        MsgBox("El contenido debe ser un valor.")
    End Sub


    Private Sub BT_Next_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BT_Next.Click


    End Sub

#End Region


End Class
End Namespace
