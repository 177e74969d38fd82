' Shows the text of a validation run's result files inside a user control. The caller sets Escala,
' DesEspacial and MyControlGlobal, then calls ResultValidacion_Load. That method fills the title
' and ComboBox1 with the reports for that scale and model, and stores the result file names in
' _vectArchivos. Choosing an item fires ComboBox1_SelectedIndexChanged, which maps the item's
' position to a slot of that table, joins the name with the results folder and shows the file text
' in RichTextBox1. The list order, the slot numbers and the Select branches must be kept in step
' whenever a report is added or moved.
Imports System.ComponentModel
Imports System.IO
Imports MASHwin2_0._3_Formularios

Namespace _2_Modulos
Public Class ResultValidacion

    Property VectNames As String() ' devuelve nombres de archivos
    ''' <summary>
    ''' Must be assigned before ResultValidacion_Load or any button click. It supplies
    ''' DiccionarioRutas, keyed by the Tag of a tree node, and Excel_New.
    ''' </summary>
    Property MyControlGlobal As ControlGlobal
    ''' <summary>
    ''' Read both when the list is built and on every selection. Changing it after Load makes the
    ''' shown list and the file mapping disagree.
    ''' </summary>
    Property Escala As String = ""
    Property IntCorr As Integer
    Property Fourier As Boolean = False
    ''' <summary>
    ''' Only the value 1 selects the EP/ES variant of the "mensual" and "anual" lists; any other
    ''' value gives the plain variant. "desag" ignores it.
    ''' </summary>
    Property DesEspacial As Integer
    Property DesTemporal As Integer
    Property ModeloArma As Integer

    ''' <summary>
    ''' Holds 41 slots, indexed 0 to 40, filled with bare file names. The results folder is joined
    ''' on only when a file is read. Groups: 0-11 monthly EP/ES, 12-21 monthly plain, 22-28 annual
    ''' EP/ES, 29-34 annual plain, 35-40 desag.
    ''' </summary>
    Private ReadOnly _vectArchivos(40) As String ' array con rutas completas de archivos de resultados
    ''' <summary>
    ''' Holds the text of the last file read. It is only written here and is then copied to
    ''' RichTextBox1.
    ''' </summary>
    Dim _sline As String = ""    ' contenido de archivos de resultados
    ''' <summary>
    ''' Fixed when Load runs; later selections keep using this folder even if the tree selection
    ''' changes.
    ''' </summary>
    Dim _rutaResultados As String = ""


    Public Sub New()
        InitializeComponent()
        ' En el evento Load() de un control abstracto no se pueden añadir controles dinámicamente, hay que meterlos en el código
    End Sub


    ''' <summary>
    ''' Has no Handles clause, so the owner must call it explicitly after setting the properties.
    ''' Items are never cleared, so a second call appends a second copy of the list.
    ''' </summary>
    Public Sub ResultValidacion_Load()
        ' Uses the default instance of Form1. A tree node must be selected, otherwise node.Tag
        ' throws NullReferenceException.
        Dim node As TreeNode = Form1.TreeView1.SelectedNode
        _rutaResultados = MyControlGlobal.DiccionarioRutas(node.Tag)


        ' Escala must be "mensual", "anual" or "desag". With any other value the list stays empty
        ' and the SelectedIndex = 0 at the end throws ArgumentOutOfRangeException.
        Select Case Escala
            Case "mensual"
                If DesEspacial = 1 Then
                    LB_Titulo.Text = "Resultados de la validación mensual - Modelación ARMA más Lane espacial"
                    ComboBox1.Items.Add("Series mensuales generadas en las estaciones principales (EP)")
                    ComboBox1.Items.Add("Series mensuales generadas en las estaciones secundarias (ES)")
                    ComboBox1.Items.Add("Estadísticos de las series sintéticas de las EP")
                    ComboBox1.Items.Add("Estadísticos de las series sintéticas de las ES")
                    ComboBox1.Items.Add("Estadísticos medios de las series mensuales de las EP")
                    ComboBox1.Items.Add("Estadísticos medios de las series mensuales de las ES")
                    ComboBox1.Items.Add("Estadísticos de las series anuales (agregadas) de las EP")
                    ComboBox1.Items.Add("Estadísticos de las series anuales (agregadas) de las ES")
                    ComboBox1.Items.Add("Correlogramas medios de las series generadas en las EP")
                    ComboBox1.Items.Add("Correlogramas medios de las series generadas en las ES")
                    ComboBox1.Items.Add("Matrices medias de correlación cruzada de las series de las EP")
                    ComboBox1.Items.Add("Matrices medias de correlación cruzada de las series de las ES")
                Else
                    LB_Titulo.Text = "Resultados de la validación mensual - Modelación ARMA"
                    ComboBox1.Items.Add("Series de aportaciones mensuales sintéticas")
                    ComboBox1.Items.Add("Estadísticos de todas las series mensuales generadas")
                    ComboBox1.Items.Add("Estadísticos medios de las series mensuales generadas")
                    ComboBox1.Items.Add("Estadísticos de las series anuales agregadas a partir de las mensuales")
                    ComboBox1.Items.Add("Estadísticos medios de las sequías a escala mensual")
                    ComboBox1.Items.Add("Estadísticos medios de las sequías a escala anual")
                    ComboBox1.Items.Add("Estadísticos medios de almacenamiento a escala mensual")
                    ComboBox1.Items.Add("Estadísticos medios de almacenamiento a escala anual")
                    ComboBox1.Items.Add("Correlogramas medios de las series mensuales generadas")
                    ComboBox1.Items.Add("Matrices medias de correlación cruzada de las series mensuales")
                End If
            Case "anual"
                If DesEspacial = 1 Then
                    LB_Titulo.Text = "Resultados de la validación anual - Modelación ARMA más Lane espacial"
                    ComboBox1.Items.Add("Series anuales generadas en las todas las estaciones")
                    ComboBox1.Items.Add("Estadísticos de las series sintéticas de las EP")
                    ComboBox1.Items.Add("Estadísticos de las series sintéticas de las ES")
                    ComboBox1.Items.Add("Correlogramas medios de las series de las EP")
                    ComboBox1.Items.Add("Correlogramas medios de las series de las ES")
                    ComboBox1.Items.Add("Matrices medias de correlación cruzada de las series de las EP")
                    ComboBox1.Items.Add("Matrices medias de correlación cruzada de las series de las ES")
                Else
                    LB_Titulo.Text = "Resultados de la validación anual - Modelación ARMA"
                    ComboBox1.Items.Add("Series de aportaciones anuales generadas")
                    ComboBox1.Items.Add("Estadísticos de las series anuales generadas y sus valores medios")
                    ComboBox1.Items.Add("Estadísticos medios de las sequías anuales")
                    ComboBox1.Items.Add("Estadísticos medios del almacenamiento anual")
                    ComboBox1.Items.Add("Correlogramas medios de las series anuales generadas")
                    ComboBox1.Items.Add("Matrices medias de correlación cruzada de las series anuales")
                    ComboBox1.Items.Add("Cantidad de caudales sintéticos negativos anulados")
                End If
            Case "desag"
                LB_Titulo.Text = "Resultados de la validación - Modelación por desagregación temporal"
                ComboBox1.Items.Add("Series mensuales generadas por desagregación temporal")
                ComboBox1.Items.Add("Estadísticos de todas las series mensuales sintéticas")
                ComboBox1.Items.Add("Estadísticos medios de las series mensuales sintéticas")
                ComboBox1.Items.Add("Correlogramas medios de las series mensuales sintéticas")
                ComboBox1.Items.Add("Matrices medias de correlación cruzada de las series mensuales ")
                ComboBox1.Items.Add("Series anuales sintéticas")
                ComboBox1.Items.Add("Estadísticos de las series anuales sintéticas y sus valores medios")
                ComboBox1.Items.Add("Correlogramas medios de las series anuales sintéticas")
                ComboBox1.Items.Add("Matrices medias de correlación cruzada de las series anuales")
        End Select

        'definicion de archivos de resultados

        _vectArchivos(35) = "Qmsdttab.res"
        ' The whole table is filled before ComboBox1.SelectedIndex is set at the end. That
        ' assignment raises SelectedIndexChanged, which reads the table at once.
        _vectArchivos(36) = "Estqmsdt.res"
        _vectArchivos(37) = "Medqmsdt.res"
        _vectArchivos(38) = "Atcqmsdt.res"
        _vectArchivos(39) = "Ccrqmsdt.res"
        _vectArchivos(40) = "Qansint.res"

        ' Slot 22 is shared by both annual variants for their first item. Slots 29, 32 and 33 are
        ' also reached from the last three "desag" items.
        _vectArchivos(29) = "Estqasin.res"
        _vectArchivos(30) = "Seqqasin.res"
        _vectArchivos(31) = "Almqasin.res"
        _vectArchivos(32) = "Atcqasin.res"
        _vectArchivos(33) = "Ccrqasin.res"
        _vectArchivos(34) = "Cantqang.res"

        _vectArchivos(22) = "Qasntsrk.res"
        _vectArchivos(23) = "Estqasep.res"
        _vectArchivos(24) = "Estqases.res"
        _vectArchivos(25) = "Atcqasep.res"
        _vectArchivos(26) = "Atcqases.res"
        _vectArchivos(27) = "Ccrqasep.res"
        _vectArchivos(28) = "Ccrqases.res"

        'arrays de archivos de resultados
        _vectArchivos(12) = "Qmsnttab.res"
        ' Monthly plain files, in the same order as the ten monthly items added when DesEspacial
        ' is not 1.
        _vectArchivos(13) = "Estqmsnt.res"
        _vectArchivos(14) = "Medqmsnt.res"
        _vectArchivos(15) = "Eqasntsm.res"
        _vectArchivos(16) = "Seqqmsnt.res"
        _vectArchivos(17) = "Seqqam-s.res"
        _vectArchivos(18) = "ALMQMSNT.res"
        _vectArchivos(19) = "ALMQAM-S.res"
        _vectArchivos(20) = "Atcqmsnt.res"
        _vectArchivos(21) = "Ccrqmsnt.res"

        ' Monthly EP/ES files alternate EP then ES, matching the pairs of items in the spatial
        ' monthly list.
        _vectArchivos(0) = "Qmseptab.res"
        _vectArchivos(1) = "Qmsestab.res"
        _vectArchivos(2) = "Estqmsep.res"
        _vectArchivos(3) = "Estqmses.res"
        _vectArchivos(4) = "Medqmsep.res"
        _vectArchivos(5) = "Medqmses.res"
        _vectArchivos(6) = "Eqassmep.res"
        _vectArchivos(7) = "Eqassmes.res"
        _vectArchivos(8) = "Atcqmsep.res"
        _vectArchivos(9) = "Atcqmses.res"
        _vectArchivos(10) = "Ccrqmsep.res"
        _vectArchivos(11) = "Ccrqmses.res"

        'Forzar a ampliar el ancho del combobox
        FindWidthForDropDown(ComboBox1)

        ' Changing the index from -1 to 0 raises SelectedIndexChanged, so the first report is
        ' loaded immediately. It therefore has to follow the setting of _rutaResultados and the
        ' file table.
        ComboBox1.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Sizes the drop-down part so the longest item fits, while leaving the visible width of the
    ''' control unchanged.
    ''' </summary>
    Private Overloads Shared Sub FindWidthForDropDown(ByVal comboBox As ComboBox)
        Dim newWidth As Integer
        Dim objGraphics As Graphics = comboBox.CreateGraphics()
        ' The list counts as data-bound only when both a DataSource and a DisplayMember are set.
        ' Otherwise each item is converted to text directly, which is the case for the strings
        ' added in Load.
        Dim bDataBound As Boolean = Not (comboBox.DataSource Is Nothing) AndAlso Not (comboBox.DisplayMember = "")

        Dim itemText As String

        ' Starting from the control's own width means the drop-down is never narrower than the
        ' closed box.
        newWidth = comboBox.Width

        For intLoop As Integer = 0 To comboBox.Items.Count - 1
            Dim width1 As Integer
            If bDataBound Then
                ' Bound items are read as DataRowView rows through the DisplayMember column. A
                ' source of any other item type makes DirectCast throw InvalidCastException.
                itemText = CStr(DirectCast(comboBox.Items(intLoop), DataRowView)(comboBox.DisplayMember))
            Else
                itemText = CStr(comboBox.Items(intLoop))
            End If
            ' MeasureString returns a Single that CInt rounds to the nearest integer. For example,
            ' a box 200 wide whose widest item measures 410.6 gets a DropDownWidth of 411.
            width1 = CInt(objGraphics.MeasureString(itemText, comboBox.Font).Width)
            If width1 > newWidth Then
                newWidth = width1
            End If
        Next

        comboBox.DropDownWidth = newWidth
        ' The Graphics from CreateGraphics is disposed only after the loop and the width
        ' assignment. An exception inside the loop skips the Dispose.
        objGraphics.Dispose()
    End Sub

    Public Sub InfoDesdeBd()
    End Sub
    Private Sub DatosIni(ruta As String)
    End Sub
    Private Sub DatosGenMens(ruta As String)
    End Sub

    ''' <summary>
    ''' Translates the selected position into a slot of _vectArchivos for the current Escala and
    ''' DesEspacial. For example, "anual" with DesEspacial 0 and index 1 gives slot 29,
    ''' "Estqasin.res".
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        Dim sRuta As String = String.Empty

        Select Case Escala
            Case "mensual"
                If DesEspacial = 1 Then
                    Select Case ComboBox1.SelectedIndex
                        Case 0
                            sRuta = _vectArchivos(0)
                        Case 1
                            sRuta = _vectArchivos(1)
                        Case 2
                            sRuta = _vectArchivos(2)
                        Case 3
                            sRuta = _vectArchivos(3)
                        Case 4
                            sRuta = _vectArchivos(4)
                        Case 5
                            sRuta = _vectArchivos(5)
                        Case 6
                            sRuta = _vectArchivos(6)
                        Case 7
                            sRuta = _vectArchivos(7)
                        Case 8
                            sRuta = _vectArchivos(8)
                        Case 9
                            sRuta = _vectArchivos(9)
                        Case 10
                            sRuta = _vectArchivos(10)
                        Case 11
                            sRuta = _vectArchivos(11)
                        ' Any index outside the listed cases, such as -1, leaves sRuta empty.
                        ' Path.Combine then yields the folder itself, File.Exists returns False
                        ' for a directory, and the not-found message is shown.
                        Case Else
                    End Select
                Else

                    Select Case ComboBox1.SelectedIndex
                        Case 0
                            sRuta = _vectArchivos(12)
                        Case 1
                            sRuta = _vectArchivos(13)
                        Case 2
                            sRuta = _vectArchivos(14)
                        Case 3
                            sRuta = _vectArchivos(15)
                        Case 4
                            sRuta = _vectArchivos(16)
                        Case 5
                            sRuta = _vectArchivos(17)
                        Case 6
                            sRuta = _vectArchivos(18)
                        Case 7
                            sRuta = _vectArchivos(19)
                        Case 8
                            sRuta = _vectArchivos(20)
                        Case 9
                            sRuta = _vectArchivos(21)
                        Case Else
                    End Select
                End If

            Case "anual"
                If DesEspacial = 1 Then
                    Select Case ComboBox1.SelectedIndex
                        Case 0
                            sRuta = _vectArchivos(22)
                        Case 1
                            sRuta = _vectArchivos(23)
                        Case 2
                            sRuta = _vectArchivos(24)
                        Case 3
                            sRuta = _vectArchivos(25)
                        Case 4
                            sRuta = _vectArchivos(26)
                        Case 5
                            sRuta = _vectArchivos(27)
                        Case 6
                            sRuta = _vectArchivos(28)
                        Case Else
                    End Select
                Else
                    ' Index 0 reads slot 22 here as well, the same file as in the spatial annual
                    ' branch.
                    Select Case ComboBox1.SelectedIndex
                        Case 0
                            sRuta = _vectArchivos(22)
                        Case 1
                            sRuta = _vectArchivos(29)
                        Case 2
                            sRuta = _vectArchivos(30)
                        Case 3
                            sRuta = _vectArchivos(31)
                        Case 4
                            sRuta = _vectArchivos(32)
                        Case 5
                            sRuta = _vectArchivos(33)
                        Case 6
                            sRuta = _vectArchivos(34)
                        Case Else
                    End Select
                End If

            Case "desag"
                ' Items 0 to 5 use slots 35 to 40. Items 6 to 8 reuse the annual plain slots 29,
                ' 32 and 33.
                Select Case ComboBox1.SelectedIndex
                    Case 0
                        sRuta = _vectArchivos(35)
                    Case 1
                        sRuta = _vectArchivos(36)
                    Case 2
                        sRuta = _vectArchivos(37)
                    Case 3
                        sRuta = _vectArchivos(38)
                    Case 4
                        sRuta = _vectArchivos(39)
                    Case 5
                        sRuta = _vectArchivos(40)
                    Case 6
                        sRuta = _vectArchivos(29)
                    Case 7
                        sRuta = _vectArchivos(32)

                    Case 8
                        sRuta = _vectArchivos(33)
                    Case Else
                End Select
        End Select

        ' Relative names are resolved against the folder captured in Load, not against the current
        ' tree selection.
        sRuta = Path.Combine(_rutaResultados, sRuta)
        If File.Exists(sRuta) Then ' obtener datos del archivio con los resultados y desplegarlo en el TBx
            Try
                ' Reads the whole file in one call using Encoding.Default. Any read failure, such
                ' as a locked file, is written into the text box instead of being raised.
                _sline = My.Computer.FileSystem.ReadAllText(sRuta, System.Text.Encoding.Default)
                RichTextBox1.Text = _sline
            Catch ex As Exception
                RichTextBox1.Text = ex.ToString
            End Try
        Else
            ' A missing file is not an error. The text box shows the Result_NoArchivo resource
            ' string instead.
            RichTextBox1.Text = My.Resources.Result_NoArchivo
        End If
    End Sub

    Private Sub BT_Next_Click(sender As Object, e As EventArgs) Handles BT_Next.Click

    End Sub

    ''' <summary>
    ''' Looks up the folder again from whatever tree node is selected now, so it can differ from
    ''' _rutaResultados. Notepad is started without waiting for it to close.
    ''' </summary>
    Private Sub BT_Simrisk_Click(sender As Object, e As EventArgs) Handles BT_Simrisk.Click
        Dim node As TreeNode = Form1.TreeView1.SelectedNode
        Dim ruta As String = MyControlGlobal.DiccionarioRutas(node.Tag)
        If (File.Exists(Path.Combine(ruta, "DatosGen.dat"))) Then
            System.Diagnostics.Process.Start("notepad.exe", Path.Combine(ruta, "DatosGen.dat"))
        Else
            MsgBox("No existe el archivo DatosGen.dat")
        End If
    End Sub

    Private Sub BT_Excel_Click(sender As Object, e As EventArgs) Handles BT_Excel.Click
        BT_Excel.Enabled = False
        ' Passes the folder captured in Load and the full 41-slot table, including groups
        ' unrelated to the current Escala, together with a fixed label. The button stays disabled
        ' only for the length of this call.
        MyControlGlobal.Excel_New(_rutaResultados, _vectArchivos, "Result_Validación")
        BT_Excel.Enabled = True
    End Sub
End Class
End Namespace
